' Turns an enum value into display text for WPF bindings. A value whose field carries no
' attributes shows its own name. Otherwise the first attribute's Description, prefixed with
' "Enum_", is looked up in the resources under the resources' culture. Converting back returns an
' empty string.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Windows.Data

Namespace Utilidades
    Public Class EnumDescriptionConverter
        Implements IValueConverter

        Public Shared Function GetEnumDescription(enumObj As [Enum]) As String
            Dim result As Object() = enumObj.GetType().GetField(enumObj.ToString()).GetCustomAttributes(False)
            If result.Length = 0 Then
                Return enumObj.ToString()
            Else
                Dim attribute As DescriptionAttribute = TryCast(result(0), DescriptionAttribute)
                ' Example: a Description of "Agua" is looked up under the resource key
                ' "Enum_Agua".
                Return My.Resources.Resources.ResourceManager.GetString("Enum_" + attribute.Description, My.Resources.Resources.Culture)
            End If
        End Function

        Private Function IValueConverter_Convert(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.Convert
            Return GetEnumDescription(CType(value, [Enum]))
        End Function

        Private Function IValueConverter_ConvertBack(value As Object, targetType As Type, parameter As Object, culture As CultureInfo) As Object Implements IValueConverter.ConvertBack
            Return String.Empty
        End Function
    End Class
End Namespace
