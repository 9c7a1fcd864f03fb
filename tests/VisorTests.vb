Public Class VisorTests

    Private Shared Function Dato(nombre As String, <System.Runtime.CompilerServices.CallerFilePath> Optional fuente As String = "") As String
        Return Path.Combine(Path.GetDirectoryName(fuente), "data", "visor", nombre)
    End Function

    ''' <summary>Answers the next modal file dialog: types the path as its file name and accepts.</summary>
    Private Shared Sub ResponderArchivo(ruta As String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim d = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal)
                               If d Is Nothing Then Return
                               t.Dispose()
                               d.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = ruta
                               CType(d.AcceptButton, Button).PerformClick()
                           End Sub
        t.Start()
    End Sub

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
            ResponderArchivo(Dato("mensual.info"))
            f.NuevoToolStripMenuItem.PerformClick()
            Assert.True(f.Charter_Add1.Enabled)
            f.Charter_Add1.CB_S8.SelectedIndex = 1
            f.Charter_Add1.BT_Anyadir.PerformClick()
            Dim serie = f.Charter_Grafico1.Chart1.Series.Single()
            Assert.Equal("Embalse B", serie.Name)
            Assert.Equal({20.0, 21.0, 22.0}, serie.Points.Select(Function(p) p.YValues(0)))
            f.Charter_Grafico1.LimpiarGrafico()
        End Using
    End Sub

End Class
