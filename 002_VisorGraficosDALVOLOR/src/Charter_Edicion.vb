''' <summary>
''' Edits one series of the chart held by a linked Charter_Grafico. Picking a series loads its chart
''' type, line or marker style, Y axis and color into the controls, and Save validates them and
''' writes them back through EditarSerie. AsignarGrafico must be set before Charter_Edicion_Load or
''' any selection, because every handler reads GrafPrincipal.Chart1. Combo positions map to chart
''' enums both ways: the SelectTipo methods turn enum names into indices and the CambiaTipo methods
''' turn indices back into values, so both sides must keep the same order. In Simrisk mode the axis
''' and style controls are hidden, and validation skips them.
''' </summary>
Public Class Charter_Edicion
    ''' <summary>
    ''' Color passed to EditarSerie. It is copied from the series when one is selected, and replaced
    ''' when the user picks a color in the dialog.
    ''' </summary>
    Private collor As Color
    Private coloreado As Boolean = False
    Private barras As Boolean = False
    ''' <summary>
    ''' Chart form being edited. It is read by every handler, so it must be assigned first.
    ''' </summary>
    Private GrafPrincipal As Charter_Grafico
    Private Simrisk As Boolean = False
    Public WriteOnly Property AsignarGrafico() As Charter_Grafico
        Set(value As Charter_Grafico)
            GrafPrincipal = value
            ' Links both ways, so the chart form also knows this form as its editor.
            GrafPrincipal.AsignarEdicion() = Me
        End Set
    End Property
    ''' <summary>
    ''' Must be set before Charter_Edicion_Load, which reads it to decide which controls are shown.
    ''' </summary>
    Public WriteOnly Property EsSimrisk() As Boolean
        Set(value As Boolean)
            Simrisk = value
        End Set
    End Property
    Public Sub Charter_Edicion_Load()
        ' Fills the series list first, so its positions match Chart1.Series before anything is
        ' selected.
        CargaCBSeries()

        LB_TipoCurv.Visible = False

        ' Both style controls start hidden, and the non-Simrisk branch shows them again.
        CB_TipoLinea.Visible = False
        If Simrisk = True Then
            CB_Eje.Visible = False

            Label5.Visible = False

            CB_TipoCurva.Visible = False
            CB_TipoLinea.Visible = False
            Label4.Visible = False
            LB_TipoCurv.Visible = False
        Else
            CB_Eje.Visible = True

            Label5.Visible = True

            CB_TipoCurva.Visible = True
            CB_TipoLinea.Visible = True
            Label4.Visible = True
            LB_TipoCurv.Visible = True
        End If
    End Sub


    Private Sub BT_Guardar_Click(sender As System.Object, e As System.EventArgs) Handles BT_Guardar.Click
        If CB_Series.SelectedIndex = -1 Then
            MsgBox(My.Resources.NoSerieEditar, , My.Resources.Atencion)
            Exit Sub
        End If
        If Me.Comprobaciones = True Then
            ' Palette colors are applied now so each series Color holds a real value that can be
            ' snapshotted before the edit.
            GrafPrincipal.Chart1.ApplyPaletteColors()
            Dim Introcolores(GrafPrincipal.Chart1.Series.Count - 1) As Object

            For i = 0 To GrafPrincipal.Chart1.Series.Count - 1
                Introcolores(i) = GrafPrincipal.Chart1.Series(i).Color
            Next
            Dim tipografico As Integer
            Dim tipolinea As Integer
            ' When the type combo is hidden, as in Simrisk mode, the series keeps its current
            ' chart type.
            If CB_TipoCurva.Visible = True Then
                tipografico = CambiaTipoGraf(CB_TipoCurva.SelectedIndex)
            Else
                tipografico = GrafPrincipal.Chart1.Series(CB_Series.SelectedItem.ToString).ChartType
            End If
            ' The style is a dash style for Line (index 1) and a marker style for Point (index 0).
            ' All other types send 0 to EditarSerie.
            tipolinea = -1
            If CB_TipoCurva.SelectedIndex = 1 Then
                tipolinea = CambiaTipoLinea(CB_TipoLinea.SelectedIndex)
            ElseIf CB_TipoCurva.SelectedIndex = 0 Then
                tipolinea = CambiaTipoPunto(CB_TipoLinea.SelectedIndex)
            End If

            If CB_TipoCurva.SelectedIndex = 1 Or CB_TipoCurva.SelectedIndex = 0 Then
                ' The last argument is the combo index, which equals the series index because
                ' CargaCBSeries adds names in Chart1.Series order.
                GrafPrincipal.EditarSerie(TB_Nombre.Text, tipografico, CB_Eje.SelectedIndex, collor, tipolinea, CB_Series.SelectedIndex)
            Else
                GrafPrincipal.EditarSerie(TB_Nombre.Text, tipografico, CB_Eje.SelectedIndex, collor, 0, CB_Series.SelectedIndex)
            End If

            ' Restores the snapshot by position to every series except the edited one, so editing
            ' one series does not recolor the others.
            For i = 0 To GrafPrincipal.Chart1.Series.Count - 1
                If GrafPrincipal.Chart1.Series(i).Name <> TB_Nombre.Text Then
                    GrafPrincipal.Chart1.Series(i).Color = Introcolores(i)
                End If
            Next
            ' Rebuilds the list under any new name and reselects it. This fires
            ' CB_Series_SelectedIndexChanged, which reloads the controls from the chart.
            Me.CargaCBSeries()
            CB_Series.SelectedIndex = GrafPrincipal.Chart1.Series.IndexOf(TB_Nombre.Text)
        End If

    End Sub

    ''' <summary>
    ''' Clears and refills the combo in Chart1.Series order, so combo index and series index stay
    ''' equal.
    ''' </summary>
    Sub CargaCBSeries()
        CB_Series.Items.Clear()
        For Existe = 0 To GrafPrincipal.Chart1.Series.Count - 1
            CB_Series.Items.Add(GrafPrincipal.Chart1.Series(Existe).Name)
        Next
    End Sub
    ''' <summary>
    ''' Returns True unless a check fails. Each failure shows a message and returns False at once,
    ''' so only the first problem is reported.
    ''' </summary>
    Public Function Comprobaciones() As Boolean
        Comprobaciones = True

        If TB_Nombre.Text = "" Then
            MsgBox(My.Resources.NombreRequerido, , My.Resources.Atencion)
            Return (False)
        Else

            ' The duplicate check runs only on a rename. For series "A" and "B", renaming "A" to
            ' "B" fails, while keeping "A" passes.
            If TB_Nombre.Text <> CB_Series.SelectedItem.ToString Then
                For Existe = 0 To GrafPrincipal.Chart1.Series.Count - 1
                    If GrafPrincipal.Chart1.Series(Existe).Name = TB_Nombre.Text Then
                        MsgBox(My.Resources.NomSerRep, , My.Resources.Atencion)
                        Return (False)
                    End If
                Next
            End If

            If CB_TipoCurva.Visible = True Then
                If CB_TipoCurva.SelectedIndex = -1 Then
                    MsgBox(My.Resources.FaltaTipoCurva, , My.Resources.Atencion)
                    Return (False)
                End If
                ' With more than one series, bars (index 3) cannot be mixed. barras holds whether
                ' the selected series is drawn as bars, read from the chart when it is selected.
                If CB_Series.Items.Count > 1 Then
                    If barras = True Then
                        If CB_TipoCurva.SelectedIndex <> 3 Then

                            MsgBox(My.Resources.NoBarrasResto, , My.Resources.Atencion)
                            Return (False)
                        End If
                    Else
                        If CB_TipoCurva.SelectedIndex = 3 Then
                            MsgBox(My.Resources.NoBarrasResto, , My.Resources.Atencion)
                            Return (False)
                        End If
                    End If
                End If
                ' Once the type passes the check above, barras follows it.
                If CB_TipoCurva.SelectedIndex = 3 Then
                    barras = True
                Else
                    barras = False
                End If
            End If
            ' A style is required only for Point (0) and Line (1), the two types whose style combo
            ' has items.
            If CB_TipoLinea.Visible = True Then
                If CB_TipoCurva.SelectedIndex = 1 And CB_TipoLinea.SelectedIndex = -1 Then
                    MsgBox(My.Resources.FaltaTipoLinea, , My.Resources.Atencion)
                    Return (False)
                ElseIf CB_TipoCurva.SelectedIndex = 0 And CB_TipoLinea.SelectedIndex = -1 Then
                    MsgBox(My.Resources.FaltaTipoPunto, , My.Resources.Atencion)
                    Return (False)
                End If
            End If
            ' The axis is required only when its combo is shown, which is outside Simrisk mode.
            If CB_Eje.Visible = True Then
                If CB_Eje.SelectedIndex = -1 Then
                    MsgBox(My.Resources.FaltaEje, , My.Resources.Atencion)
                    Return (False)
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' Clears the name, color swatch, axis and type. It leaves the series list, the style combo and
    ''' collor untouched.
    ''' </summary>
    Public Sub PuestaEnBlanco()
        TB_Nombre.Text = ""
        Panel1.BackColor = SystemColors.Control
        CB_Eje.SelectedIndex = -1
        CB_TipoCurva.SelectedIndex = -1
    End Sub

    Private Sub CB_Series_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CB_Series.SelectedIndexChanged
        ' The name box then serves as the key for looking the series up in Chart1.Series below.
        TB_Nombre.Text = CB_Series.SelectedItem.ToString

        Dim tipografico = GrafPrincipal.Chart1.Series(TB_Nombre.Text).ChartType.ToString()
        ' Setting the type index fires CB_TipoCurva_SelectedIndexChanged, which rebuilds the style
        ' items. The style must therefore be selected after this call, or its index would land in
        ' a list that is about to be cleared.
        SelectTipoGrafico(tipografico)
        ' Records whether the series is drawn as bars, for the bar-mixing rule in Comprobaciones.
        barras = (tipografico = "Bar")

        If tipografico = "Line" Then
            Dim tipocurva = GrafPrincipal.Chart1.Series(TB_Nombre.Text).BorderDashStyle.ToString()
            SelectTipoCurva(tipocurva)
        ElseIf tipografico = "Point" Then
            Dim tipopunto = GrafPrincipal.Chart1.Series(TB_Nombre.Text).MarkerStyle.ToString()
            SelectTipoPunto(tipopunto)
        End If
        Dim tipoeje = GrafPrincipal.Chart1.Series(TB_Nombre.Text).YAxisType.ToString
        SelectTipoEje(tipoeje)

        ' Palette colors are applied so the series Color holds the drawn color, which is copied to
        ' the swatch and to collor.
        GrafPrincipal.Chart1.ApplyPaletteColors()
        Panel1.BackColor = GrafPrincipal.Chart1.Series(TB_Nombre.Text).Color
        coloreado = True
        collor = Me.Panel1.BackColor
    End Sub
    ''' <summary>
    ''' Index order must match CambiaTipoGraf. Any other chart type clears the selection, so Save
    ''' then asks for a type.
    ''' </summary>
    Public Sub SelectTipoGrafico(ByVal tipografico As String)
        Select Case tipografico
            Case "Point"
                CB_TipoCurva.SelectedIndex = 0
            Case "Line"
                CB_TipoCurva.SelectedIndex = 1
            Case "Spline"
                CB_TipoCurva.SelectedIndex = 2
            Case "Bar"
                CB_TipoCurva.SelectedIndex = 3
            Case "Column"
                CB_TipoCurva.SelectedIndex = 4
            Case "StackedColumn100"
                CB_TipoCurva.SelectedIndex = 5
            Case Else
                CB_TipoCurva.SelectedIndex = -1
        End Select

    End Sub
    ''' <summary>
    ''' Indices follow the items added by MuestraCB_Linea. An unlisted dash style leaves the current
    ''' selection as it is.
    ''' </summary>
    Public Sub SelectTipoCurva(ByVal tipocurva As String)
        Select Case tipocurva
            Case "Solid"
                CB_TipoLinea.SelectedIndex = 0
            Case "Dash"
                CB_TipoLinea.SelectedIndex = 1
            Case "DashDot"
                CB_TipoLinea.SelectedIndex = 2
            Case "DashDotDot"
                CB_TipoLinea.SelectedIndex = 3
            Case "Dot"
                CB_TipoLinea.SelectedIndex = 4
            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Indices follow the item order in MuestraCB_Punto. An unlisted marker leaves the current
    ''' selection unchanged.
    ''' </summary>
    Public Sub SelectTipoPunto(ByVal tipopunto As String)
        Select Case tipopunto
            Case "Circle"
                CB_TipoLinea.SelectedIndex = 0
            Case "Cross"
                CB_TipoLinea.SelectedIndex = 1
            Case "Diamond"
                CB_TipoLinea.SelectedIndex = 2
            Case "Square"
                CB_TipoLinea.SelectedIndex = 3
            Case "Star10"
                CB_TipoLinea.SelectedIndex = 4
            Case "Star4"
                CB_TipoLinea.SelectedIndex = 5
            Case "Star5"
                CB_TipoLinea.SelectedIndex = 6
            Case "Star6"
                CB_TipoLinea.SelectedIndex = 7
            Case "Triangle"
                CB_TipoLinea.SelectedIndex = 8
            Case Else
        End Select


    End Sub
    ''' <summary>
    ''' Index 0 is the primary axis and 1 the secondary. The value goes straight to EditarSerie as
    ''' the axis argument.
    ''' </summary>
    Public Sub SelectTipoEje(ByVal tipoeje As String)
        Select Case tipoeje
            Case "Primary"
                CB_Eje.SelectedIndex = 0
            Case "Secondary"
                CB_Eje.SelectedIndex = 1
            Case Else

        End Select
    End Sub
    ''' <summary>
    ''' Inverse of SelectTipoGraf. An index outside 0 to 5 matches no case and returns the Integer
    ''' default 0.
    ''' </summary>
    Public Function CambiaTipoGraf(ByVal indice As Integer) As Integer
        Dim tipografico As Integer
        Select Case indice
            Case 0
                tipografico = DataVisualization.Charting.SeriesChartType.Point
            Case 1
                tipografico = DataVisualization.Charting.SeriesChartType.Line
            Case 2
                tipografico = DataVisualization.Charting.SeriesChartType.Spline
            Case 3
                tipografico = DataVisualization.Charting.SeriesChartType.Bar
            Case 4
                tipografico = DataVisualization.Charting.SeriesChartType.Column
            Case 5
                tipografico = DataVisualization.Charting.SeriesChartType.StackedColumn100

        End Select
        Return (tipografico)
    End Function
    ''' <summary>
    ''' Inverse of SelectTipoCurva for the five dash styles. Any other index returns 0.
    ''' </summary>
    Public Function CambiaTipoLinea(ByVal indice As Integer) As Integer
        Dim tipolinea As Integer
        Select Case indice
            Case 0
                tipolinea = DataVisualization.Charting.ChartDashStyle.Solid
            Case 1
                tipolinea = DataVisualization.Charting.ChartDashStyle.Dash
            Case 2
                tipolinea = DataVisualization.Charting.ChartDashStyle.DashDot
            Case 3
                tipolinea = DataVisualization.Charting.ChartDashStyle.DashDotDot
            Case 4
                tipolinea = DataVisualization.Charting.ChartDashStyle.Dot

        End Select
        Return (tipolinea)
    End Function
    ''' <summary>
    ''' Inverse of SelectTipoPunto, in the same order as the item names in MuestraCB_Punto. Any
    ''' other index returns 0.
    ''' </summary>
    Public Function CambiaTipoPunto(ByVal indice As Integer) As Integer
        Dim tipopunto As Integer
        Select Case indice
            Case 0
                tipopunto = DataVisualization.Charting.MarkerStyle.Circle
            Case 1
                tipopunto = DataVisualization.Charting.MarkerStyle.Cross
            Case 2
                tipopunto = DataVisualization.Charting.MarkerStyle.Diamond
            Case 3
                tipopunto = DataVisualization.Charting.MarkerStyle.Square
            Case 4
                tipopunto = DataVisualization.Charting.MarkerStyle.Star10
            Case 5
                tipopunto = DataVisualization.Charting.MarkerStyle.Star4
            Case 6
                tipopunto = DataVisualization.Charting.MarkerStyle.Star5
            Case 7
                tipopunto = DataVisualization.Charting.MarkerStyle.Star6
            Case 8
                tipopunto = DataVisualization.Charting.MarkerStyle.Triangle

        End Select
        Return (tipopunto)
    End Function


    ''' <summary>
    ''' The style combo exists only for Point and Line, and stays hidden in Simrisk mode. Its items
    ''' are rebuilt for each, so the old selection is lost.
    ''' </summary>
    Private Sub CB_TipoCurva_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CB_TipoCurva.SelectedIndexChanged
        Select Case CB_TipoCurva.SelectedIndex
            Case 1
                Me.MuestraCB_Linea()
            Case 0
                Me.MuestraCB_Punto()
            ' Spline, Bar, Column, StackedColumn100 and no selection have no style option, so both
            ' style controls are hidden.
            Case Else
                LB_TipoCurv.Visible = False
                CB_TipoLinea.Visible = False

        End Select
    End Sub

    ''' <summary>
    ''' Item order must stay aligned with CambiaTipoLinea and SelectTipoCurva, because only the
    ''' index is used.
    ''' </summary>
    Public Sub MuestraCB_Linea()

        LB_TipoCurv.Visible = Not Simrisk
        CB_TipoLinea.Visible = Not Simrisk
        LB_TipoCurv.Text = My.Resources.TipoLinea
        CB_TipoLinea.Items.Clear()

        CB_TipoLinea.Items.Add(My.Resources.LineaL)
        CB_TipoLinea.Items.Add(My.Resources.LineaR)
        CB_TipoLinea.Items.Add(My.Resources.LineaRP)
        CB_TipoLinea.Items.Add(My.Resources.LineaRPP)
        CB_TipoLinea.Items.Add(My.Resources.LineaP)
    End Sub
    ''' <summary>
    ''' The items are the MarkerStyle names, in the same order as CambiaTipoPunto and
    ''' SelectTipoPunto.
    ''' </summary>
    Public Sub MuestraCB_Punto()
        LB_TipoCurv.Visible = Not Simrisk
        CB_TipoLinea.Visible = Not Simrisk
        LB_TipoCurv.Text = My.Resources.TipoPunto
        CB_TipoLinea.Items.Clear()
        CB_TipoLinea.Items.Add("Circle")
        CB_TipoLinea.Items.Add("Cross")
        CB_TipoLinea.Items.Add("Diamond")
        CB_TipoLinea.Items.Add("Square")
        CB_TipoLinea.Items.Add("Star10")
        CB_TipoLinea.Items.Add("Star4")
        CB_TipoLinea.Items.Add("Star5")
        CB_TipoLinea.Items.Add("Star6")
        CB_TipoLinea.Items.Add("Triangle")
    End Sub
    Private Sub Panel1_Click(sender As System.Object, e As System.EventArgs) Handles Panel1.Click
        ' If the dialog is cancelled, collor keeps its previous value and the swatch is reset to
        ' it.
        If ColorDialog1.ShowDialog = DialogResult.OK Then
            collor = ColorDialog1.Color
            coloreado = True
        End If
        Panel1.BackColor = collor
    End Sub

    Private Sub CB_TipoLinea_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CB_TipoLinea.SelectedIndexChanged

    End Sub

    Private Sub LB_TipoCurv_Click(sender As System.Object, e As System.EventArgs) Handles LB_TipoCurv.Click

    End Sub

    Private Sub Label4_Click(sender As System.Object, e As System.EventArgs) Handles Label4.Click

    End Sub
End Class
