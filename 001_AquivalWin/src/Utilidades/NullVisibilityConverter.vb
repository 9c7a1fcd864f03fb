' Maps a bound value to Visibility. Null collapses the element, a value converting to True shows
' it, and anything else collapses it. The parameter "Reverse" negates the value first. Both
' Convert methods run the same steps, and WPF calls the one that implements the interface.
' ConvertBack throws, so bindings using this converter must be one-way.
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Data

Namespace Utilidades
    Public Class NullVisibilityConverter
        Implements IValueConverter

        Public Function Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object
            If value Is Nothing Then Return Visibility.Collapsed
            If parameter IsNot Nothing AndAlso parameter.Equals("Reverse") Then
                ' Not on an Object is late-bound: a Boolean is negated, but an Integer is
                ' complemented bitwise. For example, 0 becomes -1, which CBool reads as True, so
                ' the element shows.
                value = Not value
            End If

            If CBool(value) = True Then
                Return Visibility.Visible
            Else
                Return Visibility.Collapsed
            End If
        End Function

        Public Function IValueConverter_ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
            Throw New NotSupportedException()
        End Function

        Public Function IValueConverter_Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
            If value Is Nothing Then Return Visibility.Collapsed
            If parameter IsNot Nothing AndAlso parameter.Equals("Reverse") Then
                value = Not value
            End If

            If CBool(value) = True Then
                Return Visibility.Visible
            Else
                Return Visibility.Collapsed
            End If
        End Function
    End Class
End Namespace
