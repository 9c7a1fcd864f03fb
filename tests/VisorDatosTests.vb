' 002 (eGraf) jobs run through Form1 and its panels: observed data, editing a series, analysis and
' the summary table, SIMRISK results.

Public Class VisorDatosTests

    Private Shared Function Dato(nombre As String) As String
        Return Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../data/visor", nombre))
    End Function

    ''' <summary>Runs action answering its file dialog with ruta; closes the message boxes and returns their texts.</summary>
    Private Shared Function Abrir(action As Action, ruta As String) As String
        Return TestUtil.Dismiss(action, Sub(d)
                                            If d.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic) IsNot Nothing Then d.Close() : Return
                                            d.ActiveControl.Text = ruta
                                            CType(d.AcceptButton, Button).PerformClick()
                                        End Sub)
    End Function

    Private Shared Function Res(clave As String) As String
        Return Visor_Graficos_DALVOLOR.My.Resources.Resources.ResourceManager.GetString(clave)
    End Function

    Private Shared Function Valores(s As DataVisualization.Charting.Series) As Double()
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
            Assert.True(o.LL_Observados.Visible)
            Abrir(Sub() f.DatosObservadosToolStripMenuItem.PerformClick(), Dato("obs_tres.info"))
            Assert.False(o.LL_Observados.Visible)
            o.CB_S8.SelectedIndex = 0
            o.BT_Add.PerformClick()
            Dim s = f.Charter_Grafico1.Chart1.Series.Single()
            Assert.Equal(("Obs A", DataVisualization.Charting.SeriesChartType.Point), (s.Name, s.ChartType))
            Assert.Equal({1.0, 2, 3}, Valores(s))
            ' Sustituir clears the chart first; "Obs B" names two series, and the message says how many.
            Dim mensajes As New List(Of String)
            AddHandler f.Charter_Grafico1.LB_Message.TextChanged, Sub() mensajes.Add(f.Charter_Grafico1.LB_Message.Text)
            o.CB_S8.SelectedIndex = 1
            o.BT_Sustituir.PerformClick()
            s = f.Charter_Grafico1.Chart1.Series.Single()
            Assert.Equal("Obs B", s.Name)
            Assert.Equal({5.0, 6, 7}, Valores(s))
            Assert.Contains(String.Format(Res("msgSeriesConMismoNombre"), 2), mensajes)
            ' A new results file drops the observed one; loading it again refills the bound combos.
            Abrir(Sub() f.NuevoToolStripMenuItem.PerformClick(), Dato("mensual.info"))
            Abrir(Sub() f.DatosObservadosToolStripMenuItem.PerformClick(), Dato("obs_tres.info"))
            Assert.Equal(2, o.CB_S8.Items.Count)
            f.Charter_Grafico1.LimpiarGrafico()
        End Using
    End Sub

End Class
