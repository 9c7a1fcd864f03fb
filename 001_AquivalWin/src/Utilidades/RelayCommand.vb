Namespace Utilidades
''' <summary>
''' ICommand that hands its parameter, cast to T, to two delegates. CanExecuteChanged is a plain
''' event (no CommandManager), so the class loads without WPF.
''' </summary>
Public Class RelayCommand(Of T)
    Implements System.Windows.Input.ICommand

    Private ReadOnly _execute As Action(Of T)
    Private ReadOnly _canExecute As Predicate(Of T)

    Public Sub New(execute As Action(Of T), Optional canExecute As Predicate(Of T) = Nothing)
        _execute = execute
        _canExecute = canExecute
    End Sub

    Public Event CanExecuteChanged As EventHandler Implements System.Windows.Input.ICommand.CanExecuteChanged

    Public Function CanExecute(parameter As Object) As Boolean Implements System.Windows.Input.ICommand.CanExecute
        Return _canExecute Is Nothing OrElse _canExecute(CType(parameter, T))
    End Function

    Public Sub Execute(parameter As Object) Implements System.Windows.Input.ICommand.Execute
        _execute(CType(parameter, T))
    End Sub
End Class
End Namespace
