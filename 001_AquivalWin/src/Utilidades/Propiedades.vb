' Base for bindable, serializable objects: RaisePropertyChanged fires PropertyChanged with the
' given name, and the event's subscribers are excluded from serialization.
Imports System.ComponentModel
Namespace Utilidades
<Serializable()> _
Public Class Propiedades
    Implements INotifyPropertyChanged

    <NonSerialized()> _
    Public Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

    Public Sub RaisePropertyChanged(ByVal strPropertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(strPropertyName))
    End Sub
End Class
End Namespace
