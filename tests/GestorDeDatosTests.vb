Imports GestorDeDatos

Public Class GestorDeDatosTests

    ' Full paths as this system gives them; the tests run in the output folder, not the data's.
    Private Shared Function Ruta(nombre As String) As String
        ' Resolves a file in data/003, three folders above the test output folder. GetFullPath
        ' folds the "../" steps, so the reader is handed an absolute path with no relative parts.
        Return IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../data/003", nombre))
    End Function

    ' A copy of an example file with one text replaced (in the output folder, overwritten each time).
    Private Shared Function Variante(nombre As String, de As String, a As String) As String
        ' Every variant goes to the same file, variante.info, in the output folder. Each call
        ' therefore overwrites the previous one, and a test must finish reading it before asking
        ' for another.
        Dim f = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "variante.info")
        ' String.Replace changes every occurrence of de, not only the first. For example, "-2<"
        ' becomes "4<" wherever that text appears in the file.
        IO.File.WriteAllText(f, IO.File.ReadAllText(Ruta(nombre)).Replace(de, a))
        Return f
    End Function

    ' Reads a file (cod 0 simulated, 1 observed) in the given UI language; returns the dialog texts.
    Private Shared Function Leer(l As ControlDatosLib, ruta As String, Optional cod As Integer = 0, Optional cultura As String = "es", Optional onDialog As Action(Of Form) = Nothing) As String
        ' The UI culture is set on the current thread before the read starts. Dismiss runs the
        ' read on this same thread, so the dialog texts it collects come out in this language.
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo(cultura)
        ' Assigning the path to RutaArchivResult(cod) is what starts the read. Dismiss closes each
        ' dialog the read raises and returns their texts, or hands the dialog to onDialog when one
        ' is given.
        Return Dismiss(Sub() l.RutaArchivResult(cod) = ruta, onDialog)
    End Function

    <Fact>
    Public Sub LeeSimuladoYObservado()
        Dim l As New ControlDatosLib
        ' An empty result means the read raised no dialog at all.
        Assert.Equal("", Leer(l, Ruta("mensual.info")))
        Assert.True(l.LecturaCorrecta)
        Assert.Equal(-2, l.CodFecha)
        Assert.Equal("Prueba mensual", l.DameTituloVentana)
        Assert.Equal("Embalse B", l.DameContenidoDespleg.Rows(1)(0))
        Assert.Equal({"1.5", "2.5", "3.5"}, l.DameSerie(0))
        Assert.Equal(#10/1/2000#, l.DameLeyendaX(0)(0))
        ' The observed file is read into the same object after the simulated one. The simulated
        ' results can still be asked for afterwards.
        Assert.Equal("", Leer(l, Ruta("obs_mensual.info"), 1))
        Assert.True(l.LecturaCorrecta)
        Assert.Equal({"20", "21", "22"}, l.DameSerie(1))
        ' Series 2 has its own x legend, starting in November 2000, one month after the simulated
        ' legend.
        Assert.Equal({"2.4", "3.3"}, l.DameSerie(2))
        Assert.Equal(#11/1/2000#, l.DameLeyendaX(2)(0))
    End Sub

    <Fact>
    Public Sub SinSeriesNoLeeYAvisa()
        Dim l As New ControlDatosLib
        ' A count of zero and a missing tag give two different messages. The second message is
        ' checked in en-GB, so it comes back in English.
        Assert.Equal("No hay ninguna serie que representar.", Leer(l, Variante("mensual.info", "<NUMEROSERIES>2", "<NUMEROSERIES>0")))
        Assert.False(l.LecturaCorrecta)
        Assert.Equal("The required tag NUMEROSERIES is missing.", Leer(l, Variante("mensual.info", "NUMEROSERIES", "N"), 0, "en-GB"))
    End Sub

    <Fact>
    Public Sub CodigoPositivoPideFormatoFecha()
        Dim l As New ControlDatosLib, item = ""
        ' Changing "-2<" to "4<" gives the file a positive date code, so the read opens a dialog
        ' asking for the date format. The handler picks index 2, keeps its text and presses
        ' BT_accept.
        Leer(l, Variante("mensual.info", "-2<", "4<"), 0, "es", Sub(d)
                                                                 Dim c = CType(d.Controls("ComboBox1"), ComboBox)
                                                                 c.SelectedIndex = 2
                                                                 item = c.Text
                                                                 CType(d.Controls("BT_accept"), Button).PerformClick()
                                                             End Sub)
        Assert.Equal("Mes, año", item)
        Assert.True(l.LecturaCorrecta)
        ' Choosing "Mes, año" yields CodFecha -2, the same code the unchanged file has. Its x
        ' legend then runs October, November, December 2000, so entry 2 is December.
        Assert.Equal(-2, l.CodFecha)
        Assert.Equal(#12/1/2000#, l.DameLeyendaX(0)(2))
    End Sub

    <Fact>
    Public Sub DosNivelesConArchivoDeValores()
        Dim l As New ControlDatosLib
        Assert.Equal("", Leer(l, Ruta("dosniveles.info")))
        Assert.Equal({"Elemento", "Resultado"}, l.DameEtiquetasDespleg)
        Assert.Equal("Deficit", l.DameContenidoDespleg.Rows(1)(1))
        ' DameContenidoCodigos holds numbers, not text: row 2, column 1 compares equal to the
        ' Integer 322.
        Assert.Equal(322, l.DameContenidoCodigos.Rows(2)(1))
        Assert.Equal({"100", "80.5"}, l.DameSerie(2))
        Assert.Equal(#1/1/2002#, l.DameLeyendaX(0)(1))
    End Sub

    <Fact>
    Public Sub ObservadoConOtroCodigoDeFecha()
        Dim l As New ControlDatosLib
        Leer(l, Ruta("mensual.info"))
        ' The observed variant carries -1 while the simulated file read just before carries -2.
        ' That mismatch is refused with the dialog text shown here.
        Assert.Equal("El formato de fecha de los datos observados no coincide con el de los simulados.", Leer(l, Variante("obs_mensual.info", "-2", "-1"), 1))
        Assert.False(l.LecturaCorrecta)
        ' The failed observed read leaves TipoSerie as the earlier simulated read set it.
        Assert.Equal(ControlDatosLib.TipoSeries.SerieMensual, l.TipoSerie)
    End Sub

    <Fact>
    Public Sub ObservadoTrasUnoFallido()
        Dim l As New ControlDatosLib
        Leer(l, Ruta("mensual.info"))
        ' An observed file with a bad value fails. The next valid observed file then reads
        ' normally, so an earlier failure does not block later reads.
        Assert.StartsWith("Valor no válido en las series: x", Leer(l, Variante("obs_mensual.info", "3.3", "x"), 1))
        Leer(l, Ruta("obs_mensual.info"), 1)
        Assert.True(l.LecturaCorrecta)
        Assert.Equal({"2.4", "3.3"}, l.DameSerie(2))
    End Sub

    <Fact>
    Public Sub CodigoCeroSinColumnasX()
        ' This file is taken from the viewer's data folder, not data/003.
        Dim l As New ControlDatosLib, f = TestUtil.Dato("ordenada.info")
        Assert.Equal("", Leer(l, f))
        Assert.True(l.LecturaCorrecta)
        Assert.Equal({"1.5", "2.5"}, l.DameSerie(0))
        ' With date code 0 the x legend holds numbers instead of dates; entry 1 is 2.0.
        Assert.Equal(2.0, l.DameLeyendaX(0)(1))
        ' The same file read again as observed data also succeeds.
        Assert.Equal("", Leer(l, f, 1))
        Assert.True(l.LecturaCorrecta)
        Assert.Equal({"20", "21"}, l.DameSerie(3))
    End Sub

    <Fact>
    Public Sub ObservadoConFechasDeAniiniYColumnasMesAnio()
        Dim l As New ControlDatosLib
        Leer(l, Ruta("mensual.info"))
        ' The date code becomes -12, and explicit start and end years and months are added. The
        ' observed dates therefore run from November 2000, and point 1 of the observed legend is
        ' December 2000.
        Assert.Equal("", Leer(l, Variante("obs_mensual.info", "<CONFIGTABLA>-2</CONFIGTABLA>", "<CONFIGTABLA>-12</CONFIGTABLA><ANIINI>2000</ANIINI><MESINI>11</MESINI><ANIFIN>2000</ANIFIN><MESFIN>12</MESFIN>"), 1))
        Assert.True(l.LecturaCorrecta)
        Assert.Equal({"2.4", "3.3"}, l.DameSerie(2))
        Assert.Equal(#12/1/2000#, l.DameLeyendaX(2)(1))
    End Sub

End Class
