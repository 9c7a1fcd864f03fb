' 001 (AquivalWin): the view model's commands under Mono. Paths come through Acuifero.RutaGuardar;
' the one file dialog (open) is answered through TestUtil.Dismiss.
Public Class AquivalTests
    Implements IDisposable

    ''' <summary>
    ''' Expected messages are built from the same resource set in the view model's assembly, so the
    ''' tests compare against whatever text the current culture gives rather than fixed strings.
    ''' </summary>
    Private ReadOnly _rm As New Resources.ResourceManager("AquivalWin.Resources", GetType(AquivalWin.ViewModels.MainWindowViewModel).Assembly)
    ''' <summary>
    ''' Each test instance gets its own folder, named with a GUID in "N" form (32 hex digits, no
    ''' dashes). Only Modelo creates it.
    ''' </summary>
    Friend ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "aquival " & Guid.NewGuid().ToString("N"))

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The folder is deleted only if it exists, because tests that never call Modelo never
        ' create it.
        If Directory.Exists(_dir) Then Directory.Delete(_dir, True)
    End Sub

    Friend Function Msg(clave As String, ParamArray args() As Object) As String
        ' A key missing from the resources makes GetString return Nothing, and String.Format then
        ' throws.
        Return String.Format(_rm.GetString(clave), args)
    End Function

    Private Shared Sub Llenar(m As AquivalWin.Modelos.InfoMatrix, valor As String)
        For Each t As DataTable In m.Tablas.Values
            For Each r As DataRow In t.Rows
                ' The whole row is replaced at once with Columns.Count copies of the same text, so
                ' every cell of every layer's table holds valor.
                r.ItemArray = Enumerable.Repeat(valor, t.Columns.Count).ToArray()
            Next
        Next
    End Sub

    ' A 2 x 3 x 2 model, right in every section, with its save path in its own folder.
    Friend Function Modelo() As AquivalWin.ViewModels.MainWindowViewModel
        Dim vm As New AquivalWin.ViewModels.MainWindowViewModel()
        Dim a = vm.Acuifero
        a.Filas = 2 : a.Columnas = 3 : a.Capas = 2
        ' The matrices and their tables exist only after the geometry is defined, so this must
        ' come before any cell is set.
        vm.DefinirGeometriaCommand.Execute(Nothing)
        ' Tables are keyed by the layer number as text. Cell (0,0) of layer 2 gets type 2.
        a.MatrizTipoCelda.Tablas("2").Rows(0)(0) = "2"
        ' Storage is typed with a decimal comma; CalculoRechazaModos2y3SinCalculoPrevio expects
        ' the data file to hold it as 0.1.
        Llenar(a.MatrizPermeabilidad, "10") : Llenar(a.MatrizAlmacenamiento, "0,1")
        a.MatrizCondicionContorno.TablaVisualizar.Rows(0)(0) = "1" : a.MatrizDirichlet.TablaVisualizar.Rows(0)(0) = "100"
        vm.NombreAccionElemental = "Pozo" : vm.AnyadirAccionElementalCommand.Execute(Nothing)
        ' Pozo needs a nonzero value here; ValidarCadaSeccion sets it to "0" and expects
        ' msg_MatrizVacia.
        a.AccionElementalList(0).TablaVisualizar.Rows(1)(2) = "5"
        vm.NombreParamControl = "Zona" : vm.AnyadirParamControlCommand.Execute(Nothing)
        a.ParamControllList(0).TablaVisualizar.Rows(1)(1) = "1"
        ' This is the only recharge row; ValidarTodoEscribeElLog clears it to get exactly one
        ' logged error.
        a.SeriesRecarga.Rows.Add("oct-90", "20")
        Directory.CreateDirectory(_dir)
        a.RutaGuardar = Path.Combine(_dir, "m.aqv")
        Return vm
    End Function

    <Fact>
    Public Sub DefinirYActualizarGeometria()
        Dim vm As New AquivalWin.ViewModels.MainWindowViewModel()
        vm.ActualizarGeometriaCommand.Execute(Nothing)
        ' With the default sizes, updating reports that a model must be defined first, and
        ' defining reports an invalid geometry, leaving the tab at 0.
        Assert.Equal(Msg("msg_DebeDefinirModelo"), vm.MensajeValidacion)
        vm.DefinirGeometriaCommand.Execute(Nothing)
        Assert.Equal(Msg("msg_GeometriaNoValida"), vm.MensajeValidacion)
        Assert.Equal(0, vm.TabNumber)

        Dim a = vm.Acuifero
        a.Filas = 2 : a.Columnas = 3 : a.Capas = 1
        vm.DefinirGeometriaCommand.Execute(Nothing)
        Assert.Equal("", vm.MensajeValidacion)
        Assert.Equal(1, vm.TabNumber)
        Assert.True(a.CaracterizacionIsEnabled)
        ' TextoTabla joins cells with tabs and rows with LF; every new cell starts as type 1.
        Assert.Equal("1" & vbTab & "1" & vbTab & "1" & vbLf & "1" & vbTab & "1" & vbTab & "1", AquivalWin.Modelos.InfoMatrix.TextoTabla(a.MatrizTipoCelda.TablaVisualizar))

        a.MatrizTipoCelda.TablaVisualizar.Rows(1)(2) = "2"
        a.Columnas = 4 : a.Capas = 2
        ' Enlarging keeps the edited cell (1,2) = "2", fills the new column with "1" and names the
        ' layers "1" and "2".
        vm.ActualizarGeometriaCommand.Execute(Nothing)
        Assert.Equal("", vm.MensajeValidacion)
        Assert.Equal({"1", "2"}, a.MatrizPermeabilidad.Capas)
        Assert.Equal("2", a.MatrizTipoCelda.TablaVisualizar.Rows(1)(2))
        Assert.Equal("1", a.MatrizTipoCelda.TablaVisualizar.Rows(1)(3))
    End Sub

    <Fact>
    Public Sub AnyadirYBorrarAccionesYParametros()
        Dim vm = Modelo()
        Dim a = vm.Acuifero
        ' An empty name is refused for both lists; neither list grows, and the name of the earlier
        ' addition has been cleared.
        vm.AnyadirAccionElementalCommand.Execute(Nothing)
        Assert.Equal(Msg("msg_NombreValidoAccElem"), vm.MensajeValidacion)
        vm.AnyadirParamControlCommand.Execute(Nothing)
        Assert.Equal(Msg("msg_NombreValidoParamContr"), vm.MensajeValidacion)
        Assert.Equal({"Pozo"}, a.AccionElementalList.Select(Function(m) m.Nombre))
        Assert.Equal("", vm.NombreAccionElemental)
        Assert.Equal(AquivalWin.Modelos.TipoParamControl.NivelMedio, a.ParamControllList.Single().TipoParametro)
        ' The layer-2 table of a new control parameter has as many columns as the model (3).
        Assert.Equal(3, a.ParamControllList(0).Tablas("2").Columns.Count)
        Assert.True(vm.AccElemListVisibility And vm.ParamControlListVisibility)

        vm.BorrarAccionElementalCommand.Execute(a.AccionElementalList(0))
        vm.BorrarParamControlCommand.Execute(a.ParamControllList(0))
        Assert.Empty(a.AccionElementalList)
        Assert.Empty(a.ParamControllList)
        Assert.False(vm.AccElemListVisibility Or vm.ParamControlListVisibility)
    End Sub

    <Fact>
    Public Sub ValidarCadaSeccion()
        Dim vm = Modelo()
        Dim a = vm.Acuifero
        For i As Integer = 1 To 6
            ' Sections 1 to 6 are, in order: cell type, permeability, Dirichlet, elemental
            ' actions, control parameters and recharge series, matching esperados.
            vm.ValidarDatosCommand.Execute(i)
            Assert.Equal(Msg("msg_ValidacionCorrecta"), vm.MensajeValidacion)
        Next

        a.MatrizTipoCelda.TablaVisualizar.Rows(0)(2) = "7"
        a.MatrizPermeabilidad.TablaVisualizar.Rows(1)(0) = ""
        a.MatrizDirichlet.TablaVisualizar.Rows(0)(0) = ""
        a.AccionElementalList(0).TablaVisualizar.Rows(1)(2) = "0"
        a.MatrizTipoCelda.TablaVisualizar.Rows(1)(1) = "0"
        a.SeriesRecarga.Rows(0)(1) = "x"
        ' Message coordinates are layer, row+1, column+1. For example, Rows(0)(2) on the type
        ' matrix gives (1, 1, 3), and the Zona cell at Rows(1)(1) made inactive gives (1, 2, 2).
        Dim esperados = {Msg("msg_ValorNoValido", _rm.GetString("Enum_TipoCelda"), 1, 1, 3),
                         Msg("msg_ValorNoValido", _rm.GetString("Enum_Permeabilidad"), 1, 2, 1),
                         Msg("msg_ValorNoValido", _rm.GetString("Enum_CondicionDirichlet"), 1, 1, 1),
                         Msg("msg_MatrizVacia", "Pozo"),
                         Msg("msg_CeldaInactiva", "Zona", 1, 2, 2),
                         Msg("msg_SerieNoValida", 1)}
        For i As Integer = 1 To 6
            vm.ValidarDatosCommand.Execute(i)
            Assert.Equal(esperados(i - 1), vm.MensajeValidacion)
        Next
    End Sub

    <Fact>
    Public Sub ValidarTodoEscribeElLog()
        Dim vm = Modelo()
        Dim ruta As String = vm.Acuifero.RutaGuardar
        vm.Acuifero.RutaGuardar = ""
        ' With no save path, whole-model validation only asks for the model to be saved.
        vm.ValidarTodoModeloCommand.Execute(Nothing)
        Assert.Equal(Msg("msg_DebeGuardar"), vm.MensajeValidacion)

        vm.Acuifero.RutaGuardar = ruta
        vm.Acuifero.SeriesRecarga.Rows.Clear()
        Try
            vm.ValidarTodoModeloCommand.Execute(Nothing)
        Catch ex As ComponentModel.Win32Exception
            ' Notepad.exe, which shows the log on Windows, is not here.
        End Try
        Dim log As String = Path.Combine(_dir, "validacion.log")
        Assert.Equal(Msg("msg_ValidacionEscrita", log), vm.MensajeValidacion)
        ' The log is written beside the model as validacion.log, one line per error; here it is
        ' the single missing-series message.
        Assert.Equal({Msg("msg_SinSerieRecarga")}, File.ReadAllLines(log))
    End Sub

    Private Shared Function Contenido(a As AquivalWin.Modelos.Acuifero) As String
        ' These are the seven fixed matrices, then every action and control parameter.
        Dim matrices = {a.MatrizTipoCelda, a.MatrizPermeabilidad, a.MatrizAlmacenamiento, a.MatrizCondicionContorno, a.MatrizDirichlet, a.MatrizAgotamiento, a.MatrizRecarga}.Concat(a.AccionElementalList).Concat(a.ParamControllList)
        ' This fingerprint concatenates each matrix's name, type and layer tables (tables joined
        ' by "/", matrices by "|"), then the parameter type, recharge series and sizes. Equal
        ' strings mean the reopened model kept everything.
        Return String.Join("|", matrices.Select(Function(m) m.Nombre & m.Tipo.ToString() & String.Join("/", m.Tablas.Values.Select(AddressOf AquivalWin.Modelos.InfoMatrix.TextoTabla)))) &
               a.ParamControllList(0).TipoParametro.ToString() & AquivalWin.Modelos.InfoMatrix.TextoTabla(a.SeriesRecarga) & a.Filas & a.Columnas & a.Capas
    End Function

    <Fact>
    Public Sub GuardarYAbrir()
        Dim vm = Modelo()
        Dim antes = vm.Acuifero
        Dim ruta As String = antes.RutaGuardar
        vm.GuardarProjectCommand.Execute(Nothing)
        Assert.Equal(Msg("msg_Guardado", ruta), vm.MensajeValidacion)

        ' Answers the open dialog with the saved file.
        TestUtil.Dismiss(Sub() vm.OpenProjectCommand.Execute(Nothing),
                         Sub(f)
                             ' The dialog's focused control takes the path, and the accept button
                             ' confirms it.
                             f.ActiveControl.Text = ruta
                             CType(f.AcceptButton, Button).PerformClick()
                         End Sub)

        Assert.Equal(Msg("msg_Abierto", ruta), vm.MensajeValidacion)
        ' Opening builds a new Acuifero rather than refilling the old one.
        Assert.NotSame(antes, vm.Acuifero)
        Assert.Equal(ruta, vm.Acuifero.RutaGuardar)
        Assert.True(vm.Acuifero.CaracterizacionIsEnabled)
        Assert.Equal(Contenido(antes), Contenido(vm.Acuifero))

        ' Well-formed XML that is no model (a chart project) is reported as a file that cannot be opened.
        Dim otro As String = Path.Combine(_dir, "g.gat")
        File.WriteAllText(otro, "<Grafico><Titulo>g</Titulo></Grafico>")
        Dim mensajes As New List(Of String)
        ' Every value MensajeValidacion has at each change is kept, so the assertion needs the
        ' error among them, not as the final message.
        AddHandler vm.PropertyChanged, Sub(s, e) mensajes.Add(vm.MensajeValidacion)
        TestUtil.Dismiss(Sub() vm.OpenProjectCommand.Execute(Nothing), Responde(otro))
        Assert.Contains(Msg("msg_ErrorAbrir", otro), mensajes)
    End Sub

    <Fact>
    Public Sub AyudaMostradaYOculta()
        Dim vm As New AquivalWin.ViewModels.MainWindowViewModel()
        ' The same help index twice hides the column, another index switches the text, and
        ' changing tab hides it.
        vm.HelpCommand.Execute(2)
        Assert.True(vm.HelpColumnVisibility)
        Assert.Equal(_rm.GetString("Help2"), vm.HelpText)
        vm.HelpCommand.Execute(2)
        Assert.False(vm.HelpColumnVisibility)
        vm.HelpCommand.Execute(3)
        Assert.Equal(_rm.GetString("Help3"), vm.HelpText)
        vm.TabNumber = 1
        Assert.False(vm.HelpColumnVisibility)
    End Sub

    <Fact>
    Public Sub Colorear()
        Dim vm As New AquivalWin.ViewModels.MainWindowViewModel()
        vm.ColorearCommand.Execute(Nothing)
        Assert.Equal(Msg("msg_DebeDefinirModelo"), vm.MensajeValidacion)

        vm = Modelo()
        Dim a = vm.Acuifero
        Dim recibidas As New Dictionary(Of String, Object)
        AddHandler a.MatrizCondicionContorno.Repintar, Sub(o, e) recibidas("contorno") = o
        AddHandler a.AccionElementalList(0).Repintar, Sub(o, e) recibidas("bombeo") = o
        vm.ColorearCommand.Execute(Nothing)
        ' Each Repintar sender is a different matrix's tables: the boundary-condition matrix
        ' receives the cell-type tables, and the action receives the boundary-condition tables.
        Assert.Same(a.MatrizTipoCelda.Tablas, recibidas("contorno"))
        Assert.Same(a.MatrizCondicionContorno.Tablas, recibidas("bombeo"))
    End Sub

    <Fact>
    Public Sub CalculoRechazaModos2y3SinCalculoPrevio()
        Dim vm = Modelo()
        vm.CalculoCommand.Execute(2)
        Assert.Equal(Msg("msg_CalculoMatrices"), vm.MensajeValidacion)
        vm.CalculoCommand.Execute(3)
        Assert.Equal(Msg("msg_CalculoMatricesAutovalores"), vm.MensajeValidacion)
        ' Both refused modes leave Trabajando false, so nothing was started.
        Assert.False(vm.Trabajando)

        ' The data file was written all the same.
        Dim lineas = File.ReadAllLines(Path.Combine(_dir, "av1dat.txt"))
        Assert.Equal({"AQUIVAL", "2", "3", "2"}, lineas(0).Split(CChar(vbTab)))
        ' 9 is as many as the seven fixed matrices plus Pozo and Zona.
        Assert.Equal("MATRICES" & vbTab & "9", lineas(1))
        ' Index 13 = 2 header lines + 2*5 + 1 is a storage row, where "0,1" was entered; it is
        ' written with a point.
        Assert.Equal("0.1" & vbTab & "0.1" & vbTab & "0.1", lineas(2 + 2 * 5 + 1))
        ' The file ends with SERIE and the row count, then the row as entered.
        Assert.Equal({"SERIE" & vbTab & "1", "oct-90" & vbTab & "20"}, lineas.Skip(lineas.Length - 2))
    End Sub

End Class
