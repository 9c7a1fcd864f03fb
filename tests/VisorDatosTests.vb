' 002 (eGraf) jobs run through Form1 and its panels: observed data, editing a series, analysis and
' the summary table, SIMRISK results.

Public Class VisorDatosTests

    ''' <summary>Runs action answering its file dialog with ruta and its message boxes; returns their texts.</summary>
    Private Shared Function Abrir(action As Action, ruta As String) As String
        ' Responde answers the file dialog with ruta and each message box with Yes. Dismiss
        ' returns the texts of every dialog it met.
        Return TestUtil.Dismiss(action, Responde(ruta))
    End Function

    Private Shared Function Res(clave As String) As String
        ' Resource strings are looked up by key, so an expected message follows the current UI
        ' culture.
        Return Visor_Graficos_DALVOLOR.My.Resources.Resources.ResourceManager.GetString(clave)
    End Function

    Private Shared Function Valores(s As DataVisualization.Charting.Series) As Double()
        ' Only the first Y value of each point is taken, in point order.
        Return s.Points.Select(Function(p) p.YValues(0)).ToArray()
    End Function

    <Fact>
    Public Sub DatosObservadosAnyadirYSustituir()
        Using f As New Visor_Graficos_DALVOLOR.Form1
            f.Show()
            Abrir(Sub() f.NuevoToolStripMenuItem.PerformClick(), Dato("mensual.info"))
            Dim o = f.Charter_Observados1
            ' An observed file that fails to read leaves the link; the next one reads.
            Assert.Contains(Res("ObserIncorr"), Abrir(Sub() f.DatosObservadosToolStripMenuItem.PerformClick(), Dato("obs_malo.info")))
            ' After the failed read the link stays visible, so the user can still pick an observed
            ' file.
            Assert.True(o.LL_Observados.Visible)
            Abrir(Sub() f.DatosObservadosToolStripMenuItem.PerformClick(), Dato("obs_tres.info"))
            Assert.False(o.LL_Observados.Visible)
            ' The first observed entry is added as a point series named Obs A, with values 1, 2,
            ' 3.
            o.CB_S8.SelectedIndex = 0
            o.BT_Add.PerformClick()
            Dim s = f.Charter_Grafico1.Chart1.Series.Single()
            Assert.Equal(("Obs A", DataVisualization.Charting.SeriesChartType.Point), (s.Name, s.ChartType))
            Assert.Equal({1.0, 2, 3}, Valores(s))
            ' Sustituir clears the chart first; "Obs B" names two series, and the message says how many.
            Dim mensajes As New List(Of String)
            ' Every text the message label takes is recorded, because later steps may overwrite
            ' the label before the assertion runs.
            AddHandler f.Charter_Grafico1.LB_Message.TextChanged, Sub() mensajes.Add(f.Charter_Grafico1.LB_Message.Text)
            o.CB_S8.SelectedIndex = 1
            o.BT_Sustituir.PerformClick()
            s = f.Charter_Grafico1.Chart1.Series.Single()
            Assert.Equal("Obs B", s.Name)
            Assert.Equal({5.0, 6, 7}, Valores(s))
            ' The recorded messages must include the count message formatted with 2, the number of
            ' observed series named "Obs B".
            Assert.Contains(String.Format(Res("msgSeriesConMismoNombre"), 2), mensajes)
            ' A new results file drops the observed one; loading it again refills the bound combos.
            Abrir(Sub() f.NuevoToolStripMenuItem.PerformClick(), Dato("mensual.info"))
            Abrir(Sub() f.DatosObservadosToolStripMenuItem.PerformClick(), Dato("obs_tres.info"))
            ' After the results file is reloaded and the observed file loaded again, the observed
            ' combo holds two entries.
            Assert.Equal(2, o.CB_S8.Items.Count)
            f.Charter_Grafico1.LimpiarGrafico()
        End Using
    End Sub

    ''' <summary>Nuevo with a monthly file (mensual.info unless named) and each of its series added.</summary>
    Private Shared Sub CargarMensual(f As Visor_Graficos_DALVOLOR.Form1, Optional nombre As String = "mensual.info")
        f.Show()
        Abrir(Sub() f.NuevoToolStripMenuItem.PerformClick(), Dato(nombre))
        ' Each entry of the results combo is selected and added in turn, so the chart ends with
        ' one series per entry.
        For i = 0 To f.Charter_Add1.CB_S8.Items.Count - 1
            f.Charter_Add1.CB_S8.SelectedIndex = i
            f.Charter_Add1.BT_Anyadir.PerformClick()
        Next
    End Sub

    Private Shared Sub Invocar(c As Control, metodo As String, e As EventArgs)
        ' The Control event raisers such as OnMouseDown and OnClick are not public, so they are
        ' reached by reflection to simulate mouse input without a real pointer.
        GetType(Control).GetMethod(metodo, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {e})
    End Sub

    <Fact>
    Public Sub EditarSerieDesdeLaLeyendaYGuardar()
        Using f As New Visor_Graficos_DALVOLOR.Form1
            CargarMensual(f)
            Dim c = f.Charter_Grafico1.Chart1
            Dim ed = f.Charter_Edicion1
            ' Right click on the legend item of "Embalse A", then Editar.
            Dim pt = (From y In Enumerable.Range(0, c.Height \ 2).Select(Function(k) c.Height - 2 * k) From x In Enumerable.Range(0, c.Width \ 2).Select(Function(k) 2 * k) Let h = c.HitTest(x, y)
                      Where h.ChartElementType = DataVisualization.Charting.ChartElementType.LegendItem AndAlso h.Series.Name = "Embalse A" Select New Drawing.Point(x, y)).First()
            ' The legend point is found by scanning the chart every two pixels, from the bottom
            ' row upward and from left to right. The first point whose hit test is the legend item
            ' of "Embalse A" is used, and a right click there selects that series.
            Invocar(c, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, pt.X, pt.Y, 0))
            f.Charter_Grafico1.EditarToolStripMenuItem.PerformClick()
            ' The legend's context menu is closed by hand, since clicking its item does not close
            ' it here.
            f.Charter_Grafico1.CMS_Leyenda.Close()
            Assert.Same(f.TP_Edition, f.TB_Menus.SelectedTab)
            Assert.Equal("Embalse A", ed.TB_Nombre.Text)
            ' Name, points with diamonds, secondary axis and a colour picked in the dialog.
            ed.TB_Nombre.Text = "Nuevo"
            ed.CB_TipoCurva.SelectedIndex = 0
            ed.CB_TipoLinea.SelectedIndex = 2
            ed.CB_Eje.SelectedIndex = 1
            ' The colour is preset to red, so pressing OK in the colour dialog opened from Panel1
            ' keeps red.
            ed.ColorDialog1.Color = Drawing.Color.Red
            TestUtil.Dismiss(Sub() Invocar(ed.Panel1, "OnClick", EventArgs.Empty), Sub(d) d.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick())
            ' The other series' colour is captured before saving, to show that saving changes only
            ' the selected series.
            Dim colorB = c.Series(1).Color
            ed.BT_Guardar.PerformClick()
            Dim s = c.Series(0)
            Assert.Equal(("Nuevo", DataVisualization.Charting.SeriesChartType.Point, DataVisualization.Charting.MarkerStyle.Diamond, DataVisualization.Charting.AxisType.Secondary),
                         (s.Name, s.ChartType, s.MarkerStyle, s.YAxisType))
            Assert.Equal(Drawing.Color.Red.ToArgb(), s.Color.ToArgb())
            Assert.Equal(colorB, c.Series(1).Color)
            ' The other series as a dashed line.
            ed.CB_Series.SelectedIndex = 1
            ed.CB_TipoCurva.SelectedIndex = 1
            ed.CB_TipoLinea.SelectedIndex = 1
            ed.BT_Guardar.PerformClick()
            ' Selecting the second series, then saving a line type and a dash style, changes it
            ' without touching the first.
            Assert.Equal((DataVisualization.Charting.SeriesChartType.Line, DataVisualization.Charting.ChartDashStyle.Dash), (c.Series(1).ChartType, c.Series(1).BorderDashStyle))
            f.Charter_Grafico1.LimpiarGrafico()
        End Using
    End Sub

    <Fact>
    Public Sub GuardarEdicionRechazaLoQueComprueba()
        Using f As New Visor_Graficos_DALVOLOR.Form1
            CargarMensual(f)
            f.TB_Menus.SelectedTab = f.TP_Edition
            Dim ed = f.Charter_Edicion1
            ed.CB_Series.SelectedIndex = 0
            ' Each save is run under Dismiss and returns the message box text it raised.
            Dim guardar = Function() TestUtil.Dismiss(Sub() ed.BT_Guardar.PerformClick())
            ed.TB_Nombre.Text = ""
            Assert.Equal(Res("NombreRequerido"), guardar())
            ed.TB_Nombre.Text = "Embalse B"
            ' A name already used by the other series is refused with NomSerRep.
            Assert.Equal(Res("NomSerRep"), guardar())
            ed.TB_Nombre.Text = "Otro"
            ed.CB_TipoCurva.SelectedIndex = 3
            Assert.Equal(Res("NoBarrasResto"), guardar())
            ' None of the three refusals changed either series name.
            Assert.Equal({"Embalse A", "Embalse B"}, f.Charter_Grafico1.Chart1.Series.Select(Function(s) s.Name))
            f.Charter_Grafico1.LimpiarGrafico()
            ' With the chart cleared, saving reports NoSerieEditar.
            Assert.Equal(Res("NoSerieEditar"), guardar())
        End Using
    End Sub

    ' A project drawn in bars: a series edited keeping its bars is accepted.
    <Fact>
    Public Sub ProyectoEnBarrasSeEditaSinCambiarDeTipo()
        Dim gat = Path.GetTempFileName()
        ' The project gives both series TIPO_GRAF 7. The save below changes only the second
        ' series' name and leaves its type as it is.
        File.WriteAllText(gat, "<EGRAF><ARCHIVO>" & Dato("mensual.info") & "</ARCHIVO><SERIES><NUMERO>2</NUMERO>" &
                          String.Concat({0, 1}.Select(Function(i) $"<NOMBRE>S{i}</NOMBRE><RESULTADO>{i}</RESULTADO><TIPO_GRAF>7</TIPO_GRAF><EJE>0</EJE><COLOR>-16776961</COLOR>")) &
                          "</SERIES><PERIOACUM>0</PERIOACUM><TIPOACUM>0</TIPOACUM><MESHIDRO>0</MESHIDRO></EGRAF>")
        Using f = Arranca(gat)
            Dim ed = f.Charter_Edicion1, s = f.Charter_Grafico1.Chart1.Series
            f.TB_Menus.SelectedTab = f.TP_Edition
            ed.CB_Series.SelectedIndex = 1
            ed.TB_Nombre.Text = "Nuevo"
            ' No message is raised, and the renamed series is still a Bar series.
            Assert.Equal("", TestUtil.Dismiss(Sub() ed.BT_Guardar.PerformClick()))
            Assert.Equal(("Nuevo", DataVisualization.Charting.SeriesChartType.Bar), (s(1).Name, s(1).ChartType))
            f.Charter_Grafico1.LimpiarGrafico()
        End Using
        File.Delete(gat)
    End Sub

    <Fact>
    Public Sub SinSeriesAnalisisYTablaLoAvisan()
        Using f As New Visor_Graficos_DALVOLOR.Form1
            f.Show()
            Abrir(Sub() f.NuevoToolStripMenuItem.PerformClick(), Dato("mensual.info"))
            f.TB_Menus.SelectedTab = f.TP_Analisis
            For Each b In {f.Charter_Analisis1.BT_Mostrar, f.Charter_Analisis1.BT_Tabla, f.Charter_Grafico1.BT_Table}
                ' The message is cleared before each click, so the NoSeriesRepres check proves
                ' that this very button set it.
                f.Charter_Grafico1.CambiarMensaje = ""
                b.PerformClick()
                Assert.Equal(Res("NoSeriesRepres"), f.Charter_Grafico1.LB_Message.Text)
            Next
            ' Only the main form is open, so none of the three buttons opened a table window.
            Assert.Single(Application.OpenForms)
        End Using
    End Sub

    Private Shared Function Tabla() As Visor_Graficos_DALVOLOR.TablaResumen
        ' The summary table is looked for on every open form, and the last one found is taken as
        ' the window just opened.
        Return Application.OpenForms.Cast(Of Form).SelectMany(Function(x) x.Controls.OfType(Of Visor_Graficos_DALVOLOR.TablaResumen)).Last()
    End Function

    Private Shared Function Columna(g As DataGridView, col As Integer) As Object()
        ' This collects one cell per grid row, for the given column.
        Return g.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(col).Value).ToArray()
    End Function

    <Fact>
    Public Sub AnalisisAgrupaCadaSerieYAbreLaTablaResumen()
        Using f = Arranca("<Comandos><Modelo>SIMGES</Modelo><Directorio>" & Dato("simges") & Path.DirectorySeparatorChar & "</Directorio><Tipo>30</Tipo><NombreElemento>D1</NombreElemento><CodElem>5</CodElem><Escenario>0</Escenario><Idioma>es</Idioma></Comandos>")
            ' The launch added the demand's deficit (0..23 from October 2000) and collapsed the side panel; Suministro (100..123) is added by hand.
            Dim c = f.Charter_Grafico1.Chart1
            ' The command start collapsed the side panel, so it is expanded before its combos are
            ' used.
            f.BT_MostrOcult.PerformClick()
            f.Charter_Add1.CB_S6.SelectedIndex = 0
            f.Charter_Add1.BT_Anyadir.PerformClick()
            Assert.Equal(2, c.Series.Count)
            Dim a = f.Charter_Analisis1
            f.TB_Menus.SelectedTab = f.TP_Analisis
            ' Sum by year: 2000 has 3 months, 2001 twelve, 2002 nine.
            a.CB_Fexas.SelectedIndex = 1
            a.CB_Agrupac.SelectedIndex = 0
            a.BT_Mostrar.PerformClick()
            ' Deficit values run 0 to 23 from October 2000. 2000 sums Oct to Dec: 0+1+2=3. 2001
            ' sums 3 to 14: 102. 2002 sums 15 to 23: 171. Suministro, 100 to 123, gives 303, 1302
            ' and 1071 the same way.
            Assert.Equal({3.0, 102, 171}, Valores(c.Series(0)))
            Assert.Equal({303.0, 1302, 1071}, Valores(c.Series(1)))
            ' Each yearly point sits on 1 January of its year, so point 1 is January 2001.
            Assert.Equal(New Date(2001, 1, 1).ToOADate(), c.Series(0).Points(1).XValue)
            ' Average by month, the hydrological year starting in October.
            a.CB_Fexas.SelectedIndex = 0
            a.CB_Agrupac.SelectedIndex = 1
            ' The start-month combo appears only for monthly grouping.
            Assert.True(a.CB_MesIniAnyoHidro.Visible)
            a.CB_MesIniAnyoHidro.SelectedIndex = 9
            a.BT_Mostrar.PerformClick()
            ' With the start month set at index 9, each month averages its two values. October is
            ' (0+12)/2=6 and September is (11+23)/2=17, giving 6 to 17, and the first point is
            ' October 2000.
            Assert.Equal(Enumerable.Range(6, 12).Select(Function(v) CDbl(v)), Valores(c.Series(0)))
            Assert.Equal(New Date(2000, 10, 1).ToOADate(), c.Series(0).Points(0).XValue)
            ' BT_Tabla: dates and values of the grouped series, and the demand's guarantees.
            a.BT_Tabla.PerformClick()
            Dim t = Tabla()
            Assert.Equal(12, t.DG_Tabla.Rows.Count)
            Assert.True(t.DG_Garantias.Visible)
            ' These are the guarantee values for the demand; row 7 holds 0.04.
            Assert.Equal({1.25, 2.5, 3.75, 1, 0.5, 0.25, 12.5, 0.04, 0}, Columna(t.DG_Garantias, 1).Cast(Of Double))
            t.TB_NumDecimales.Text = "1"
            Invocar(t.TB_NumDecimales, "OnKeyUp", New KeyEventArgs(Keys.Enter))
            ' With one decimal, row 7's 0.04 rounds to 0.0 once Enter is raised on the box.
            Assert.Equal(0.0, Columna(t.DG_Garantias, 1)(7))
            ' More than fifteen decimals, more than rounding takes, shows fifteen.
            t.TB_NumDecimales.Text = "16"
            Invocar(t.TB_NumDecimales, "OnKeyUp", New KeyEventArgs(Keys.Enter))
            ' Asking for 16 decimals resets the box to 15 and leaves 0.04 unrounded.
            Assert.Equal(("15", 0.04), (t.TB_NumDecimales.Text, CDbl(Columna(t.DG_Garantias, 1)(7))))
            t.ParentForm.Close()
            ' Ungrouped, the chart's BT_Table shows hydrological years October to September, totals and averages.
            a.CB_Agrupac.SelectedIndex = 0
            a.BT_Mostrar.PerformClick()
            f.Charter_Grafico1.BT_Table.PerformClick()
            t = Tabla()
            Assert.Equal({"2000", "2001", Res("dtTotal"), Res("tituloPromedio")}, Columna(t.DG_Tabla, 0))
            ' Column 1 is the first month, October, of each hydrological year: 0 and 12, a total
            ' of 12 and an average of 6.
            Assert.Equal({0.0, 12, 12, 6}, Columna(t.DG_Tabla, 1).Cast(Of Double))
            ' Column 13 holds each year's total. 0 to 11 sums to 66 and 12 to 23 to 210, giving a
            ' grand total of 276 and an average of 138.
            Assert.Equal({66.0, 210, 276, 138}, Columna(t.DG_Tabla, 13).Cast(Of Double))
            t.ParentForm.Close()
        End Using
    End Sub

    ' A last year of one month is summed as a group of its own.
    <Fact>
    Public Sub AcumuladoAnualGuardaUnUltimoAnyoDeUnMes()
        Using f As New Visor_Graficos_DALVOLOR.Form1
            CargarMensual(f, "enero.info")
            Dim a = f.Charter_Analisis1
            f.TB_Menus.SelectedTab = f.TP_Analisis
            a.CB_Fexas.SelectedIndex = 1
            a.CB_Agrupac.SelectedIndex = 0
            a.BT_Mostrar.PerformClick()
            Dim s = f.Charter_Grafico1.Chart1.Series(0)
            ' The yearly sum gives two groups, and the second starts in January 2001.
            Assert.Equal({3.0, 4}, Valores(s))
            Assert.Equal(New Date(2001, 1, 1).ToOADate(), s.Points(1).XValue)
            ' A file of one month gives that month's sum.
            CargarMensual(f, "uno.info")
            f.TB_Menus.SelectedTab = f.TP_Analisis
            a.CB_Fexas.SelectedIndex = 1
            a.CB_Agrupac.SelectedIndex = 0
            a.BT_Mostrar.PerformClick()
            ' A file with a single month yields exactly one yearly point.
            Assert.Equal({4.0}, Valores(f.Charter_Grafico1.Chart1.Series(0)))
        End Using
    End Sub

    <Fact>
    Public Sub SimriskGruposDeColoresYCurvaMensualDeNoExcedencia()
        Using f As New Visor_Graficos_DALVOLOR.Form1
            f.Show()
            Abrir(Sub() f.NuevoToolStripMenuItem.PerformClick(), Dato("simrisk.info"))
            ' The analysis tab has no parent once this file is loaded, so it is not shown.
            Assert.Null(f.TP_Analisis.Parent)
            Dim ad = f.Charter_Add1
            Dim c = f.Charter_Grafico1.Chart1
            ' Probabilidad (716): three curves, one per VALORESX, as stacked areas.
            ad.CB_S6.SelectedIndex = 1
            ad.BT_Anyadir.PerformClick()
            ' Each series is named after one x value, 10, 50 and 90, and all three are drawn as
            ' stacked areas.
            Assert.Equal({"10", "50", "90"}, c.Series.Select(Function(s) s.Name))
            Assert.All(c.Series, Sub(s) Assert.Equal(DataVisualization.Charting.SeriesChartType.StackedArea, s.ChartType))
            ' Volumen (715) replaces them, coloured red to blue, and offers the monthly curves.
            Assert.False(ad.CB_SR_Mensual.Visible)
            ad.CB_S6.SelectedIndex = 0
            Assert.True(ad.CB_SR_Mensual.Visible)
            ad.BT_Anyadir.PerformClick()
            ' The three series are coloured by index: 200,0,0 first, then green, then blue.
            Assert.Equal({Drawing.Color.FromArgb(200, 0, 0), Drawing.Color.FromArgb(0, 255, 0), Drawing.Color.FromArgb(0, 0, 255)}, c.Series.Select(Function(s) s.Color))
            ' The series named 50 holds 20 to 23 across the four months.
            Assert.Equal({20.0, 21, 22, 23}, Valores(c.Series(1)))
            Assert.Equal(Res("tituloVolumen"), f.Charter_Grafico1.TituloEjeY)
            ' Edición renames a series, which keeps its chart type.
            f.TB_Menus.SelectedTab = f.TP_Edition
            f.Charter_Edicion1.CB_Series.SelectedIndex = 0
            f.Charter_Edicion1.TB_Nombre.Text = "Diez"
            Assert.Equal("", TestUtil.Dismiss(Sub() f.Charter_Edicion1.BT_Guardar.PerformClick()))
            ' Renaming the series keeps it a Line series and raises no message.
            Assert.Equal(("Diez", DataVisualization.Charting.SeriesChartType.Line), (c.Series(0).Name, c.Series(0).ChartType))
            f.TB_Menus.SelectedTab = f.TP_DatosSimul
            ' Monthly: one non-exceedance curve per chosen month, x = 100 - VALORESX.
            ad.CB_SR_Mensual.Checked = True
            ' Switching to monthly curves clears the chart and lists the file's four months.
            Assert.Empty(c.Series)
            Assert.Equal({"10/2000", "11/2000", "12/2000", "1/2001"}, ad.CB_SR_Meses.Items.Cast(Of String))
            ad.CB_SR_Meses.SelectedIndex = 1
            ad.BT_Anyadir.PerformClick()
            ad.CB_SR_Meses.SelectedIndex = 3
            ad.BT_Anyadir.PerformClick()
            Dim m = c.Series("11/2000")
            ' Points run in x-value order: the values 10, 50 and 90 become x = 100-10 = 90, 50 and
            ' 10. November takes each series' second month: 11, 21 and 31.
            Assert.Equal({90.0, 50, 10}, m.Points.Select(Function(p) p.XValue))
            Assert.Equal({11.0, 21, 31}, Valores(m))
            Assert.Equal({13.0, 23, 33}, Valores(c.Series("1/2001")))
            Assert.Equal(String.Format(Res("tituloNoExcedencia"), "E1"), f.Charter_Grafico1.TítuloPrincipal)
            ' The same month again is refused.
            ad.BT_Anyadir.PerformClick()
            ' Adding the already-plotted month again only sets msgYaSerieAnyadida, and the chart
            ' still holds two series.
            Assert.Equal(Res("msgYaSerieAnyadida"), f.Charter_Grafico1.LB_Message.Text)
            Assert.Equal(2, c.Series.Count)
            ' Loaded again, the file's months are listed once.
            Abrir(Sub() f.NuevoToolStripMenuItem.PerformClick(), Dato("simrisk.info"))
            ' Reloading the file still lists four months, not eight.
            Assert.Equal(4, ad.CB_SR_Meses.Items.Count)
            f.Charter_Grafico1.LimpiarGrafico()
        End Using
    End Sub

End Class
