' Backs the main window of the model editor: it holds one Modelos.Acuifero, exposes it and a set
' of always-enabled ICommand objects to the view, and turns the model's MostrarMensaje events into
' the bindable MensajeValidacion text. File commands create, open and save the model, and its save
' path then sets the folder where the calculation files, the validation log and the results file
' are written and read. Calculo validates the model, writes the data file and runs the external
' Aquival210.exe on a background task. _calculoPrevio records the last calculation, so a later
' kind can only follow the ones it needs. Views learn of changes only through explicit
' RaisePropertyChanged calls, so any new state the view reads needs one too.
Imports System.Text
Imports System.IO
Imports System.ComponentModel
Imports AquivalWin.Utilidades
Imports System.Threading.Tasks
Imports System.Diagnostics
Imports System.Windows.Forms
Imports System.Threading
Imports System.Windows.Input

Namespace ViewModels
Public Class MainWindowViewModel
    Inherits Propiedades

    ''' <summary>
    ''' Holds the raw command-line text from Command(). The constructor strips surrounding quotes
    ''' and, if the text names an existing file, opens it as the model.
    ''' </summary>
    Private ReadOnly _commands As String = Command()

    ' Utilizado para saber que calculo se ha realizado por ultima vez
    Private _calculoPrevio As Integer

    ''' <summary>
    ''' FusionarArchivos also writes to this data file, putting the text of the NomArchParam file
    ''' from the same folder in front of it.
    ''' </summary>
    Private Const NomArchDatos As String = "av1dat.txt"
    Private Const NomArchParam As String = "avParam.txt"

    ' Para acuerdate de la ventana de help anterior
    Private _previousHelp As Integer

    ''' <summary>
    ''' Backing field for TabNumber. Set it only through the property, so that switching tabs also
    ''' clears the help and the message.
    ''' </summary>
    Private _tabNumber As Integer


    Public Property Acuifero As Modelos.Acuifero

    Public Property Trabajando As Boolean

    Public Property NombreAccionElemental As String

    Public Property NombreParamControl As String

    Public Property SelectedParamControlTipo As Modelos.TipoParamControl


#Region "Constructor"
    ''' <summary>
    ''' Starts with an empty model, no help shown and no previous calculation (-1), then opens the
    ''' file named on the command line if there is one.
    ''' </summary>
    Public Sub New()
        Acuifero = New Modelos.Acuifero
        AddHandler Acuifero.MostrarMensaje, AddressOf MostrarMensaje

        NombreAccionElemental = String.Empty
        NombreParamControl = String.Empty

        SelectedParamControlTipo = Modelos.TipoParamControl.NivelMedio
        RaisePropertyChanged("SelectedParamControlTipo")

        HelpColumnVisibility = False
        RaisePropertyChanged("HelpColumnVisibility")

        _calculoPrevio = -1

        ' Si se ha cargado un archivo al inicio
        _commands = _commands.Trim(CChar(""""))
        If File.Exists(_commands) Then
            AbrirModeloruta(_commands)
        End If
    End Sub
#End Region

#Region "Tab control"
    Public Property TabNumber As Integer
        Get
            Return Me._tabNumber
        End Get
        Set(value As Integer)
            Me._tabNumber = value

            HelpColumnVisibility = False
            _previousHelp = 0
            MostrarMensaje(String.Empty, New EventArgs)
            RaisePropertyChanged("HelpColumnVisibility")
            RaisePropertyChanged("TabNumber")
        End Set
    End Property
#End Region

#Region "Mensaje de validación"
    Public Property MensajeValidacion As String

    Public Property HelpText As String

    Public Property HelpColumnVisibility As Boolean

    ''' <summary>
    ''' True only when a model exists and its elemental actions list has at least one entry. This
    ''' property has no change notification of its own, so callers raise its name after adding,
    ''' deleting or replacing lists.
    ''' </summary>
    ReadOnly Property AccElemListVisibility As Boolean
        Get
            If Acuifero Is Nothing Then Return False
            If Acuifero.AccionElementalList Is Nothing Then Return False
            Return Acuifero.AccionElementalList.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' Same rule as AccElemListVisibility, applied to the control parameters list.
    ''' </summary>
    ReadOnly Property ParamControlListVisibility As Boolean
        Get
            If Acuifero Is Nothing Then Return False
            If Acuifero.ParamControllList Is Nothing Then Return False
            Return Acuifero.ParamControllList.Count > 0
        End Get
    End Property


    ''' <summary>
    ''' Despliega la selección de archivo para la extensión indicada
    ''' </summary>
    ''' <returns>El nombre del archivo a leer</returns>
    Private Function SolicitarArchivo(ByVal extension As String) As String
        ' Returns the chosen path, or String.Empty when the dialog is cancelled, and callers test
        ' for String.Empty. The filter resource is formatted with the extension in upper case and
        ' as given, e.g. "aqv" gives AQV and aqv.
        Dim ofd As New OpenFileDialog

        ofd.Filter = String.Format(My.Resources.Resources.OFD_Filtro, extension.ToUpper, extension)
        ofd.Title = My.Resources.Resources.OFD_Titulo

        If ofd.ShowDialog() = DialogResult.OK Then
            Return ofd.FileName
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Para guardar archivo, despliega dialogo y retornas el nombre
    ''' </summary>
    Private Function SolicitarArchivoGuardar(ByVal extension As String) As String
        ' Same contract as SolicitarArchivo, using a save dialog: String.Empty means the user
        ' cancelled.
        Dim ofd As New SaveFileDialog

        ofd.Filter = String.Format(My.Resources.Resources.OFD_Filtro, extension.ToUpper, extension)
        ofd.Title = My.Resources.Resources.SFD_Titulo

        If ofd.ShowDialog() = DialogResult.OK Then
            Return ofd.FileName
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Para saber si se puede cerrar la aplicación
    ''' </summary>
    Public Function CloseWindow() As Boolean
        ' Only a model with characterization enabled is treated as worth saving. In every other
        ' case closing goes ahead without asking.
        If Acuifero.CaracterizacionIsEnabled Then

            ' No falls through and allows closing.
            Dim response As DialogResult = MessageBox.Show(My.Resources.Resources.msg_GuardarCambios, My.Resources.Resources.Label_Aquival, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            If response = DialogResult.Yes Then
                GuardarProject(Nothing)
                ' A cancelled save dialog leaves the model without a path, and it stays open.
                Return Not Acuifero.RutaGuardar.Equals(String.Empty)
            ElseIf response = DialogResult.Cancel Then
                Return False
            End If
        End If
        Return True
    End Function

#End Region

#Region "Eventos"
    ''' <summary>
    ''' Handler for the model's MostrarMensaje event and the only way this class sets the message.
    ''' obj goes through CStr, so passing String.Empty clears the message.
    ''' </summary>
    Private Sub MostrarMensaje(obj As Object, e As EventArgs)
        MensajeValidacion = CStr(obj)
        RaisePropertyChanged("MensajeValidacion")
    End Sub
#End Region

#Region "Calculo resultados"
    ''' <summary>
    ''' Junta el archivo de parámetros y el archivo de datos en uno solo.
    ''' </summary>
    Private Sub FusionarArchivos()
        ' Without a save path there is no model folder, so nothing is merged.
        If Acuifero.RutaGuardar.Equals(String.Empty) Then Return
        ' Con los nombres de los archivos de geometría y propiedades hidráulicas
        Dim rutaDatos As String = Path.Combine(Path.GetDirectoryName(Acuifero.RutaGuardar), NomArchDatos)
        Dim rutaParam As String = Path.Combine(Path.GetDirectoryName(Acuifero.RutaGuardar), NomArchParam)

        ' Both files must exist, or the data file stays as it is. The result, written back into
        ' the data file, is the parameters text, a new line, then the old data text.
        If File.Exists(rutaDatos) AndAlso File.Exists(rutaParam) Then
            Dim textoDatos As String = File.ReadAllText(rutaDatos)
            File.WriteAllText(rutaDatos, File.ReadAllText(rutaParam) + vbNewLine + textoDatos)
        End If
    End Sub

    ''' <summary>
    ''' The handler moves to the new model so the old one no longer writes messages. TabNumber is
    ''' set before reading because its setter clears the message. The opened message comes last so
    ''' it stays visible.
    ''' </summary>
    Private Sub AbrirModeloruta(ruta As String)
        RemoveHandler Acuifero.MostrarMensaje, AddressOf MostrarMensaje
        Acuifero = New Modelos.Acuifero
        AddHandler Acuifero.MostrarMensaje, AddressOf MostrarMensaje

        _calculoPrevio = -1

        TabNumber = 0
        ' Lectura de archivo
        Acuifero.AbrirModelo(ruta)
        RaisePropertyChanged("Acuifero")
        MostrarMensaje(String.Format(My.Resources.Resources.msg_Abierto, ruta), EventArgs.Empty)
    End Sub
#End Region

#Region "Acciones"

#Region "01- Comandos de ficheros"

#Region "01.01 Nuevo"
    ''' <summary>
    ''' Like every command here, it is always enabled. The handlers do their own checks and report
    ''' problems through MostrarMensaje.
    ''' </summary>
    Private _NuevoCommand As ICommand = New RelayCommand(Of Object)(AddressOf Nuevo, AddressOf CanNuevoProject)

    Public ReadOnly Property NuevoCommand As ICommand
        Get
            Return _NuevoCommand
        End Get
    End Property

    Private Function CanNuevoProject(ByVal param As Object) As Boolean
        Return True
    End Function

    Private Sub Nuevo(ByVal param As Object)
        MostrarMensaje(String.Empty, EventArgs.Empty)

        ' CloseWindow lets the user save or cancel. On Cancel, or on a cancelled save dialog, the
        ' current model is kept.
        If Not CloseWindow() Then Return

        _calculoPrevio = -1
        TabNumber = 0

        RemoveHandler Acuifero.MostrarMensaje, AddressOf MostrarMensaje
        Acuifero = New Modelos.Acuifero
        AddHandler Acuifero.MostrarMensaje, AddressOf MostrarMensaje

        RaisePropertyChanged("Acuifero")

        RaisePropertyChanged("AccElemListVisibility")
        RaisePropertyChanged("ParamControlListVisibility")
    End Sub
#End Region

#Region "01.02 Abrir proyecto"
    Private _OpenProjectCommand As ICommand = New RelayCommand(Of Object)(AddressOf OpenProject, AddressOf CanOpenProject)

    Public ReadOnly Property OpenProjectCommand As ICommand
        Get
            Return _OpenProjectCommand
        End Get
    End Property

    Private Function CanOpenProject(ByVal param As Object) As Boolean
        Return True
    End Function

    Private Sub OpenProject(ByVal param As Object)
        MostrarMensaje(String.Empty, EventArgs.Empty)

        Dim ruta As String = SolicitarArchivo("aqv")

        ' A cancelled dialog leaves the current model untouched. The lists are replaced by the
        ' opened model, so both visibility flags are raised again.
        If Not ruta.Equals(String.Empty) Then
            AbrirModeloruta(ruta)
            RaisePropertyChanged("AccElemListVisibility")
            RaisePropertyChanged("ParamControlListVisibility")
        End If
    End Sub
#End Region

#Region "01.03 Guardar proyecto"
    Private _GuardarProjectCommand As ICommand = New RelayCommand(Of Object)(AddressOf GuardarProject, AddressOf CanGuardarProject)

    Public ReadOnly Property GuardarProjectCommand As ICommand
        Get
            Return _GuardarProjectCommand
        End Get
    End Property

    Private Function CanGuardarProject(ByVal param As Object) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' A model that already has a path is saved there without asking; only a model never saved
    ''' prompts for one. After a cancelled prompt RutaGuardar stays empty, and CloseWindow and
    ''' Calculo check for that afterwards.
    ''' </summary>
    Private Sub GuardarProject(ByVal param As Object)
        MostrarMensaje(String.Empty, EventArgs.Empty)
        Dim ruta As String = Acuifero.RutaGuardar
        If ruta.Equals(String.Empty) Then
            ruta = SolicitarArchivoGuardar("aqv")
        End If

        If Not ruta.Equals(String.Empty) Then
            Acuifero.GuardarModelo(ruta)
        End If
    End Sub
#End Region

#Region "01.04 Guardar como proyecto"
    Private _GuardarComoProjectCommand As ICommand = New RelayCommand(Of Object)(AddressOf GuardarComoProject, AddressOf CanGuardarProject)

    Public ReadOnly Property GuardarComoProjectCommand As ICommand
        Get
            Return _GuardarComoProjectCommand
        End Get
    End Property

    Private Sub GuardarComoProject(ByVal param As Object)
        MostrarMensaje(String.Empty, EventArgs.Empty)
        Dim ruta As String = SolicitarArchivoGuardar("aqv")

        If Not ruta.Equals(String.Empty) Then
            ' Calculation files live in the model folder. Saving to another folder, or saving for
            ' the first time, therefore forgets the last calculation, while a new name in the same
            ' folder keeps it.
            If Acuifero.RutaGuardar.Equals(String.Empty) OrElse Not Path.GetDirectoryName(Acuifero.RutaGuardar).Equals(Path.GetDirectoryName(ruta)) Then
                _calculoPrevio = -1
            End If
            Acuifero.GuardarModelo(ruta)
        End If
    End Sub
#End Region

#End Region

#Region "02- Calculo"
    Private _CalculoCommand As ICommand = New RelayCommand(Of Object)(AddressOf Calculo, AddressOf CanCalculo)

    Public ReadOnly Property CalculoCommand As ICommand
        Get
            Return _CalculoCommand
        End Get
    End Property

    Private Function CanCalculo(ByVal param As Object) As Boolean
        Return True
    End Function

    Private Sub Calculo(ByVal param As Object)
        ' A calculation that is still running makes further requests return at once.
        If Trabajando Then Return
        MostrarMensaje(String.Empty, EventArgs.Empty)

        ' Solicita un nombre para el archivo
        If (Acuifero.ValidarGeometriaCalculo(False) AndAlso Acuifero.ValidarCaracterizacion(False)) AndAlso Acuifero.ValidarPropHidraulicas(False) _
        AndAlso (param <> 2 OrElse (Acuifero.ValidarCondicionesControno(False) AndAlso Acuifero.ValidarAccionesElementales(False) AndAlso Acuifero.ValidarParametrosControl(False))) _
        AndAlso (Not (param = 3 Or param = 0) OrElse Acuifero.ValidarSimulacion(False)) Then
            ' A model never saved asks for a path first, and if that is cancelled the Else branch
            ' reports it.
            If Acuifero.RutaGuardar.Equals(String.Empty) Then GuardarProject(Nothing)

            If Not Acuifero.RutaGuardar.Equals(String.Empty) Then

                ' Se calcula en consola Aquival
                Acuifero.GuardarArchivoDatos(NomArchDatos)
                ' Order rules: kind 2 needs any earlier calculation, and kind 3 needs one other
                ' than kind 1. Example: after opening, _calculoPrevio is -1, so kind 2 is refused.
                ' Running kind 1 sets it to 1, after which kind 3 is still refused but kind 2 runs
                ' and sets it to 2, and then kind 3 runs.
                If param = 2 And _calculoPrevio = -1 Then
                    MostrarMensaje(My.Resources.Resources.msg_CalculoMatrices, New EventArgs)
                    Return
                ElseIf param = 3 And _calculoPrevio = -1 Then
                    MostrarMensaje(My.Resources.Resources.msg_CalculoMatricesAutovalores, New EventArgs)
                    Return
                ElseIf param = 3 And _calculoPrevio = 1 Then
                    MostrarMensaje(My.Resources.Resources.msg_CalculoAutovalores, New EventArgs)
                    Return
                Else
                    ' Kinds 2 and 3 have the parameters file merged into the freshly written data
                    ' file first.
                    If param = 2 Or param = 3 Then FusionarArchivos()
                End If

                ' Recorded before the task starts, because LanzaAquival passes this value to the
                ' engine.
                _calculoPrevio = CInt(param)

                ' Busy from here, so a second press before the task starts is ignored.
                Trabajando = True
                ' LongRunning asks for a dedicated thread, since LanzaAquival blocks until the
                ' engine process exits.
                Task.Factory.StartNew(AddressOf LanzaAquival,
                                      CancellationToken.None,
                                      TaskCreationOptions.LongRunning,
                                      TaskScheduler.Default)
            Else
                MostrarMensaje(My.Resources.Resources.msg_Cancelado, New EventArgs)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on the task started by Calculo. Every way out clears Trabajando, so Calculo accepts the
    ''' next request.
    ''' </summary>
    Private Sub LanzaAquival()
        MostrarMensaje(My.Resources.Resources.msg_Calculando, New EventArgs)
        Trabajando = True
        RaisePropertyChanged("Trabajando")

        Try
            ' The engine receives only the file name, so the working directory is switched to the
            ' model folder. This setting applies to the whole process, not only to this task.
            Directory.SetCurrentDirectory(Path.GetDirectoryName(Acuifero.RutaGuardar))

            ' The engine is looked for next to the application executable, not in the model
            ' folder.
            Dim aquival As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Aquival210.exe")

            If Not File.Exists(aquival) Then
                MostrarMensaje(My.Resources.Resources.msg_NoAquival210, New EventArgs)
                Trabajando = False
                RaisePropertyChanged("Trabajando")
                Return
            End If

            Using proceso As New Process
                With proceso.StartInfo
                    .FileName = aquival
                    ' The arguments are the calculation kind and the quoted model file name. For
                    ' example, kind 2 on a model saved as caso.aqv gives 2 "caso.aqv".
                    .Arguments = _calculoPrevio & " """ & Path.GetFileName(Acuifero.RutaGuardar) & """"
                    .WindowStyle = ProcessWindowStyle.Hidden
                End With

                proceso.Start()
                ' Blocks this background thread, not the window, until the engine ends. The exit
                ' code is not read, so the done message follows any exit.
                proceso.WaitForExit()
            End Using
            MostrarMensaje(My.Resources.Resources.msg_CalculoRealizado, New EventArgs)
        Catch ex As Exception
            ' A model folder that is gone or an engine that cannot start is reported, and the
            ' model is no longer busy.
            MostrarMensaje(ex.Message, New EventArgs)
        End Try

        Trabajando = False
        RaisePropertyChanged("Trabajando")
    End Sub
#End Region

#Region "03- Verificar y ver resultados"

#Region "03.01 Validar todo el modelo"
    Private _ValidarTodoModeloCommand As ICommand = New RelayCommand(Of Object)(AddressOf ValidarTodo, AddressOf CanValidarTodo)

    Public ReadOnly Property ValidarTodoModeloCommand As ICommand
        Get
            Return _ValidarTodoModeloCommand
        End Get
    End Property

    Private Function CanValidarTodo(ByVal param As Object) As Boolean
        Return True
    End Function

    Private Sub ValidarTodo(ByVal param As Object)
        ' Needs an enabled characterization and then a save path, checked in that order, before
        ' running the full validation and showing its log.
        If Not Acuifero.CaracterizacionIsEnabled Then
            MostrarMensaje(My.Resources.Resources.msg_DebeDefinirModelo, New EventArgs)
            Return
        End If

        If Acuifero.RutaGuardar.Equals(String.Empty) Then
            MostrarMensaje(My.Resources.Resources.msg_DebeGuardar, New EventArgs)
            Return
        End If

        Acuifero.ValidarModelo()

        ' The log is read from the model folder, so the model must have a save path first. The
        ' quotes keep a path with spaces as one argument.
        Process.Start("Notepad.exe", """" & Path.Combine(Path.GetDirectoryName(Acuifero.RutaGuardar), "validacion.log") & """")
    End Sub
#End Region

#Region "03.02 Ver resultados"
    Private _ResultadosCommand As ICommand = New RelayCommand(Of Object)(AddressOf VerResultados, AddressOf CanResultados)

    Public ReadOnly Property ResultadosCommand As ICommand
        Get
            Return _ResultadosCommand
        End Get
    End Property

    Private Function CanResultados(ByVal param As Object) As Boolean
        Return True
    End Function

    Private Sub VerResultados(ByVal param As Object)
        ' Same two checks as ValidarTodo. The eGraf.exe viewer is then looked for next to the
        ' application, and if it is missing that is reported instead of starting anything.
        If Not Acuifero.CaracterizacionIsEnabled Then
            MostrarMensaje(My.Resources.Resources.msg_DebeDefinirModelo, New EventArgs)
            Return
        End If

        If Acuifero.RutaGuardar.Equals(String.Empty) Then
            MostrarMensaje(My.Resources.Resources.msg_DebeGuardar, New EventArgs)
            Return
        End If

        Dim visor As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "eGraf.exe")

        If Not File.Exists(visor) Then
            MostrarMensaje(My.Resources.Resources.msg_NoVisor, New EventArgs)
            Return
        End If

        ' The viewer is given Aquival.info from the model folder, quoted as one argument.
        Process.Start(visor, """" & Path.Combine(Path.GetDirectoryName(Acuifero.RutaGuardar), "Aquival.info") & """")
    End Sub
#End Region

#End Region

#Region "09.09 Colorear"
    Private _ColorearCommand As ICommand = New RelayCommand(Of Object)(AddressOf Colorear, AddressOf CanColorear)

    Public ReadOnly Property ColorearCommand As ICommand
        Get
            Return _ColorearCommand
        End Get
    End Property

    Private Function CanColorear(ByVal param As Object) As Boolean
        Return True
    End Function

    Private Sub Colorear(ByVal param As Object)
        ' Needs an enabled characterization, like the other model-wide actions.
        If Not Acuifero.CaracterizacionIsEnabled Then
            MostrarMensaje(My.Resources.Resources.msg_DebeDefinirModelo, New EventArgs)
            Return
        End If

        Acuifero.ColorearTablas()
    End Sub
#End Region

#End Region

#Region "09.10 Help"
    Private _HelpCommand As ICommand = New RelayCommand(Of Object)(AddressOf Help, AddressOf CanHelp)

    Public ReadOnly Property HelpCommand As ICommand
        Get
            Return _HelpCommand
        End Get
    End Property

    Private Function CanHelp(ByVal param As Object) As Boolean
        Return True
    End Function

    Private Sub Help(ByVal param As Object)
        ' Toggles the help column: pressing the same topic twice hides it, and a different topic
        ' replaces the text. _previousHelp 0 means nothing is shown.
        If param = _previousHelp Then
            HelpColumnVisibility = False
            _previousHelp = 0
        Else
            HelpColumnVisibility = True
            _previousHelp = CInt(param)
            ' The text is the resource named Help followed by the param. For example, param 3
            ' reads Help3 in the current resource culture.
            HelpText = My.Resources.Resources.ResourceManager.GetString("Help" & param, My.Resources.Resources.Culture)
        End If

        RaisePropertyChanged("HelpText")
        RaisePropertyChanged("HelpColumnVisibility")
    End Sub
#End Region

#Region "Ventana Discretización"
#Region "01- Definir geometria"
    Private _DefinirGeometriaCommand As ICommand = New RelayCommand(Of Object)(AddressOf DefinirGeometria, AddressOf CanDefinirGeom)

    Public ReadOnly Property DefinirGeometriaCommand As ICommand
        Get
            Return _DefinirGeometriaCommand
        End Get
    End Property

    Private Function CanDefinirGeom(ByVal param As Object) As Boolean
        Return True
    End Function

    Private Sub DefinirGeometria(ByVal param As Object)
        ' The message is cleared first, so after DefinirMatrices an empty MensajeValidacion means
        ' the model reported nothing. Only then does the view move to tab 1.
        MostrarMensaje(String.Empty, EventArgs.Empty)
        Acuifero.DefinirMatrices()

        If MensajeValidacion.Equals(String.Empty) Then TabNumber = 1
    End Sub
#End Region

#Region "02- Actualizar geometria"
    Private _ActualizarGeometriaCommand As ICommand = New RelayCommand(Of Object)(AddressOf ActualizarGeometria, AddressOf CanActualizarGeom)

    Public ReadOnly Property ActualizarGeometriaCommand As ICommand
        Get
            Return _ActualizarGeometriaCommand
        End Get
    End Property

    Private Function CanActualizarGeom(ByVal param As Object) As Boolean
        Return True
    End Function

    Private Sub ActualizarGeometria(ByVal param As Object)
        ' Same check as DefinirGeometria: tab 1 opens only when ActualizarGeometria left no
        ' message.
        MostrarMensaje(String.Empty, EventArgs.Empty)
        Acuifero.ActualizarGeometria()

        If MensajeValidacion.Equals(String.Empty) Then TabNumber = 1
    End Sub
#End Region

#End Region

#Region "Ventana Resolición"

#Region "09.01 Validar"
    Private _ValidarDatosCommand As ICommand = New RelayCommand(Of Object)(AddressOf ValidarDatos, AddressOf CanValidarDatos)

    Public ReadOnly Property ValidarDatosCommand As ICommand
        Get
            Return _ValidarDatosCommand
        End Get
    End Property

    Private Function CanValidarDatos(ByVal param As Object) As Boolean
        Return True
    End Function

    Private Sub ValidarDatos(ByVal param As Object)
        ' Maps params 1 to 6 to one section validator each. Any other number does nothing.
        Select Case CInt(param)
            Case 1
                Acuifero.ValidarCaracterizacion(False)
            Case 2
                Acuifero.ValidarPropHidraulicas(False)
            Case 3
                Acuifero.ValidarCondicionesControno(False)
            Case 4
                Acuifero.ValidarAccionesElementales(False)
            Case 5
                Acuifero.ValidarParametrosControl(False)
            Case 6
                Acuifero.ValidarSimulacion(False)
            Case Else
                Return
        End Select
    End Sub
#End Region

#Region "Acciones elementales"
#Region "01- Anyadir Acción elemental"
    Private _AnyadirAccionElementalCommand As ICommand = New RelayCommand(Of Object)(AddressOf AnyadirAccElemental, AddressOf CanAnyadirAccElem)

    Public ReadOnly Property AnyadirAccionElementalCommand As ICommand
        Get
            Return _AnyadirAccionElementalCommand
        End Get
    End Property

    Private Function CanAnyadirAccElem(ByVal param As Object) As Boolean
        Return True
    End Function

    Private Sub AnyadirAccElemental(ByVal param As Object)
        ' An empty name is refused with a message. After adding, the name box is cleared and
        ' visibility is refreshed, since the first entry makes the list visible.
        If NombreAccionElemental.Equals(String.Empty) Then
            MostrarMensaje(My.Resources.Resources.msg_NombreValidoAccElem, EventArgs.Empty)
            Return
        End If

        Acuifero.AnyadirAccionElemental(NombreAccionElemental)

        NombreAccionElemental = String.Empty
        RaisePropertyChanged("NombreAccionElemental")

        RaisePropertyChanged("AccElemListVisibility")
    End Sub
#End Region

#Region "09.03 Borrar accion elemental"
    Private _BorrarAccionElementalCommand As ICommand = New RelayCommand(Of Object)(AddressOf BorrarAccElemental, AddressOf CanBorrarAccElem)

    Public ReadOnly Property BorrarAccionElementalCommand As ICommand
        Get
            Return _BorrarAccionElementalCommand
        End Get
    End Property

    Private Function CanBorrarAccElem(ByVal param As Object) As Boolean
        Return True
    End Function

    Private Sub BorrarAccElemental(ByVal param As Object)
        ' param is the selected grid row. Anything other than a Modelos.InfoMatrix, including
        ' Nothing, is ignored, but visibility is refreshed anyway because deleting the last entry
        ' hides the list.
        Dim row As Modelos.InfoMatrix = TryCast(param, Modelos.InfoMatrix)
        If row IsNot Nothing Then
            Acuifero.BorrarAccionElemental(row)
        End If
        RaisePropertyChanged("AccElemListVisibility")
    End Sub
#End Region
#End Region

#Region "Parámetros de control"
#Region "09.04 Anyadir parámetro control"
    Private _AnyadirParamControlCommand As ICommand = New RelayCommand(Of Object)(AddressOf AnyadirParamControl, AddressOf CanAnyadirParamControl)

    Public ReadOnly Property AnyadirParamControlCommand As ICommand
        Get
            Return _AnyadirParamControlCommand
        End Get
    End Property

    Private Function CanAnyadirParamControl(ByVal param As Object) As Boolean
        Return True
    End Function

    Private Sub AnyadirParamControl(ByVal param As Object)
        ' Same pattern as adding an elemental action, with the type currently chosen in
        ' SelectedParamControlTipo passed along.
        If NombreParamControl.Equals(String.Empty) Then
            MostrarMensaje(My.Resources.Resources.msg_NombreValidoParamContr, EventArgs.Empty)
            Return
        End If

        Acuifero.AnyadirParamControl(NombreParamControl, SelectedParamControlTipo)

        NombreParamControl = String.Empty
        RaisePropertyChanged("NombreParamControl")

        RaisePropertyChanged("ParamControlListVisibility")
    End Sub
#End Region

#Region "09.05 Borrar parámetro control"
    Private _BorrarParamControlCommand As ICommand = New RelayCommand(Of Object)(AddressOf BorrarParamControl, AddressOf CanBorrarParamControl)

    Public ReadOnly Property BorrarParamControlCommand As ICommand
        Get
            Return _BorrarParamControlCommand
        End Get
    End Property

    Private Function CanBorrarParamControl(ByVal param As Object) As Boolean
        Return True
    End Function

    Private Sub BorrarParamControl(ByVal param As Object)
        ' Rows that are not Modelos.ParamControl are ignored. Visibility is refreshed either way,
        ' since removing the last entry hides the list.
        Dim row As Modelos.ParamControl = TryCast(param, Modelos.ParamControl)
        If row IsNot Nothing Then
            Acuifero.BorrarParamControl(row)
        End If
        RaisePropertyChanged("ParamControlListVisibility")
    End Sub
#End Region

#End Region

#Region "04- Pegar"
    Private _PegarCommand As ICommand = New RelayCommand(Of Object)(AddressOf Pegar, AddressOf CanPegar)

    Public ReadOnly Property PegarCommand As ICommand
        Get
            Return _PegarCommand
        End Get
    End Property

    Private Function CanPegar(ByVal param As Object) As Boolean
        Return True
    End Function

    Private Sub Pegar(ByVal param As Object)
        ' param must be the target DataGrid, and pasting starts at its current cell.
        Dim dta As System.Windows.Controls.DataGrid = CType(param, System.Windows.Controls.DataGrid)

        Dim fila, columna As Integer

        ' On the placeholder row for new items, the start row is the current row count, just past
        ' the last row: a table with 5 rows gives fila 5. Otherwise the row's index in the
        ' underlying SeriesRecarga table is used, not its position in the grid view.
        If dta.CurrentCell.Item.ToString().Equals("{NewItemPlaceholder}") Then
            fila = Acuifero.SeriesRecarga.Rows.Count
        Else
            Dim row As DataRow = CType(dta.CurrentCell.Item, DataRowView).Row
            fila = row.Table.Rows.IndexOf(row)
        End If
        ' The column is the current cell's position in the grid's Columns collection, passed
        ' unchanged with the clipboard text to RellenaValores.
        columna = dta.Columns.IndexOf(dta.CurrentCell.Column)

        StaticMethods.RellenaValores(Acuifero.SeriesRecarga, Clipboard.GetText, fila, columna, True)
    End Sub
#End Region

#End Region

End Class
End Namespace
