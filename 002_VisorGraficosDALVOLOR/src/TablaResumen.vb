''' <summary>
''' Shows the values of one chart series as a table, with a second table of guarantee criteria when
''' the series' code requires it. GrafPrincipal, LectorDatos and mCodFecha are set through the
''' write-only properties before the form loads. Load fills the series list and selects the first
''' entry, which runs CB_Series_SelectedIndexChanged to build both grids. For date codes -15, -12
''' and -11 the points become rows of twelve months with totals and averages; any other code gives a
''' flat date/value list. Editing the decimals box updates mDecimales and rebuilds the tables
''' through the same handler.
''' </summary>
Public Class TablaResumen
    Private GrafPrincipal As Charter_Grafico
    Private LectorDatos As GestorDeDatos.ControlDatosLib
    Private mCodFecha As Integer
    ''' <summary>
    ''' Rounding precision for the monthly grid and the guarantee values; the flat date/value list
    ''' is shown unrounded.
    ''' </summary>
    Dim mDecimales As Integer = 2

#Region "PROPERTIES"
    WriteOnly Property AsignarGrafico As Charter_Grafico
        Set(ByVal value As Charter_Grafico)
            GrafPrincipal = value
        End Set
    End Property

    WriteOnly Property AsignarLectorDatos As GestorDeDatos.ControlDatosLib
        Set(ByVal value As GestorDeDatos.ControlDatosLib)
            LectorDatos = value
        End Set
    End Property

    WriteOnly Property CodigoFecha As Integer
        Set(ByVal value As Integer)
            mCodFecha = value
        End Set
    End Property

#End Region

    Private Sub TablaResumen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim cont As Integer

        CB_Series.Items.Clear()
        For cont = 0 To GrafPrincipal.Chart1.Series.Count - 1
            CB_Series.Items.Add(GrafPrincipal.Chart1.Series(cont).Name)
        Next

        ' Relies on implicit Integer-to-String conversion.
        TB_NumDecimales.Text = mDecimales

        ' Moving from -1 (after the Clear above) to 0 raises SelectedIndexChanged, which builds
        ' the first table, so the chart must hold at least one series here.
        CB_Series.SelectedIndex = 0

        DG_Tabla.RowHeadersWidth = 15 'Asignacion arbitraria'

    End Sub

    Private Sub CB_Series_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB_Series.SelectedIndexChanged
        Dim cont As Integer
        Dim Tabla As New DataTable
        ' Reset on every rebuild so that only the monthly grid uses Fill; the flat list keeps
        ' default column widths.
        DG_Tabla.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

        Select Case mCodFecha
            ' Columns start at October, so the series is assumed to be consecutive monthly points
            ' beginning in October, twelve per row; dates are not checked.
            Case -15, -12, -11
                Tabla.Columns.Add(My.Resources.tituloAnyo, Type.GetType("System.String"))
                Tabla.Columns.Add(My.Resources.dtOct, Type.GetType("System.Double"))
                Tabla.Columns.Add(My.Resources.dtNov, Type.GetType("System.Double"))
                Tabla.Columns.Add(My.Resources.dtDic, Type.GetType("System.Double"))
                Tabla.Columns.Add(My.Resources.dtEne, Type.GetType("System.Double"))
                Tabla.Columns.Add(My.Resources.dtFeb, Type.GetType("System.Double"))
                Tabla.Columns.Add(My.Resources.dtMar, Type.GetType("System.Double"))
                Tabla.Columns.Add(My.Resources.dtAbr, Type.GetType("System.Double"))
                Tabla.Columns.Add(My.Resources.dtMay, Type.GetType("System.Double"))
                Tabla.Columns.Add(My.Resources.dtJun, Type.GetType("System.Double"))
                Tabla.Columns.Add(My.Resources.dtJul, Type.GetType("System.Double"))
                Tabla.Columns.Add(My.Resources.dtAgo, Type.GetType("System.Double"))
                Tabla.Columns.Add(My.Resources.dtSep, Type.GetType("System.Double"))

                Tabla.Columns.Add(My.Resources.dtTotal, Type.GetType("System.Double"))
                DG_Tabla.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                Dim mes As Integer = 0
                Dim suma As Double = 0
                ' Twelve slots, one per month column, summing unrounded values across all years
                ' for the Total and average rows.
                Dim sumaAnual(11) As Double

                Dim Grafico_Muestra As DataVisualization.Charting.Series = GrafPrincipal.Chart1.Series(CB_Series.SelectedIndex)
                For cont = 0 To Grafico_Muestra.Points.Count - 1
                    ' A new row starts every twelfth point. A trailing partial year leaves its
                    ' later month cells and its total empty.
                    If mes = 0 Then
                        Tabla.Rows.Add()

                        suma = 0
                    End If
                    'Para el total mesual'
                    Tabla.Rows(Tabla.Rows.Count - 1)(0) = Year(DateTime.FromOADate(Grafico_Muestra.Points(cont).XValue)) - 1

                    Tabla.Rows(Tabla.Rows.Count - 1)(mes + 1) = Math.Round(Grafico_Muestra.Points(cont).YValues(0), mDecimales)
                    ' The row total adds the rounded monthly cells, while sumaAnual below adds raw
                    ' values, so row totals and the Total row can differ in the last decimal.
                    suma += Tabla.Rows(Tabla.Rows.Count - 1)(mes + 1)

                    sumaAnual(mes) += Grafico_Muestra.Points(cont).YValues(0)

                    mes = mes + 1
                    If mes = 12 Then
                        ' mes is 12 here, so this writes column 13, the total column.
                        Tabla.Rows(Tabla.Rows.Count - 1)(mes + 1) = Math.Round(suma, mDecimales)
                        mes = 0
                    End If

                Next
                ' The Total and average rows are added only when at least one year row exists.
                If Tabla.Rows.Count > 0 Then
                    'Totales'
                    Tabla.Rows.Add()
                    Dim sumatotal As Double = 0
                    Tabla.Rows(Tabla.Rows.Count - 1)(0) = My.Resources.dtTotal
                    For cont = 0 To 11
                        sumatotal += sumaAnual(cont)
                        Tabla.Rows(Tabla.Rows.Count - 1)(cont + 1) = Math.Round(sumaAnual(cont), mDecimales)
                    Next
                    ' Column 13 is the total column.
                    Tabla.Rows(Tabla.Rows.Count - 1)(13) = Math.Round(sumatotal, mDecimales)
                    'Promedio'
                    Tabla.Rows.Add() 'Visualitzacio'
                    sumatotal = 0
                    Tabla.Rows(Tabla.Rows.Count - 1)(0) = My.Resources.tituloPromedio
                    For cont = 0 To 11
                        ' After the Total and average rows are added, Rows.Count - 2 is the number
                        ' of year rows. With 10 years, Count is 12 and each month sum is divided
                        ' by 10. A partial final year counts as a full year.
                        sumatotal += sumaAnual(cont) / (Tabla.Rows.Count - 2)
                        Tabla.Rows(Tabla.Rows.Count - 1)(cont + 1) = Math.Round(sumaAnual(cont) / (Tabla.Rows.Count - 2), mDecimales)
                    Next
                    ' The average row's total is the sum of the twelve monthly averages.
                    Tabla.Rows(Tabla.Rows.Count - 1)(13) = Math.Round(sumatotal, mDecimales)
                End If
            Case Else
                ' Any other date code lists every point as a date and its raw Y value.
                Tabla.Columns.Add(My.Resources.dtFecha, Type.GetType("System.DateTime"))
                Tabla.Columns.Add(My.Resources.tituloValor, Type.GetType("System.Double"))

                For cont = 0 To GrafPrincipal.Chart1.Series(CB_Series.SelectedIndex).Points.Count - 1
                    Tabla.Rows.Add()
                    Tabla.Rows(Tabla.Rows.Count - 1)(0) = DateTime.FromOADate(GrafPrincipal.Chart1.Series(CB_Series.SelectedIndex).Points(cont).XValue)
                    Tabla.Rows(Tabla.Rows.Count - 1)(1) = GrafPrincipal.Chart1.Series(CB_Series.SelectedIndex).Points(cont).YValues(0)
                Next
        End Select


        DG_Tabla.DataSource = Tabla
        ' Columns are read-only and unsortable, so the Total and average rows stay last and the
        ' grid only displays data.
        For cont = 0 To DG_Tabla.Columns.Count - 1
            DG_Tabla.Columns(cont).SortMode = DataGridViewColumnSortMode.NotSortable
            DG_Tabla.Columns(cont).ReadOnly = True
        Next

        'Mirem si hem de posar taula de garanties'
        Label1.Visible = False
        ' Hidden by default. It stays hidden if the code is not 30 or if the guarantee table has
        ' no columns.
        DG_Garantias.Visible = False

        Dim codigo As Integer
        Dim tablaCod As DataTable
        Dim Obs As Boolean
        ' Codes at or past the first dimension of MatrixValores refer to the observed-code table
        ' after subtracting that size. With 20 rows there, code 23 reads row 3 of
        ' DameContenidoCodigosObs. Obs starts False.
        codigo = GrafPrincipal.Serie_Resultado(CB_Series.SelectedIndex)
        If codigo >= LectorDatos.MatrixValores.GetLength(0) Then
            tablaCod = LectorDatos.DameContenidoCodigosObs
            Obs = True
            codigo = codigo - LectorDatos.MatrixValores.GetLength(0)

        Else
            tablaCod = LectorDatos.DameContenidoCodigos
        End If
        ' Column 0 of the code row selects the guarantee display; column 1 holds the name matched
        ' against guarantee column names below.
        If tablaCod.Rows(codigo)(0) = 30 Then

            'Obtindre taula de garanties'
            Dim tablaGar As DataTable
            If Obs Then
                tablaGar = LectorDatos.DameGarantiasObs
            Else
                tablaGar = LectorDatos.DameGarantias
            End If
            Dim TablaGarGr As New DataTable
            If tablaGar.Columns.Count = 0 Then Exit Sub
            TablaGarGr.Columns.Add(My.Resources.dtCriterio, Type.GetType("System.String"))
            TablaGarGr.Columns.Add(My.Resources.tituloValor, Type.GetType("System.Double"))
            TablaGarGr.Columns.Add(My.Resources.dtUnidades, Type.GetType("System.String"))

            ' Only the first column whose name equals the code's name is copied, one value per
            ' guarantee row, into the Valor column. cont2 indexes the newly added row because rows
            ' are appended in order.
            For cont = 0 To tablaGar.Columns.Count - 1
                If tablaCod.Rows(codigo)(1) = tablaGar.Columns(cont).ColumnName Then
                    For cont2 As Integer = 0 To tablaGar.Rows.Count - 1
                        TablaGarGr.Rows.Add()
                        Dim valorreal As Double = tablaGar.Rows(cont2)(cont)
                        TablaGarGr.Rows(cont2)(1) = Math.Round(valorreal, mDecimales)
                    Next
                    Exit For
                End If
            Next
            'Afegim contingutst
            TablaGarGr.Rows(0)(0) = "NFallosM"
            TablaGarGr.Rows(1)(0) = "MáxDéfM"
            TablaGarGr.Rows(2)(0) = "MáxDéf2M"
            TablaGarGr.Rows(3)(0) = "NFallosA"
            TablaGarGr.Rows(4)(0) = "MáxDéfA"
            TablaGarGr.Rows(5)(0) = "MáxDéf2A"
            TablaGarGr.Rows(6)(0) = "MáxDéf10A"
            TablaGarGr.Rows(7)(0) = "FIPH1M"
            TablaGarGr.Rows(8)(0) = "FIPH10A"
            TablaGarGr.Rows(0)(2) = My.Resources.dtFallos
            TablaGarGr.Rows(1)(2) = "Hm3"
            TablaGarGr.Rows(2)(2) = "Hm3"
            TablaGarGr.Rows(3)(2) = My.Resources.dtFallos
            TablaGarGr.Rows(4)(2) = "%"
            TablaGarGr.Rows(5)(2) = "%"
            TablaGarGr.Rows(6)(2) = "%"
            TablaGarGr.Rows(7)(2) = My.Resources.dtFallos
            TablaGarGr.Rows(8)(2) = My.Resources.dtFallos

            DG_Garantias.DataSource = TablaGarGr
            For cont = 0 To DG_Garantias.Columns.Count - 1
                DG_Garantias.Columns(cont).SortMode = DataGridViewColumnSortMode.NotSortable
                DG_Garantias.Columns(cont).ReadOnly = True
            Next

            ' The criterion labels in column 0 replace the headers, and the CellFormatting handler
            ' relies on them.
            DG_Garantias.ColumnHeadersVisible = False
            DG_Garantias.RowHeadersVisible = False
            DG_Garantias.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

            ' Set directly on the first cell. The CellFormatting handler assigns tooltips to every
            ' cell as it is painted.
            DG_Garantias(0, 0).ToolTipText = My.Resources.titFallosMensual

            Label1.Visible = True
            DG_Garantias.Visible = True
        End If

    End Sub


    ''' <summary>
    ''' Runs for each cell as it is formatted. The tooltip is chosen from the label in column 0 of
    ''' the cell's row, so every cell in a row shares one tooltip. A label not listed keeps whatever
    ''' tooltip the cell already has.
    ''' </summary>
    Public Sub DG_Garantias_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DG_Garantias.CellFormatting
        If e.Value Is Nothing Then Exit Sub
        Dim cell As DataGridViewCell = DG_Garantias.Rows(e.RowIndex).Cells(e.ColumnIndex)

        If DG_Garantias.Rows(e.RowIndex).Cells(0).Value.Equals("NFallosM") Then
            cell.ToolTipText = My.Resources.titFallosMensual
        ElseIf DG_Garantias.Rows(e.RowIndex).Cells(0).Value.Equals("MáxDéfM") Then
            cell.ToolTipText = My.Resources.tooltipMaxDMes
        ElseIf DG_Garantias.Rows(e.RowIndex).Cells(0).Value.Equals("MáxDéf2M") Then
            cell.ToolTipText = My.Resources.tooltipMax2Meses
        ElseIf DG_Garantias.Rows(e.RowIndex).Cells(0).Value.Equals("NFallosA") Then
            cell.ToolTipText = My.Resources.tooltipfallosPH
        ElseIf DG_Garantias.Rows(e.RowIndex).Cells(0).Value.Equals("MáxDéfA") Then
            cell.ToolTipText = My.Resources.tooltipFalloMaxAnual
        ElseIf DG_Garantias.Rows(e.RowIndex).Cells(0).Value.Equals("MáxDéf2A") Then
            cell.ToolTipText = My.Resources.tooltipFalloMax2Anual
        ElseIf DG_Garantias.Rows(e.RowIndex).Cells(0).Value.Equals("MáxDéf10A") Then
            cell.ToolTipText = My.Resources.tooltipFalloMax10Anual
        ElseIf DG_Garantias.Rows(e.RowIndex).Cells(0).Value.Equals("FIPH1M") Then
            cell.ToolTipText = My.Resources.tooltipIPHmensual
        ElseIf DG_Garantias.Rows(e.RowIndex).Cells(0).Value.Equals("FIPH10A") Then
            cell.ToolTipText = My.Resources.tooltipIPHanual
        End If
        cell = Nothing
    End Sub

    ''' <summary>
    ''' Text that is not a whole number becomes 0, negative values are raised to 0 and values
    ''' above 15, the most Math.Round takes, are lowered to 15.
    ''' </summary>
    Private Sub TB_NumDecimales_Leave(sender As Object, e As EventArgs) Handles TB_NumDecimales.Leave
        Try
            ' Convert.ToInt32 on a string accepts only whole-number text, so "2.5" or an empty box
            ' falls into the Catch.
            TB_NumDecimales.Text = Convert.ToInt32(TB_NumDecimales.Text)
        Catch ex As Exception
            TB_NumDecimales.Text = 0
        End Try
        If TB_NumDecimales.Text < 0 Then TB_NumDecimales.Text = 0
        If TB_NumDecimales.Text > 15 Then TB_NumDecimales.Text = 15
        ' Both the monthly grid and the guarantee table are rebuilt with the new precision. The
        ' handler ignores its sender and arguments, so placeholders are passed.
        mDecimales = TB_NumDecimales.Text
        CB_Series_SelectedIndexChanged(New Object, New EventArgs)
    End Sub

    Private Sub TB_NumDecimales_KeyUp(sender As Object, e As KeyEventArgs) Handles TB_NumDecimales.KeyUp
        ' Enter applies the value without leaving the box; leaving later applies it again with the
        ' same result.
        If e.KeyCode = Keys.Enter Then
            TB_NumDecimales_Leave(New Object, New EventArgs)
        End If
    End Sub
End Class
