Namespace Modelos
''' <summary>
''' One matrix of the model: a table of text cells (rows × columns) per layer, keyed by the layer
''' number as text ("1", "2"...). The view shows the active layer's table and colours it by the
''' tables passed with Repintar.
''' </summary>
Public Class InfoMatrix
    Inherits Utilidades.Propiedades

    ''' <summary>
    ''' Each Description gives the resource key "Enum_" + Description for the shown name.
    ''' </summary>
    Public Enum TipoMatrix
        <ComponentModel.Description("TipoCelda")> TipoCelda
        <ComponentModel.Description("PropHidraulica")> PropHidraulica
        <ComponentModel.Description("Permeabilidad")> Permeabilidad
        <ComponentModel.Description("Almacenamiento")> Almacenamiento
        <ComponentModel.Description("CondicionContornoTipo")> CondicionContornoTipo
        <ComponentModel.Description("CondicionDirichlet")> CondicionDirichlet
        <ComponentModel.Description("SuperficieAgotamiento")> SuperficieAgotamiento
        <ComponentModel.Description("Recarga")> Recarga
        <ComponentModel.Description("Bombeo")> Bombeo
        <ComponentModel.Description("ParamControl")> ParamControl
    End Enum

    Private _tablaVisualizar As DataTable
    Private _capaActiva As String
    ' Value of every new cell.
    Private ReadOnly _valorInicial As String

    Public Event Repintar As EventHandler

    Public Sub New(nombre As String, tipo As TipoMatrix, valorInicial As String)
        Me.Nombre = nombre
        Me.Tipo = tipo
        _valorInicial = valorInicial
    End Sub

    Public Property Nombre As String

    Public Property Tipo As TipoMatrix

    Public Property CanAddRows As Boolean

    Public ReadOnly Property Tablas As New Dictionary(Of String, DataTable)

    Public ReadOnly Property Capas As List(Of String)
        Get
            Return Tablas.Keys.ToList()
        End Get
    End Property

    Public Property TablaVisualizar As DataTable
        Get
            Return _tablaVisualizar
        End Get
        Set(value As DataTable)
            _tablaVisualizar = value
            RaisePropertyChanged("TablaVisualizar")
        End Set
    End Property

    Public Property CapaActiva As String
        Get
            Return _capaActiva
        End Get
        Set(value As String)
            _capaActiva = value
            RaisePropertyChanged("CapaActiva")
            TablaVisualizar = If(value IsNot Nothing AndAlso Tablas.ContainsKey(value), Tablas(value), Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Gives the matrix capas new tables of filas × columnas, keeping the values that still fit and
    ''' filling the rest with the initial value. New tables make the grid rebuild its columns.
    ''' </summary>
    Public Sub Dimensionar(filas As Integer, columnas As Integer, capas As Integer)
        Dim viejas As New Dictionary(Of String, DataTable)(Tablas)
        Tablas.Clear()
        For c As Integer = 1 To capas
            Dim tabla As New DataTable(CStr(c))
            For k As Integer = 1 To columnas
                tabla.Columns.Add(CStr(k), GetType(String))
            Next
            For f As Integer = 0 To filas - 1
                tabla.Rows.Add(Enumerable.Repeat(_valorInicial, columnas).ToArray())
                If viejas.ContainsKey(CStr(c)) AndAlso f < viejas(CStr(c)).Rows.Count Then
                    Dim vieja As DataRow = viejas(CStr(c)).Rows(f)
                    For k As Integer = 0 To Math.Min(columnas, vieja.ItemArray.Length) - 1
                        tabla.Rows(f)(k) = vieja(k)
                    Next
                End If
            Next
            Tablas.Add(CStr(c), tabla)
        Next
        RaisePropertyChanged("Capas")
        CapaActiva = If(CapaActiva IsNot Nothing AndAlso Tablas.ContainsKey(CapaActiva), CapaActiva, Tablas.Keys.FirstOrDefault())
    End Sub

    ''' <summary>
    ''' The cell text of a layer (1-based) at a zero-based row and column; an empty cell gives "".
    ''' </summary>
    Public Function Celda(capa As Integer, fila As Integer, columna As Integer) As String
        Return Convert.ToString(Tablas(CStr(capa)).Rows(fila)(columna)).Trim()
    End Function

    ''' <summary>
    ''' Raises Repintar with the layer tables the view's colouring reads.
    ''' </summary>
    Public Sub Repinta(tablasColoreo As Dictionary(Of String, DataTable))
        RaiseEvent Repintar(tablasColoreo, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' A table as text: rows on lines, cells separated by tabs, as RellenaValores reads it back.
    ''' </summary>
    Public Shared Function TextoTabla(tabla As DataTable) As String
        Return String.Join(vbLf, tabla.Rows.Cast(Of DataRow).Select(Function(r) String.Join(vbTab, r.ItemArray.Select(Function(v) Convert.ToString(v)))))
    End Function

End Class
End Namespace
