' 002 (eGraf): Form1 as My.MyApplication starts it, with its panels joined in Form1_Load.
Public Class VisorTests

    <Fact>
    Public Sub SinArchivoArrancaConPanelesDeshabilitados()
        Using f As New Visor_Graficos_DALVOLOR.Form1
            f.Show()
            Assert.True(f.Visible)
            Assert.False(f.Charter_Add1.Enabled Or f.Charter_Observados1.Enabled Or f.Charter_Edicion1.Enabled Or f.Charter_Analisis1.Enabled Or f.Charter_Disenyo1.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub NuevoCargaElArchivoYAnyadirDibujaLaSerieElegida()
        Using f As New Visor_Graficos_DALVOLOR.Form1
            f.Show()
            ' Answers Archivo > Nuevo's open dialog with the results file.
            TestUtil.Dismiss(Sub() f.NuevoToolStripMenuItem.PerformClick(), Responde(Dato("mensual.info")))
            Assert.True(f.Charter_Add1.Enabled)
            f.Charter_Add1.CB_S8.SelectedIndex = 1
            f.Charter_Add1.BT_Anyadir.PerformClick()
            Dim serie = f.Charter_Grafico1.Chart1.Series.Single()
            Assert.Equal("Embalse B", serie.Name)
            Assert.Equal({20.0, 21.0, 22.0}, serie.Points.Select(Function(p) p.YValues(0)))
            ' No series left, so closing asks nothing.
            f.Charter_Grafico1.LimpiarGrafico()
        End Using
    End Sub

End Class
