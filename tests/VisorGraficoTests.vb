' 002 (eGraf): the chart's options, projects and templates, and its menus, mouse and keys, run
' through Form1 as a user runs them. File dialogs are answered as in VisorTests; message boxes
' (Mono's "folder does not exist" before a file dialog, the save prompt, Del's question) get Yes.
Public Class VisorGraficoTests
    Implements IDisposable

    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "egraf_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(_dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Text.StartsWith("Second_eGraf")).ToList()
            f.Close()
        Next
        Directory.Delete(_dir, True)
    End Sub

    ''' <summary>Form1 shown with mensual.info loaded through Archivo › Nuevo and its two series added.</summary>
    Private Shared Function Abierto() As Visor_Graficos_DALVOLOR.Form1
        Dim f As New Visor_Graficos_DALVOLOR.Form1
        f.Show()
        TestUtil.Dismiss(Sub() f.NuevoToolStripMenuItem.PerformClick(), Responde(Dato("mensual.info")))
        For i = 0 To 1
            f.Charter_Add1.CB_S8.SelectedIndex = i
            f.Charter_Add1.BT_Anyadir.PerformClick()
        Next
        Return f
    End Function

    Private Shared Sub Raton(c As Control, evento As String, e As EventArgs)
        c.GetType().GetMethod(evento, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {e})
    End Sub

    ''' <summary>A pixel of the chart, searched from the bottom, where HitTest finds the element asked for of series nombre.</summary>
    Private Shared Function Busca(chart As DataVisualization.Charting.Chart, tipo As DataVisualization.Charting.ChartElementType, Optional nombre As String = Nothing) As Drawing.Point
        For y = chart.Height - 1 To 0 Step -3
            For x = 0 To chart.Width - 1 Step 3
                Dim r = chart.HitTest(x, y)
                If r.ChartElementType = tipo AndAlso (nombre Is Nothing OrElse r.Series.Name = nombre) Then Return New Drawing.Point(x, y)
            Next
        Next
        Throw New InvalidOperationException("not found: " & tipo.ToString())
    End Function

    Private Shared Function Serie(f As Visor_Graficos_DALVOLOR.Form1, nombre As String) As DataVisualization.Charting.Series
        Return f.Charter_Grafico1.Chart1.Series(nombre)
    End Function

    ' Job 4: Opciones tab, titles and zoom in/out.
    <Fact>
    Public Sub OpcionesPonenTitulosYAcercanYAlejan()
        Using f = Abierto()
            Dim o = f.Charter_Disenyo1, area = f.Charter_Grafico1.Chart1.ChartAreas(0)
            o.TB_Titulo.Text = "Embalses"
            o.TB_X.Text = "Mes"
            o.TB_Y.Text = "hm3"
            Assert.Equal("Embalses", f.Charter_Grafico1.Chart1.Titles(0).Text)
            Assert.Equal("Mes", area.AxisX.Title)
            Assert.Equal("hm3", area.AxisY.Title)
            Dim maxY = area.AxisY.Maximum
            f.TB_Menus.SelectedTab = f.TP_Opciones
            o.BT_ZoomIn.PerformClick()
            Assert.Equal(CDbl(CInt(maxY / 1.5)), area.AxisY.ScaleView.Size)
            ' No series on the secondary axis: its view stays unset, and zooming out must not read it.
            o.BT_ZoomOut.PerformClick()
            Assert.Equal(maxY, area.AxisY.ScaleView.Size)
            Assert.False(area.AxisX.ScaleView.IsZoomed)
        End Using
    End Sub

    ' Job 5: Archivo › Guardar, Archivo › Cargar, the project on the command line, BT_Refresh and the
    ' save prompt on closing.
    <Fact>
    Public Sub ProyectoSeGuardaYSeCargaPorMenuYLineaDeComandos()
        Dim gat = Path.Combine(_dir, "p.gat"), alSalir = Path.Combine(_dir, "salir.gat")
        Using f = Abierto()
            f.Charter_Disenyo1.TB_Titulo.Text = "Embalses"
            TestUtil.Dismiss(Sub() f.GuardarToolStripMenuItem.PerformClick(), Responde(gat))
        End Using
        Assert.Contains("<NOMBRE>Embalse B</NOMBRE>", File.ReadAllText(gat))

        Using f As New Visor_Graficos_DALVOLOR.Form1
            f.Show()
            TestUtil.Dismiss(Sub() f.CargarToolStripMenuItem.PerformClick(), Responde(gat))
            Assert.Equal({"Embalse A", "Embalse B"}, f.Charter_Grafico1.Chart1.Series.Select(Function(s) s.Name))
            Assert.Equal("Embalses", f.Charter_Grafico1.TítuloPrincipal)
            Assert.True(f.Charter_Add1.Enabled And f.GuardarToolStripMenuItem.Enabled)
            ' Closing asks to save; Yes and a name write the project there.
            Assert.Contains(Visor_Graficos_DALVOLOR.My.Resources.GuardarProyecto, TestUtil.Dismiss(Sub() f.Close(), Responde(alSalir)))
        End Using
        Assert.Contains("<NOMBRE>Embalse A</NOMBRE>", File.ReadAllText(alSalir))

        Using f = Arranca("""" & gat & """")
            Assert.Equal({20.0, 21.0, 22.0}, Serie(f, "Embalse B").Points.Select(Function(p) p.YValues(0)))
            Serie(f, "Embalse B").Color = Drawing.Color.Red
            ' Refresh reads the results again and keeps the chart as it was drawn.
            f.Charter_Grafico1.BT_Refresh.PerformClick()
            Assert.Equal(Drawing.Color.Red.ToArgb(), Serie(f, "Embalse B").Color.ToArgb())
            Assert.Equal(2, f.Charter_Grafico1.Chart1.Series.Count)
            Assert.False(File.Exists(Path.Combine(Path.GetDirectoryName(Dato("mensual.info")), "TempRefresh.gat")))
        End Using
    End Sub

    ' Job 5: chart menu Guardar/Cargar plantilla: styles by position; a template with fewer series is refused.
    <Fact>
    Public Sub PlantillaAplicaEstilosYRechazaLaDeMenosSeries()
        Dim plant = Path.Combine(_dir, "plant.gat"), corta = Path.Combine(_dir, "corta.gat")
        Using f = Abierto()
            Dim g = f.Charter_Grafico1
            Serie(f, "Embalse A").Color = Drawing.Color.Green
            g.EditarSerie("Embalse B", DataVisualization.Charting.SeriesChartType.Point, 1, Drawing.Color.Blue, DataVisualization.Charting.MarkerStyle.Diamond, 1)
            TestUtil.Dismiss(Sub() g.GuardarPlantillaToolStripMenuItem.PerformClick(), Responde(plant))
            g.BorrarSerie(1)
            TestUtil.Dismiss(Sub() g.GuardarPlantillaToolStripMenuItem.PerformClick(), Responde(corta))
            g.LimpiarGrafico()
            For i = 0 To 1
                f.Charter_Add1.CB_S8.SelectedIndex = i
                f.Charter_Add1.BT_Anyadir.PerformClick()
            Next
            TestUtil.Dismiss(Sub() g.CargarPlantillaToolStripMenuItem.PerformClick(), Responde(corta))
            Assert.Equal(Visor_Graficos_DALVOLOR.My.Resources.PlantIncorr, g.LB_Message.Text)
            Assert.Equal(DataVisualization.Charting.SeriesChartType.Line, Serie(f, "Embalse B").ChartType)
            TestUtil.Dismiss(Sub() g.CargarPlantillaToolStripMenuItem.PerformClick(), Responde(plant))
            Assert.Equal(Drawing.Color.Green.ToArgb(), Serie(f, "Embalse A").Color.ToArgb())
            Dim b = Serie(f, "Embalse B")
            Assert.Equal(DataVisualization.Charting.SeriesChartType.Point, b.ChartType)
            Assert.Equal(DataVisualization.Charting.MarkerStyle.Diamond, b.MarkerStyle)
            Assert.Equal(DataVisualization.Charting.AxisType.Secondary, b.YAxisType)
        End Using
    End Sub

    ' Job 5: a project whose results file is gone loads nothing and leaves the panels disabled.
    <Fact>
    Public Sub ProyectoSinResultadosNoCarga()
        Dim gat = Path.Combine(_dir, "mal.gat")
        File.WriteAllText(gat, "<EGRAF><ARCHIVO>" & Path.Combine(_dir, "no.info") & "</ARCHIVO><SERIES><NUMERO>1</NUMERO></SERIES></EGRAF>")
        Using f As New Visor_Graficos_DALVOLOR.Form1
            f.Show()
            TestUtil.Dismiss(Sub() f.CargarToolStripMenuItem.PerformClick(), Responde(gat))
            Assert.Empty(f.Charter_Grafico1.Chart1.Series)
            Assert.False(f.Charter_Add1.Enabled Or f.GuardarToolStripMenuItem.Enabled)
        End Using
    End Sub

    ' Job 5: Refresh when the results file is gone says so and leaves the panels disabled.
    <Fact>
    Public Sub RefrescarSinResultadosAvisa()
        Dim info = Path.Combine(_dir, "m.info")
        File.Copy(Dato("mensual.info"), info)
        Using f As New Visor_Graficos_DALVOLOR.Form1
            f.Show()
            TestUtil.Dismiss(Sub() f.NuevoToolStripMenuItem.PerformClick(), Responde(info))
            f.Charter_Add1.BT_Anyadir.PerformClick()
            File.Delete(info)
            TestUtil.Dismiss(Sub() f.Charter_Grafico1.BT_Refresh.PerformClick())
            Assert.Equal(Visor_Graficos_DALVOLOR.My.Resources.ProblemRefreshGraf, f.Charter_Grafico1.LB_Message.Text)
            Assert.False(f.Charter_Add1.Enabled)
        End Using
    End Sub

    ' Job 6: the chart menu: copy values, copy and export the image, print, clear.
    <Fact>
    Public Sub MenuDelGraficoCopiaExportaImprimeYLimpia()
        Using f = Abierto()
            Dim g = f.Charter_Grafico1
            g.CopiarAlPortapapelesToolStripMenuItem.PerformClick()
            Dim texto = Clipboard.GetText()
            Assert.StartsWith("Embalse A" & vbTab & vbTab & "Embalse B" & vbCrLf, texto)
            Assert.Contains(vbTab & "1.5" & vbTab, texto.Replace(",", "."))
            g.CopiarImagenEnPortapapelesToolStripMenuItem.PerformClick()
            Dim emf = Clipboard.GetFileDropList()(0)
            Assert.Equal(&H464D4520, BitConverter.ToInt32(File.ReadAllBytes(emf), 40))
            For Each fmt In {Drawing.Imaging.ImageFormat.Jpeg, Drawing.Imaging.ImageFormat.Png, Drawing.Imaging.ImageFormat.Gif, Drawing.Imaging.ImageFormat.Bmp}
                Dim ruta = Path.Combine(_dir, "g." & If(fmt.Equals(Drawing.Imaging.ImageFormat.Jpeg), "jpg", fmt.ToString().ToLower()))
                TestUtil.Dismiss(Sub() g.ExportarImagenToolStripMenuItem.PerformClick(), Responde(ruta))
                Using img = Drawing.Image.FromFile(ruta)
                    Assert.Equal(fmt.Guid, img.RawFormat.Guid)
                End Using
            Next
            ' Printing goes through the print dialog to the machine's printer; where none is
            ' installed, PrintDocument.Print throws InvalidPrinterException. A preview controller
            ' keeps a real printer from printing a page; where there is one, its page (in 1/100 inch)
            ' has ink only inside the margins.
            Dim vista As New Drawing.Printing.PreviewPrintController()
            g.Chart1.Printing.PrintDocument.PrintController = vista
            Dim fallo As Exception = Nothing
            Dim dialogo = TestUtil.Dismiss(Sub() fallo = Record.Exception(Sub() g.ImprimirToolStripMenuItem.PerformClick()), Responde(""))
            Assert.Equal("Print", dialogo)
            Assert.Equal(Drawing.Printing.PrinterSettings.InstalledPrinters.Count = 0, TypeOf fallo Is Drawing.Printing.InvalidPrinterException)
            If fallo Is Nothing Then
                Dim pagina = CType(vista.GetPreviewPageInfo().Single().Image, Drawing.Bitmap)
                Dim m = g.Chart1.Printing.PrintDocument.DefaultPageSettings.Margins
                Dim margenes As New Drawing.Rectangle(m.Left, m.Top, pagina.Width - m.Left - m.Right, pagina.Height - m.Top - m.Bottom)
                Dim tinta = (From x In Enumerable.Range(0, pagina.Width \ 5) From y In Enumerable.Range(0, pagina.Height \ 5)
                             Let c = pagina.GetPixel(x * 5, y * 5) Where c.A > 0 AndAlso c.ToArgb() <> Drawing.Color.White.ToArgb()
                             Select New Drawing.Point(x * 5, y * 5)).ToList()
                Assert.NotEmpty(tinta)
                Assert.All(tinta, Sub(p) Assert.True(margenes.Contains(p), p.ToString()))
            End If
            ' Mono leaves its "Printing" status window open after the failure.
            Application.OpenForms.Cast(Of Form).Where(Function(x) x.Text = "Printing").ToList().ForEach(Sub(x) x.Close())
            g.LimpiarGráficoToolStripMenuItem.PerformClick()
            Assert.Empty(g.Chart1.Series)
            g.CopiarAlPortapapelesToolStripMenuItem.PerformClick()
            Assert.Equal(Visor_Graficos_DALVOLOR.My.Resources.NoSeriesExportar, g.LB_Message.Text)
        End Using
    End Sub

    ' Job 6: the legend menu on a right-clicked legend item: hide/show, copy, edit, delete.
    <Fact>
    Public Sub MenuDeLaLeyendaOcultaCopiaEditaYBorra()
        Using f = Abierto()
            Dim g = f.Charter_Grafico1, c = g.Chart1
            Dim sobreB = Sub()
                             Dim p = Busca(c, DataVisualization.Charting.ChartElementType.LegendItem, "Embalse B")
                             Raton(c, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, p.X, p.Y, 0))
                             g.CMS_Leyenda.Close()
                         End Sub
            sobreB()
            g.OcultarMostrarToolStripMenuItem.PerformClick()
            Assert.False(Serie(f, "Embalse B").Enabled)
            sobreB()
            g.OcultarMostrarToolStripMenuItem.PerformClick()
            Assert.True(Serie(f, "Embalse B").Enabled)
            Assert.Empty(c.Legends(0).CustomItems)
            sobreB()
            g.CopiarToolStripMenuItem.PerformClick()
            Assert.Equal("Embalse B", Clipboard.GetText().Split({vbCrLf}, StringSplitOptions.None)(0).Split(vbTab)(1))
            Assert.Contains(vbTab & "22" & vbCrLf, Clipboard.GetText())
            g.EditarToolStripMenuItem.PerformClick()
            Assert.Equal("TP_Edition", f.TB_Menus.SelectedTab.Name)
            Assert.Equal(1, f.Charter_Edicion1.CB_Series.SelectedIndex)
            g.BorrarToolStripMenuItem.PerformClick()
            Assert.Equal({"Embalse A"}, c.Series.Select(Function(s) s.Name))
            ' An observed series of two points, after one of three, copies its two rows.
            TestUtil.Dismiss(Sub() f.DatosObservadosToolStripMenuItem.PerformClick(), Responde(Dato("obs_dos.info")))
            f.Charter_Observados1.BT_Add.PerformClick()
            Dim o = Busca(c, DataVisualization.Charting.ChartElementType.LegendItem, "Observado A")
            Raton(c, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, o.X, o.Y, 0))
            g.CMS_Leyenda.Close()
            g.CopiarToolStripMenuItem.PerformClick()
            Assert.Equal({"2", "3"}, Clipboard.GetText().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Skip(1).Select(Function(l) l.Split(vbTab)(1)))
        End Using
    End Sub

    ' Job 6: a click selects a series and Del deletes it after asking; the wheel zooms and the
    ' chart menu resets the zoom; a double-click copies the chart into a second window.
    <Fact>
    Public Sub RatonYTeclasSeleccionanBorranAcercanYCopian()
        Using f = Abierto()
            Dim g = f.Charter_Grafico1, c = g.Chart1
            Dim p = Busca(c, DataVisualization.Charting.ChartElementType.DataPoint, "Embalse A")
            Dim clic = New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)
            Raton(c, "OnMouseDown", clic)
            Raton(c, "OnMouseUp", clic)
            Assert.Equal(DataVisualization.Charting.MarkerStyle.Square, Serie(f, "Embalse A").MarkerStyle)
            Dim pregunta = TestUtil.Dismiss(Sub() Raton(c, "OnKeyDown", New KeyEventArgs(Keys.Delete)), Responde(""))
            Assert.Equal(Visor_Graficos_DALVOLOR.My.Resources.BorrarSerie, pregunta)
            Assert.Equal({"Embalse B"}, c.Series.Select(Function(s) s.Name))

            Dim centro = New Drawing.Point(c.Width \ 2, c.Height \ 2)
            Raton(c, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, centro.X, centro.Y, 120))
            Assert.True(c.ChartAreas(0).AxisY.ScaleView.IsZoomed)
            g.RestablecerZoomToolStripMenuItem.PerformClick()
            Assert.False(c.ChartAreas(0).AxisY.ScaleView.IsZoomed)

            Raton(c, "OnDoubleClick", EventArgs.Empty)
            Dim copia = Application.OpenForms.Cast(Of Form).Single(Function(x) x.Text = "Second_eGraf 1")
            Dim otro = CType(copia.Controls(0), Visor_Graficos_DALVOLOR.Charter_Grafico)
            Assert.Equal({20.0, 21.0, 22.0}, otro.Chart1.Series("Embalse B").Points.Select(Function(q) q.YValues(0)))
            ' The copy's template names the results file, as the first window's does.
            Dim plant = Path.Combine(_dir, "copia.gat")
            TestUtil.Dismiss(Sub() otro.GuardarPlantillaToolStripMenuItem.PerformClick(), Responde(plant))
            Assert.Contains("<ARCHIVO>" & g.Arch1 & "</ARCHIVO>", File.ReadAllText(plant))
            copia.Close()
        End Using
    End Sub

End Class
