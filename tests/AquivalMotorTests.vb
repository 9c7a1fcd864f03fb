' 001 with the programs it starts from its own folder: Calculo runs Aquival210.exe (the engine's
' stand-in) in the model's folder, Resultados starts eGraf.exe on the Aquival.info left there. The
' model and its folder come from AquivalTests.
Public Class AquivalMotorTests
    Implements IDisposable

    Private ReadOnly _t As New AquivalTests()
    Private ReadOnly _cwd As String = Directory.GetCurrentDirectory()

    Public Sub Dispose() Implements IDisposable.Dispose
        ' LanzaAquival moves the whole process into the model's folder.
        Directory.SetCurrentDirectory(_cwd)
        _t.Dispose()
    End Sub

    ' Runs Calculo in a mode and waits until the engine has ended.
    Private Sub Calcular(vm As AquivalWin.ViewModels.MainWindowViewModel, modo As Integer)
        vm.CalculoCommand.Execute(modo)
        Dim fin As Date = Date.Now.AddSeconds(60)
        While (vm.MensajeValidacion <> _t.Msg("msg_CalculoRealizado") OrElse vm.Trabajando) AndAlso Date.Now < fin
            Threading.Thread.Sleep(50)
        End While
        Assert.Equal(_t.Msg("msg_CalculoRealizado"), vm.MensajeValidacion)
    End Sub

    <Fact>
    Public Sub CalculoYResultados()
        Dim vm = _t.Modelo()
        Dim datos As String = Path.Combine(_t._dir, "av1dat.txt"), info As String = Path.Combine(_t._dir, "Aquival.info")
        Calcular(vm, 1)
        Dim l As New GestorDeDatos.ControlDatosLib
        Assert.Equal("", Dismiss(Sub() l.RutaArchivResult(0) = info))
        Assert.True(l.LecturaCorrecta)
        ' Per layer: the storage of its six active cells (0,1 each), the permeability of its boundary cell.
        Assert.Equal({"0.6", "0.6"}, l.DameSerie(0))
        Assert.Equal({"10", "0"}, l.DameSerie(1))

        ' Mode 2 puts the parameters of the run before in front of the data it writes anew.
        Dim antes As String = File.ReadAllText(Path.Combine(_t._dir, "avParam.txt")) & vbNewLine & File.ReadAllText(datos)
        Calcular(vm, 2)
        Assert.Equal(antes, File.ReadAllText(datos))

        ' Under Mono the viewer runs as "mono eGraf.exe <file>": it is found by its command line.
        Dim linea = Function(id As Integer)
                        Try
                            Return File.ReadAllText("/proc/" & id & "/cmdline")
                        Catch ex As IOException
                            Return ""
                        End Try
                    End Function
        Dim previos = Process.GetProcesses().Select(Function(p) p.Id).ToList()
        vm.ResultadosCommand.Execute(Nothing)
        Dim visor As Process = Nothing
        For i As Integer = 1 To 100
            visor = Process.GetProcesses().FirstOrDefault(Function(p) Not previos.Contains(p.Id) AndAlso linea(p.Id).Contains(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "eGraf.exe") & vbNullChar & info))
            If visor IsNot Nothing Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.NotNull(visor)
        visor.Kill()
    End Sub

End Class
