' Code-behind for a grid that shows one layer of the InfoMatrix held in DataContext and colours
' cells by the matrix type. Double-clicking a cell cycles its number through a range set by the
' type and writes it back through StaticMethods.RellenaValores, then reassigns TablaVisualizar.
' Colouring runs for each row as it loads, for the whole grid when the item generator finishes a
' pass, and when the model raises Repintar. Repintar's sender becomes the per-layer reference
' tables in _dtBase, keyed by CapaActiva, that several types compare against.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input
Imports System.Windows.Media
Imports AquivalWin.Utilidades

Namespace Views
Public Class Matrix

    ''' <summary>
    ''' Reference tables by layer name, replaced whenever Repintar arrives with a non-null sender.
    ''' While it has no entry for the active layer, the types that need it skip colouring.
    ''' </summary>
    Private _dtBase As New Dictionary(Of String, DataTable)

    Private Sub MyDataGrid_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles MyDataGrid.MouseDoubleClick
        Dim celda = MyDataGrid.CurrentCell
        Dim row = DirectCast(celda.Item, DataRowView)
        ' A double-click on a header or an empty area with no current cell has no row to cycle.
        If row Is Nothing Then Return
        ' The position among the grid's columns is used directly as the DataRow column index.
        Dim Col = MyDataGrid.Columns.IndexOf(celda.Column)
        Dim linea = row.Row
        Dim newValor As Integer
        ' A cell value that cannot take + 1 makes the addition throw, and the cycle restarts at 0.
        Try
            newValor = linea.ItemArray(Col) + 1
        Catch
            newValor = 0
        End Try
        Dim dt As DataTable
        ' Each type wraps at its own bound: TipoCelda cycles 0–2, CondicionContornoTipo 0–3 and
        ' ParamControl 0–1. Example: a TipoCelda cell holding 2 becomes 3, which wraps to 0. Other
        ' types leave the table unchanged.
        If (DirectCast(DataContext, Modelos.InfoMatrix).Tipo = Modelos.InfoMatrix.TipoMatrix.TipoCelda) Then
            If (newValor > 2) Then newValor = 0
            Dim iMat = DirectCast(DataContext, Modelos.InfoMatrix)
            dt = iMat.TablaVisualizar
            StaticMethods.RellenaValores(dt, newValor, linea.Table.Rows.IndexOf(linea), Col, False)
            iMat.TablaVisualizar = dt
        End If
        If DirectCast(DataContext, Modelos.InfoMatrix).Tipo = Modelos.InfoMatrix.TipoMatrix.CondicionContornoTipo Then
            If (newValor > 3) Then newValor = 0
            Dim iMat = DirectCast(DataContext, Modelos.InfoMatrix)
            dt = iMat.TablaVisualizar
            StaticMethods.RellenaValores(dt, newValor, linea.Table.Rows.IndexOf(linea), Col, False)
            iMat.TablaVisualizar = dt
        End If

        If DirectCast(DataContext, Modelos.InfoMatrix).Tipo = Modelos.InfoMatrix.TipoMatrix.ParamControl Then
            If (newValor > 1) Then newValor = 0
            Dim iMat = DirectCast(DataContext, Modelos.InfoMatrix)
            dt = iMat.TablaVisualizar
            StaticMethods.RellenaValores(dt, newValor, linea.Table.Rows.IndexOf(linea), Col, False)
            iMat.TablaVisualizar = dt
        End If
    End Sub

    Private Sub MyDataGrid_MouseRightButtonUp(sender As Object, e As MouseButtonEventArgs) Handles MyDataGrid.MouseRightButtonUp
        ' A right-click selects every cell in the grid.
        MyDataGrid.SelectAllCells()
    End Sub

    Private Sub MyDataGrid_CurrentCellChanged(sender As Object, e As EventArgs)
        If MyDataGrid.CurrentCell.Column Is Nothing Then Return
        If DirectCast(DataContext, Modelos.InfoMatrix).CanAddRows Then Return
        Dim celda = MyDataGrid.CurrentCell
        Dim row = DirectCast(celda.Item, DataRowView)
        Dim Col = MyDataGrid.Columns.IndexOf(celda.Column)
        Dim linea = row.Row
        Dim idLinea = linea.Table.Rows.IndexOf(linea)
    End Sub

    ''' <summary>
    ''' Colours each row as WPF prepares its container.
    ''' </summary>
    Private Sub MyDataGrid_LoadingRow(sender As Object, e As DataGridRowEventArgs)
        Dim it = DirectCast(e.Row.Item, DataRowView)
        If it IsNot Nothing Then
            ColorearFila(it)
        End If
    End Sub

    Private Sub MyDataGrid_CellEditEnding(sender As Object, e As DataGridCellEditEndingEventArgs)
        Dim it = DirectCast(e.Row.Item, DataRowView)
        If it IsNot Nothing Then
            If DirectCast(DataContext, Modelos.InfoMatrix).Tipo = Modelos.InfoMatrix.TipoMatrix.TipoCelda Then
                Dim lin = it.Row
                Dim numLinea = lin.Table.Rows.IndexOf(lin)
                Dim numColumna = MyDataGrid.Columns.IndexOf(e.Column)
                ' The editing element's parent is the DataGridCell whose background is changed.
                Dim c As DataGridCell = DirectCast(MyDataGrid.Columns(numColumna).GetCellContent(it).Parent, DataGridCell)
                ' The row is not yet written when the edit ends, so a committed edit is read from
                ' its text box; a cancelled one keeps the row's value.
                Dim valor As String = If(e.EditAction = DataGridEditAction.Commit, DirectCast(e.EditingElement, TextBox).Text, lin.Table.Rows(numLinea)(numColumna).ToString)

                ' Only TipoCelda recolours on edit, and here 0 also gets DarkGray, a colour
                ' ColorearFila never sets.
                If valor.Equals("0") Then
                    c.Background = Brushes.DarkGray
                ElseIf valor.Equals("1") Then
                    c.Background = Brushes.DarkSeaGreen
                ElseIf valor.Equals("2") Then
                    c.Background = Brushes.CornflowerBlue
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Each handler is removed before it is added, so repeated DataContext changes do not stack
    ''' duplicate handlers, and the model replaced no longer repaints this control.
    ''' </summary>
    Private Sub MatrixUserControl_DataContextChanged(sender As Object, e As DependencyPropertyChangedEventArgs) Handles MatrixUserControl.DataContextChanged
        If TypeOf e.OldValue Is Modelos.InfoMatrix Then
            RemoveHandler DirectCast(e.OldValue, Modelos.InfoMatrix).Repintar, New EventHandler(AddressOf ColorearTablaEnetera)
        End If
        If DataContext IsNot Nothing Then
            Dim iMat = DirectCast(DataContext, Modelos.InfoMatrix)
            If iMat IsNot Nothing Then
                RemoveHandler iMat.Repintar, New EventHandler(AddressOf ColorearTablaEnetera)
                AddHandler iMat.Repintar, New EventHandler(AddressOf ColorearTablaEnetera)
            End If
            RemoveHandler MyDataGrid.ItemContainerGenerator.StatusChanged, New EventHandler(AddressOf ListViewStatusChange)
            AddHandler MyDataGrid.ItemContainerGenerator.StatusChanged, New EventHandler(AddressOf ListViewStatusChange)
        End If
    End Sub

    ''' <summary>
    ''' The generator reports ContainersGenerated once for each pass, however many rows it made,
    ''' so the whole table is coloured after every pass.
    ''' </summary>
    Private Sub ListViewStatusChange(sender As Object, e As EventArgs)
        If MyDataGrid.ItemContainerGenerator.Status = GeneratorStatus.ContainersGenerated Then
            ColorearTablaEnetera(Nothing, New EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' From the generator handler the sender is null, so _dtBase is kept and the grid is only
    ''' recoloured. From Repintar, the sender replaces the reference tables.
    ''' </summary>
    Private Sub ColorearTablaEnetera(o As Object, e As EventArgs)
        If o IsNot Nothing Then
            _dtBase = CType(o, Dictionary(Of String, DataTable))
        End If
        For Each it As DataRowView In MyDataGrid.Items
            ColorearFila(it)
        Next
    End Sub

    Private Sub ColorearFila(it As DataRowView)
        ' Returns while the columns or this row's cell content are not yet generated, since there
        ' is no cell to paint.
        If MyDataGrid.Columns.Count = 0 Then Return
        If MyDataGrid.Columns(0).GetCellContent(it) Is Nothing Then Return
        Dim lin = it.Row
        Dim numLinea = lin.Table.Rows.IndexOf(lin)
        Dim tipo = DirectCast(DataContext, Modelos.InfoMatrix).Tipo
        Dim nomCapa = DirectCast(DataContext, Modelos.InfoMatrix).CapaActiva
        Dim dtCapa As DataTable = Nothing
        If _dtBase.ContainsKey(nomCapa) Then
            dtCapa = _dtBase(nomCapa)
        End If
        For numColumna = 0 To MyDataGrid.Columns.Count - 1
            Dim tb = MyDataGrid.Columns(numColumna).GetCellContent(it)
            Dim sNumero As String
            ' A cell holds a TextBlock normally and a TextBox while being edited, so the text is
            ' read from whichever is present.
            If TypeOf tb Is TextBlock Then
                sNumero = DirectCast(tb, TextBlock).Text
            Else
                sNumero = DirectCast(tb, TextBox).Text
            End If

            Dim c As DataGridCell = DirectCast(tb.Parent, DataGridCell)
            Select Case tipo
                Case Modelos.InfoMatrix.TipoMatrix.TipoCelda
                    If sNumero.Equals("1") Then
                        c.Background = Brushes.DarkSeaGreen
                    ElseIf sNumero.Equals("2") Then
                        c.Background = Brushes.CornflowerBlue
                    End If
                Case Modelos.InfoMatrix.TipoMatrix.CondicionContornoTipo

                    ' Exit For leaves the column loop, so without reference tables for the active
                    ' layer the whole row stays uncoloured.
                    If dtCapa Is Nothing Then Exit For
                    ' Cells marked 1 in dtCapa matter here. A 0 over a marked cell turns
                    ' PaleTurquoise. Codes 1–3 get their own colour over marked cells and
                    ' Firebrick elsewhere. Example: a 2 over a reference 0 paints Firebrick.
                    If sNumero.Equals("0") Then
                        If dtCapa.Rows(numLinea)(numColumna) = 1 Then
                            c.Background = Brushes.PaleTurquoise
                        End If
                    ElseIf sNumero.Equals("1") Then
                        c.Background = Brushes.BurlyWood
                        If Not dtCapa.Rows(numLinea)(numColumna) = 1 Then
                            c.Background = Brushes.Firebrick
                        End If
                    ElseIf sNumero.Equals("2") Then
                        c.Background = Brushes.Coral
                        If Not dtCapa.Rows(numLinea)(numColumna) = 1 Then
                            c.Background = Brushes.Firebrick
                        End If
                    ElseIf sNumero.Equals("3") Then
                        c.Background = Brushes.Chocolate
                        If Not dtCapa.Rows(numLinea)(numColumna) = 1 Then
                            c.Background = Brushes.Firebrick
                        End If
                    End If

                ' The colour comes only from the reference table, 1 giving PaleTurquoise and 2
                ' Aquamarine; the cell's own text is not read.
                Case Modelos.InfoMatrix.TipoMatrix.PropHidraulica, Modelos.InfoMatrix.TipoMatrix.Permeabilidad, Modelos.InfoMatrix.TipoMatrix.Almacenamiento

                    If dtCapa Is Nothing Then Exit For
                    If dtCapa.Rows(numLinea)(numColumna) = 1 Then
                        c.Background = Brushes.PaleTurquoise
                    ElseIf dtCapa.Rows(numLinea)(numColumna) = 2 Then
                        c.Background = Brushes.Aquamarine
                    End If

                ' Equals against the strings "1" to "3" matches only when the stored reference
                ' value is itself that string; a numeric 1 does not match.
                Case Modelos.InfoMatrix.TipoMatrix.SuperficieAgotamiento, Modelos.InfoMatrix.TipoMatrix.Recarga, Modelos.InfoMatrix.TipoMatrix.Bombeo
                    If dtCapa Is Nothing Then Exit For
                    If dtCapa.Rows(numLinea)(numColumna).Equals("1") Then
                        c.Background = Brushes.BurlyWood
                    ElseIf dtCapa.Rows(numLinea)(numColumna).Equals("2") Then
                        c.Background = Brushes.Coral
                    ElseIf dtCapa.Rows(numLinea)(numColumna).Equals("3") Then
                        c.Background = Brushes.Chocolate
                    End If

                ' ParamControl and CondicionDirichlet cells get no colouring.
                Case Modelos.InfoMatrix.TipoMatrix.ParamControl
                Case Modelos.InfoMatrix.TipoMatrix.CondicionDirichlet
            End Select
        Next
    End Sub

End Class
End Namespace
