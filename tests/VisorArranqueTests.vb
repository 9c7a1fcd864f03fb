' 002 (eGraf) started as a user starts it: its command line, the Idioma, Ver and Ayuda menus.
Public Class VisorArranqueTests

    ''' <summary>
    ''' The trailing separator lets callers append a file name or subfolder directly, as in Datos
    ''' &amp; "simges.info" or Datos &amp; "no/".
    ''' </summary>
    Private Shared ReadOnly Datos As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../data/visor/dalvolor")) & Path.DirectorySeparatorChar
    ''' <summary>
    ''' This is the settings instance Form1 itself uses in this process, so changes made through its
    ''' menus can be read and undone here.
    ''' </summary>
    Private Shared ReadOnly Ajustes As Visor_Graficos_DALVOLOR.My.MySettings = Visor_Graficos_DALVOLOR.My.MySettings.Default

    ''' <summary>
    ''' The elemento text goes into the XML as given. Callers pass a CodElem tag, a NombreElemento
    ''' tag or an empty string. dir replaces Datos only when it is not Nothing.
    ''' </summary>
    Private Shared Function Comandos(modelo As String, tipo As Integer, elemento As String, Optional dir As String = Nothing) As String
        Return $"<eGraf><Comandos>True</Comandos><Modelo>{modelo}</Modelo><Directorio>{If(dir, Datos)}</Directorio><Tipo>{tipo}</Tipo>{elemento}<Escenario>0</Escenario></eGraf>"
    End Function

    ''' <summary>Runs a test that may change the stored language (the test host's own settings
    ''' file), and puts back the language and the UI culture it found.</summary>
    Private Shared Sub ConIdioma(test As Action)
        ' The stored language and the thread's UI culture are both captured before the test can
        ' change either one.
        Dim idioma = Ajustes.Idioma, cultura = Threading.Thread.CurrentThread.CurrentUICulture
        Try
            test()
        Finally
            ' Writing the old value back and saving it restores the settings file, so a later
            ' Reload in another test sees the original language.
            Ajustes.Idioma = idioma
            Ajustes.Save()
            Threading.Thread.CurrentThread.CurrentUICulture = cultura
        End Try
    End Sub

    ''' <summary>The next start as My.MyApplication makes it: the stored settings read again, then
    ''' OnInitialize sets the UI language from them before Form1 is built.</summary>
    Private Shared Function SiguienteArranque() As Visor_Graficos_DALVOLOR.Form1
        ' Reload drops the in-memory values and reads back what the menu click saved.
        Ajustes.Reload()
        Dim app As New Visor_Graficos_DALVOLOR.My.MyApplication
        ' OnInitialize is not public, so it is called by reflection. It gets an empty command-line
        ' collection, and it sets the UI culture before Arranca builds Form1.
        app.GetType().GetMethod("OnInitialize", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(app, {New ObjectModel.ReadOnlyCollection(Of String)({})})
        Return Arranca("")
    End Function

    <Fact>
    Public Sub IdiomaGuardaLaEleccionYElSiguienteArranqueSaleEnEseIdioma()
        ConIdioma(Sub()
                      Using f = Arranca("")
                          ' Choosing English only shows the ReiniciarIdioma message; the open form
                          ' keeps its language. The change appears on the next start, below.
                          Assert.Equal(Visor_Graficos_DALVOLOR.My.Resources.ReiniciarIdioma, TestUtil.Dismiss(Sub() f.InglésToolStripMenuItem.PerformClick()))
                      End Using
                      Using f = SiguienteArranque()
                          ' After the next start the menus come up in English.
                          Assert.Equal("File", f.ArchivoToolStripMenuItem.Text)
                          TestUtil.Dismiss(Sub() f.EspañolToolStripMenuItem.PerformClick())
                      End Using
                      Using f = SiguienteArranque()
                          ' Switching back to Spanish and starting again shows the Spanish menu
                          ' text.
                          Assert.Equal("Archivo", f.ArchivoToolStripMenuItem.Text)
                      End Using
                  End Sub)
    End Sub

    ''' <summary>
    ''' The columns are: model, Tipo, CodElem, the expected number of series and the first Y value
    ''' of the last series. SIMRISK is the only row expecting three series.
    ''' </summary>
    <Theory>
    <InlineData("SIMGES", 12, 2, 1, 4.0)>
    <InlineData("GESCAL", 12, 2, 1, 11.0)>
    <InlineData("OPTIGES", 30, 5, 1, 24.0)>
    <InlineData("SIMRISK", 12, 1, 3, 3.0)>
    <InlineData("EVALHID", 25, 8, 1, 4.0)>
    Public Sub ComandosAnyadenLaSerieDelElementoConElPanelPlegado(modelo As String, tipo As Integer, cod As Integer, series As Integer, primerValor As Double)
        ConIdioma(Sub()
                      ' Storing "es" first is what lets the later check prove the command start
                      ' did not change the language.
                      Ajustes.Idioma = "es"
                      Ajustes.Save()
                      Using f = Arranca(Comandos(modelo, tipo, $"<CodElem>{cod}</CodElem>"))
                          Dim s = f.Charter_Grafico1.Chart1.Series
                          Assert.Equal(series, s.Count)
                          Assert.Equal(primerValor, s.Last().Points(0).YValues(0))
                          Assert.True(f.SplitContainer1.Panel1Collapsed)
                          Assert.False(f.MenuStrip1.Visible)
                          ' The model name also appears in the caption of the simulated-data tab.
                          Assert.Contains(modelo, f.TP_DatosSimul.Text)
                          ' GESCAL shows the same element of the SIMGES results as observed data.
                          Assert.Equal(If(modelo = "GESCAL", "Embalse B", ""), f.Charter_Observados1.CB_S7.Text)
                      End Using
                      ' A command file with no <Idioma> leaves the stored language as it was.
                      Ajustes.Reload()
                      Assert.Equal("es", Ajustes.Idioma)
                  End Sub)
    End Sub

    ''' <summary>No lookup row names EVALHID's element types, so a name alone chooses nothing; the
    ''' start still runs to its end.</summary>
    <Fact>
    Public Sub EvalhidSinCodigoTerminaDeArrancarSinSerie()
        ' Given only a name and no CodElem, the start still collapses the side panel but adds no
        ' series.
        Using f = Arranca(Comandos("EVALHID", 25, "<NombreElemento>Cuenca Baja</NombreElemento>"))
            Assert.True(f.SplitContainer1.Panel1Collapsed)
            Assert.Empty(f.Charter_Grafico1.Chart1.Series)
        End Using
    End Sub

    <Fact>
    Public Sub ComandosSinElArchivoDelModeloAvisanYCierran()
        Dim f As Visor_Graficos_DALVOLOR.Form1 = Nothing
        ' f is assigned inside the lambda so the form can still be checked after Dismiss returns.
        ' The warning is the only dialog text collected.
        Dim aviso = TestUtil.Dismiss(Sub() f = Arranca(Comandos("SIMGES", 12, "", Datos & "no/")))
        ' The expected message names simges.info inside the missing folder.
        Assert.Equal(String.Format(Visor_Graficos_DALVOLOR.My.Resources.ArchivoNoExiste, Datos & "no/simges.info"), aviso)
        Assert.True(f.IsDisposed)
        ' Mono leaves a form closed during Load in OpenForms; the chart's double-click copy looks
        ' at OpenForms(0), so later tests need it gone.
        GetType(FormCollection).GetMethod("Remove", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Application.OpenForms, {f})
    End Sub

    <Fact>
    Public Sub ArchivoDeResultadosSinMenuNiAvisoYProyectoGuardadoEnElSiguienteArranque()
        ' GetTempFileName creates an empty file, which is then used as the saved project.
        Dim gat = Path.GetTempFileName()
        ' The path is quoted because it is the whole command line.
        Using f = Arranca("""" & Datos & "simges.info""")
            Assert.False(f.MenuStrip1.Visible)
            f.Charter_Add1.BT_Anyadir.PerformClick()
            ' GuardaTemp writes the current chart as a project to gat. Closing the form afterwards
            ' must raise no dialog.
            f.Charter_Grafico1.GuardaTemp(gat)
            Assert.Equal("", TestUtil.Dismiss(Sub() f.Close()))
        End Using
        Using f = Arranca(gat)
            ' Started with the project file, the viewer rebuilds the single saved series with its
            ' values 1, 2, 3, and the add panel is enabled.
            Assert.Equal({1.0, 2.0, 3.0}, f.Charter_Grafico1.Chart1.Series.Single().Points.Select(Function(p) p.YValues(0)))
            Assert.True(f.Charter_Add1.Enabled)
            f.Charter_Grafico1.LimpiarGrafico()
        End Using
        File.Delete(gat)
        ' A file with no x columns (code 0) has no grouping titles for the analysis panel.
        Using f = Arranca(Dato("ordenada.info"))
            f.Charter_Add1.BT_Anyadir.PerformClick()
            Assert.Equal({1.5, 2.5}, f.Charter_Grafico1.Chart1.Series.Single().Points.Select(Function(p) p.YValues(0)))
            f.Charter_Grafico1.LimpiarGrafico()
        End Using
    End Sub

    <Fact>
    Public Sub ArchivoYArchivo2CarganResultadosYObservados()
        ' ARCHIVO loads the results and ARCHIVO2 the observed data. Each panel's element combo
        ' then shows a different first element, and the menu bar stays hidden.
        Using f = Arranca($"<eGraf><ARCHIVO>{Datos}gescal.info</ARCHIVO><ARCHIVO2>{Datos}simges.info</ARCHIVO2></eGraf>")
            Assert.Equal(Datos & "simges.info", f.Charter_Grafico1.Arch2)
            Assert.Equal("Embalse B", f.Charter_Add1.CB_S7.Text)
            Assert.Equal("Embalse A", f.Charter_Observados1.CB_S7.Text)
            Assert.False(f.MenuStrip1.Visible)
        End Using
    End Sub

    ''' <summary>eGraf.exe run as a process, its settings kept in a folder of its own.</summary>
    <Fact>
    Public Sub LanguageGuardaElIdiomaYCierra()
        ' A random folder stands in as HOME and XDG_DATA_HOME, so the child process writes its
        ' user.config there and not into this host's settings.
        Dim casa = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim psi As New Diagnostics.ProcessStartInfo("mono", $"""{Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "eGraf.exe")}"" ""<Language>en-US</Language>""") With {.UseShellExecute = False}
        psi.EnvironmentVariables("HOME") = casa
        psi.EnvironmentVariables("XDG_DATA_HOME") = casa
        Using p = Diagnostics.Process.Start(psi)
            ' The process is given up to 60 seconds to exit by itself. It is killed if it is still
            ' running, so the test never leaves it behind.
            Dim cerrado = p.WaitForExit(60000)
            If Not cerrado Then p.Kill()
            Assert.True(cerrado)
        End Using
        ' Exactly one user.config must exist under the folder, and it must hold en-GB, although
        ' en-US was passed.
        Assert.Contains("<value>en-GB</value>", File.ReadAllText(Directory.GetFiles(casa, "user.config", SearchOption.AllDirectories).Single()))
        Directory.Delete(casa, True)
    End Sub

    <Fact>
    Public Sub VerMuestraYOcultaCadaPestanyaYElPanelLateral()
        Using f = Arranca("")
            ' This snapshot of the tab pages, in their order, is compared after each pair of
            ' clicks. A tab must come back in the same position, not merely come back.
            Dim todas = f.TB_Menus.TabPages.Cast(Of TabPage).ToList()
            For Each v In {(f.DatosSimuladosToolStripMenuItem, f.TP_DatosSimul), (f.DatosObservadosToolStripMenuItem1, f.TP_Observados), (f.EdiciónToolStripMenuItem, f.TP_Edition),
                           (f.AnálisisToolStripMenuItem, f.TP_Analisis), (f.OpcionesDelGráficoToolStripMenuItem, f.TP_Opciones)}
                v.Item1.PerformClick()
                Assert.DoesNotContain(v.Item2, f.TB_Menus.TabPages.Cast(Of TabPage))
                v.Item1.PerformClick()
                Assert.Equal(todas, f.TB_Menus.TabPages.Cast(Of TabPage))
            Next
            ' Hiding the side panel from the menu, then toggling it twice with BT_MostrOcult,
            ' checks that the button keeps the menu item's check mark in step with the panel.
            f.MenúLateralToolStripMenuItem.PerformClick()
            Assert.True(f.SplitContainer1.Panel1Collapsed)
            f.BT_MostrOcult.PerformClick()
            Assert.False(f.SplitContainer1.Panel1Collapsed)
            Assert.True(f.MenúLateralToolStripMenuItem.Checked)
            f.BT_MostrOcult.PerformClick()
            Assert.True(f.SplitContainer1.Panel1Collapsed)
            Assert.False(f.MenúLateralToolStripMenuItem.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub AyudaAvisaSinManualYAcercaDeMuestraLaVersion()
        Using f = Arranca("")
            ' With no manual available, Manual only shows the NoManual message.
            Assert.Equal(Visor_Graficos_DALVOLOR.My.Resources.NoManual, TestUtil.Dismiss(Sub() f.ManualToolStripMenuItem.PerformClick()))
            Dim version = ""
            ' The handler reads the About form's version label and closes the form itself, because
            ' a handler given to Dismiss has to close the dialog.
            TestUtil.Dismiss(Sub() f.AcercaDeEGrafToolStripMenuItem.PerformClick(),
                             Sub(d)
                                 version = CType(d, Visor_Graficos_DALVOLOR.Form_Ayuda).LB_Version.Text
                                 d.Close()
                             End Sub)
            Assert.Contains(GetType(Visor_Graficos_DALVOLOR.Form1).Assembly.GetName().Version.ToString(), version)
        End Using
    End Sub

End Class
