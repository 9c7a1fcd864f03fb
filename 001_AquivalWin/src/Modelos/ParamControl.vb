Namespace Modelos
''' <summary>
''' Kind of result the engine computes for a control parameter. Each Description gives the
''' resource key "Enum_" + Description for the shown name.
''' </summary>
Public Enum TipoParamControl
    <ComponentModel.Description("NivelMedio")> NivelMedio
End Enum

''' <summary>
''' A control parameter: a named matrix of 0/1 cells (1 = the cell belongs to the parameter) and
''' the kind of result computed over those cells.
''' </summary>
Public Class ParamControl
    Inherits InfoMatrix

    Public Sub New(nombre As String, tipo As TipoParamControl)
        MyBase.New(nombre, TipoMatrix.ParamControl, "0")
        TipoParametro = tipo
    End Sub

    Public Property TipoParametro As TipoParamControl

End Class
End Namespace
