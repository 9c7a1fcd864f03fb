Imports GestorDeDatos
Imports System.IO

Public Class Form1
    ''' <summary>
    ''' AbrirArchivo sets this to True when the dialog is cancelled and False once a file was
    ''' picked.
    ''' </summary>
    Public Nocargar As Boolean = True 'bandera de carga correcta de archivos
    ''' <summary>
    ''' True when the last read through LectorDatos.LecturaCorrecta succeeded.
    ''' </summary>
    Public ArchCorrecto As Boolean = False  'Bandera que controla la correcta lectura de archivos de resultados
    Friend LectorDatos As New ControlDatosLib() 'objeto lector de datos
    Public Arch1 As String = ""  'nombre del archivo de resultados
    Public Arch2 As String = ""  'nombre del archivo de datos observados
    Public CodProg As Integer 'codigo del porgrama que origina los resultados
    ''' <summary>
    ''' Decides which path AbrirArchivo fills: False for Arch1 (results), True for Arch2 (observed).
    ''' </summary>
    Private observados As Boolean = False 'Booleano para habilitar menu de datos observados
    ''' <summary>
    ''' The raw command line: either a result or project file path, or the command XML, possibly
    ''' wrapped in quotes.
    ''' </summary>
    Private commands As String = Command() 'path del xml con los argumentos de entrada
    ''' <summary>
    ''' When True, closing the form skips the save-project prompt.
    ''' </summary>
    Private programa As Boolean = False 'bandera para saber si entramos desde el programa
    Private CargadasSeries As Boolean = False
    Public Declare Unicode Function SetWindowTheme Lib "uxtheme.dll" (ByVal hWnd As System.IntPtr, ByVal pszSubAppName As String, ByVal pszSubIdList As String) As Integer
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only on OS version 5.1, the menu tab control's visual theme is replaced through uxtheme.
        ' Both sides of And are always evaluated.
        If System.Environment.OSVersion.Version.Major = 5 And System.Environment.OSVersion.Version.Minor = 1 Then
            SetWindowTheme(TB_Menus.Handle, " ", " ")
        End If
        'Ocultamos el menu de resumen
        TP_Resum.Parent = Nothing
        ResúmenesToolStripMenuItem.Visible = False
        ResúmenesToolStripMenuItem.Checked = False

        'Asignamos objeto Datos lector a (la propiedad correspondiente de) todos los charters
        Charter_Grafico1.AsignarDatos = LectorDatos
        Charter_Grafico1.MiFormulario = Me
        Charter_Grafico1.LB_Message.Text = ""
        Charter_Add1.AsignarDatos = LectorDatos
        Charter_Disenyo1.AsignarDatos = LectorDatos
        Charter_Analisis1.AsignarDatos = LectorDatos
        Charter_Observados1.AsignarDatos = LectorDatos

        MenuStrip1.Select()
        'Llamadas recíprocas desde Charterdiseny y charteredicion
        'Ejecuta la carga de opciones para todos los charters de edicion/diseño
        Charter_Disenyo1.AsignarGrafico = Charter_Grafico1
        Charter_Edicion1.AsignarGrafico = Charter_Grafico1
        Charter_Add1.AsignarGrafico = Charter_Grafico1
        Charter_Analisis1.AsignarGrafico = Charter_Grafico1
        Charter_Observados1.AsignarGrafico = Charter_Grafico1

        ' Kept equal to the side panel width; SplitContainer1_SplitterMoved updates it after each
        ' drag.
        Charter_Grafico1.SplitWittth = SplitContainer1.Panel1.Width

        Dim Lector As New LectorXML
        'Hay que comprobar si lo que se lee es un archivo de solo lectura o un archivo XML con comandos de entrada y salida.
        commands = commands.Trim(New Char() {Chr(34)}) 'Quitamos las comillas por si estubiese entrecomillado
        ' An existing path is a file passed directly. Any other argument text goes to the XML
        ' reader as commands.
        If File.Exists(commands) Then 'Si se lo han pasado directamente el archivo de resultados, no comandos
            Dim Idioma As String
            Arch1 = commands
            ' Defaults to "es" when no language was stored, and saves it so later starts see the
            ' same value.
            If My.Settings.Idioma.Equals(String.Empty) Then
                My.Settings.Idioma = "es"
            End If
            Idioma = My.Settings.Idioma
            My.Settings.Save()
            LectorDatos.CambiarIdioma(Idioma)
            ' Read with the system ANSI code page, not UTF-8.
            Dim fileContents As String = My.Computer.FileSystem.ReadAllText(Arch1, System.Text.Encoding.Default)
            'Si realmente el archivo no es un xml, no reconoce las etiquetas, por lo que hace la carga normal. Si es xml pero no tiene etiqueta EGRAF
            'entonces entra en un error y hay que comprobarlo antes
            If Lector.Lee(fileContents) Then 'El archivo es un XML
                Try
                    Dim etiquet As String = Lector.DameValor("EGRAF", 0)
                    ' Empty and "False" both mean the tag is absent, here and throughout this
                    ' method.
                    If (etiquet <> "") And (etiquet <> "False") Then 'Si  tiene la etiqueta EGRAF, cargamos sin instrucciones
                        'Cargamos el archivo 
                        If (Charter_Grafico1.CargaTemp(Arch1) = True) Then
                            Me.CargaSimrisk()
                            ActivarModulos()  'Se activa lectura y escritura de datos
                            SeguirCargando()
                            CargadasSeries = True
                            GuardarToolStripMenuItem.Enabled = True
                        End If
                        ' Leaves Load early, so the FromDALVOLOR check at the end of Load is not
                        ' reached on this path.
                        Exit Sub
                    End If
                Catch eq As Exception
                End Try
            End If
        ElseIf (Lector.Lee(commands)) Then 'El archivo es un XML, miramos las instrucciones que nos indica
            ' A command file with a Language tag only stores the language and closes. No file is
            ' loaded.
            Dim Idioma = Lector.DameValor("Language", 0)
            'Si tenemos la etiquite que indica el idioma 
            If Idioma <> "" And Idioma <> "False" Then
                ' Any value containing "en" (case-sensitive), e.g. "en-US", becomes "en-GB". Other
                ' values are stored as given.
                If Idioma.Contains("en") Then
                    Idioma = "en-GB"
                End If
                If Idioma <> My.Settings.Idioma Then
                    My.Settings.Idioma = Idioma
                    My.Settings.Save()
                End If
                LectorDatos.CambiarIdioma(Idioma)
                Me.Close()
                Exit Sub
            End If
            Dim cmds As String = Lector.DameValor("Comandos", 0) ' Es que quiere mas comandos y es un TRUE
            Dim modelo As String
            Dim tipo As Integer
            Dim archivoProy As String
            Dim Directorio As String
            Dim codElem As String
            Dim escenario As Integer
            If cmds <> "" And cmds <> "False" Then
                Try
                    'Este programa, al ser llamado desde DALVOLOR, debe crear las series automáticamente 
                    'apartir de los parametros contenidos en el archivo de comandos
                    modelo = Lector.DameValor("Modelo", 0)
                    Directorio = Lector.DameValor("Directorio", 0)
                    ' tipo and escenario are Integer, so a non-numeric tag value throws here. The
                    ' Catch then falls back to the ARCHIVO/ARCHIVO2 format.
                    tipo = Lector.DameValor("Tipo", 0)
                    Dim nombre As String = Lector.DameValor("NombreElemento", 0)
                    archivoProy = Lector.DameValor("ArchivoProy", 0)
                    codElem = Lector.DameValor("CodElem", 0)
                    escenario = Lector.DameValor("Escenario", 0)
                    Idioma = Lector.DameValor("Idioma", 0)
                    If Idioma = "" Or Idioma = "False" Then Idioma = My.Settings.Idioma
                    If Idioma.Contains("en") Then
                        Idioma = "en-GB"
                    End If
                    If Idioma <> My.Settings.Idioma Then
                        My.Settings.Idioma = Idioma
                        My.Settings.Save()
                        ' Does not overwrite a message already shown. The new language takes
                        ' effect on the next start, while CambiarIdioma below applies it to the
                        ' data reader now.
                        If Charter_Grafico1.LB_Message.Text = "" Then
                            Charter_Grafico1.LB_Message.Text = My.Resources.ReiniciarIdioma
                        End If
                    End If
                    LectorDatos.CambiarIdioma(Idioma)

                    If (codElem = "False") Or (codElem = "") Then
                        ' codElem is a String, so this stores "-1" to mean no element code.
                        codElem = -1
                    End If

                    Lector.DameValor("ArchivoProy", 0)

                    Charter_Add1.FromAquatool(tipo, nombre, codElem, modelo) = True
                    LectorDatos.fromDALVOLOR = True
                    'Asignar aquí la ruta de los archivos y cargarselos dependiendo del modelo seleccionado
                    Select Case modelo
                        Case "SIMGES"
                            'Directorio es en realidad el path del archivo de simges y el de archivo de datos observados
                            Arch1 = Directorio & "simges.info"
                            Charter_Analisis1.FromSIMGES = True
                            LectorDatos.rutaBDAQT = archivoProy
                            LectorDatos.CodEscenario = escenario
                            LectorDatos.rutaEscenario = Directorio
                        Case "GESCAL"
                            Arch1 = Directorio & "gescal.info"

                            Charter_Analisis1.FromGESCAL = True
                            LectorDatos.rutaEscenario = Directorio
                            ' For GESCAL, the observed series come from the SIMGES results in the
                            ' same directory.
                            Arch2 = Directorio & "simges.info"
                            Charter_Grafico1.SinPuntos = True
                            TP_Observados.Text = My.Resources.tabObservadosSimges
                            Charter_Observados1.FromAquatool(tipo, nombre, codElem, "SIMGES") = True
                        Case "OPTIGES"
                            Arch1 = Directorio & "optiges.info"
                        Case "SIMRISK"
                            Arch1 = Directorio & "simrisk.info"
                        Case "EVALHID"
                            Arch1 = Directorio & "EvalHid.info"
                            Charter_Analisis1.FromEVALHID = True
                            LectorDatos.rutaBDAQT = archivoProy
                            LectorDatos.CodEscenario = escenario
                            LectorDatos.rutaEscenario = Directorio
                    End Select
                    TP_DatosSimul.Text = (String.Format(My.Resources.tabSimulados, modelo))
                Catch ex As Exception
                    ' Any failure in the new-format block retries with the ARCHIVO/ARCHIVO2 tags,
                    ' so fields set before the failure may remain.
                    Try
                        'Miramos si es formato antiguo(Yo no quiero esto.....pero nadie me escucha?)
                        Arch1 = Lector.DameValor("ARCHIVO", 0)
                        Arch2 = Lector.DameValor("ARCHIVO2", 0)

                    Catch exe As Exception
                        MsgBox(My.Resources.NoReconoceComandos, MsgBoxStyle.Critical, My.Resources.Atencion)
                        Me.Close()
                    End Try
                End Try
            Else 'Si tiene una etiqueta TRUE, es formato antiguo(Yo no quiero esto.....pero nadie me escucha?)
                Try
                    Arch1 = Lector.DameValor("ARCHIVO", 0)
                    Arch2 = Lector.DameValor("ARCHIVO2", 0)

                Catch ex As Exception
                    MsgBox(My.Resources.NoReconoceComandos, MsgBoxStyle.Critical, My.Resources.Atencion)
                    Me.Close()
                End Try
            End If

        End If

        'Si tenemos un arhivo que cargar
        If (Arch1 <> "") And (Arch1 <> "False") Then
            'Antes de nada, nos aseguramos de resetear el grafico por si acaso
            Charter_Grafico1.LimpiarGrafico()
            If Not File.Exists(Arch1) Then
                MsgBox(String.Format(My.Resources.ArchivoNoExiste, Arch1), MsgBoxStyle.Critical, My.Resources.Atencion)
                Me.Close()
                Exit Sub
            Else
                ' Index 0 is the results file and index 1 the observed file. LecturaCorrecta
                ' reflects the last of these reads.
                LectorDatos.RutaArchivResult(0) = Arch1
                ArchCorrecto = LectorDatos.LecturaCorrecta

                ' A results file that cannot be read closes the form.
                If (ArchCorrecto = False) Then 'Si el archivo no se lee bien
                    Me.Close()
                    Exit Sub
                End If
                Charter_Grafico1.Arch1 = Arch1
                PonerTituloVentana()
                If (Arch2 <> "") And (Arch2 <> "False") Then
                    LectorDatos.RutaArchivResult(1) = Arch2
                    ArchCorrecto = LectorDatos.LecturaCorrecta
                    'Si el archivo no se lee bien, chulo, seguimos solo leyendo el de resultados
                    If (ArchCorrecto = False) Then
                        MsgBox(My.Resources.ObserIncorr, MsgBoxStyle.Information, My.Resources.Atencion)
                    Else
                        Charter_Grafico1.Arch2 = Arch2
                    End If
                End If
                SeguirCargando()
                ' Any launch with a file argument hides the main menu, including a plain result
                ' file passed directly.
                MenuStrip1.Visible = False
                programa = True  'Saltar el cartel de guardar si intentamos cerrarlo desde el parent
                CargadasSeries = True
                DatosObservadosToolStripMenuItem.Enabled = True 'Cargar datos observados

                GuardarToolStripMenuItem.Enabled = True
                Charter_Grafico1.BarraSuperior = 0

            End If
        Else
            DesactivarModulos() 'Para desactivar la escritura y datosimulados (en planillas) si no hay archivo cargado
        End If
        Try

            ' When launched from DALVOLOR, the side panel starts collapsed.
            If (Charter_Add1.FromDALVOLOR = True) Then
                SplitContainer1.Panel1Collapsed = True
                BT_MostrOcult.Text = ">"
                Charter_Grafico1.SplitCollap = True
                CargaSimrisk()

            Else
                Charter_Grafico1.SplitCollap = False
            End If
        Catch eq As Exception
        End Try
    End Sub

    Private Sub Form1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Prompts only for interactive sessions that have loaded series. Cancelling the save
        ' dialog still closes the form.
        If (programa = False) And (Charter_Grafico1.Chart1.Series.Count > 0) And (CargadasSeries) Then
            Dim dia As MsgBoxResult = MsgBox(My.Resources.GuardarProyecto, MsgBoxStyle.YesNo, My.Resources.Guardar)
            If dia = MsgBoxResult.Yes Then ' User chose Yes.
                Dim Guardar1 As New SaveFileDialog
                Guardar1.Title = My.Resources.NomGuardProyect '"Nombre del archivo a guardar el proyecto"
                Guardar1.Filter = My.Resources.FilterProyect
                If Guardar1.ShowDialog() = DialogResult.OK Then

                    Dim path As String = Guardar1.FileName

                    Charter_Grafico1.GuardaTemp(path)
                    Guardar1 = Nothing
                End If
            End If
        End If
    End Sub

    Public Sub AbrirArchivo()
        Dim abre As New OpenFileDialog()
        abre.Title = My.Resources.AbrirArchiv
        If abre.ShowDialog() = DialogResult.OK Then
            If Not (observados) Then 'Si es el de resultados
                Arch1 = abre.FileName()
                Charter_Grafico1.Arch1 = Arch1
            Else 'Si es el de observados
                Arch2 = abre.FileName()
                Charter_Grafico1.Arch2 = Arch2
            End If
            Nocargar = False
        Else
            Nocargar = True
            Exit Sub
        End If
        abre = Nothing
    End Sub
    ''' <summary>
    ''' ActivarModulos does not re-enable the two menu items disabled here, so each caller enables
    ''' them itself.
    ''' </summary>
    Public Sub DesactivarModulos()
        Charter_Add1.Enabled = False
        Charter_Disenyo1.Enabled = False
        Charter_Edicion1.Enabled = False
        Charter_Analisis1.Enabled = False
        Charter_Observados1.Enabled = False
        GuardarToolStripMenuItem.Enabled = False
        DatosObservadosToolStripMenuItem.Enabled = False
    End Sub
    Public Sub ActivarModulos()
        Charter_Add1.Enabled = True
        Charter_Disenyo1.Enabled = True
        Charter_Edicion1.Enabled = True
        Charter_Analisis1.Enabled = True
        Charter_Observados1.Enabled = True
    End Sub
    Public Sub PonerTituloVentana()
        Dim nombreArchivo As String = LectorDatos.DameTituloVentana
        Me.Text = My.Resources.tituloForm & nombreArchivo
    End Sub
    ''' <summary>
    ''' The observed tab is selected while its control loads. The simulated-data tab is selected
    ''' again afterwards.
    ''' </summary>
    Public Sub SeguirCargando()
        Charter_Grafico1.BT_Refresh.Visible = True
        Charter_Grafico1.BT_Table.Visible = True
        Charter_Grafico1.AjustarDisenyo(LectorDatos.TipoSerie)
        Charter_Edicion1.Charter_Edicion_Load()
        Charter_Add1.Charter_Add_Load()
        TB_Menus.SelectedTab = TP_Observados
        If Charter_Grafico1.Arch2 <> "" Then
            Charter_Observados1.Charter_Observados_Load()
        End If
        TB_Menus.SelectedTab = TP_DatosSimul
        Charter_Disenyo1.Charter_Opciones_Load()
        Charter_Analisis1.Charter_Analisis_Load()
    End Sub
    Public Sub CargaSimrisk()
        ' CodFecha -14 marks Simrisk data. Zoom, observed data and analysis are then unavailable.
        If LectorDatos.CodFecha = -14 Then 'Si son datos Simrisk

            Charter_Grafico1.PermitirZoom = False
            Charter_Edicion1.EsSimrisk = True
            DatosObservadosToolStripMenuItem.Enabled = False
            TP_Observados.Parent = Nothing
            TP_Analisis.Parent = Nothing
            'Ocultamos elementos del menu
            AnálisisToolStripMenuItem.Visible = False
            AnálisisToolStripMenuItem.Checked = False
            'Ocultamos elementos del menu
            DatosObservadosToolStripMenuItem1.Visible = False
            DatosObservadosToolStripMenuItem1.Checked = False
        Else
            Charter_Grafico1.PermitirZoom = True
            Charter_Edicion1.EsSimrisk = False
            DatosObservadosToolStripMenuItem.Enabled = True
            ' A non-Simrisk load always re-shows the analysis and observed tabs, whatever was
            ' unchecked before.
            AnálisisToolStripMenuItem.Visible = True
            AnálisisToolStripMenuItem.Checked = True

            DatosObservadosToolStripMenuItem1.Visible = True
            DatosObservadosToolStripMenuItem1.Checked = True

            ' Pages are removed and re-added rather than re-parented one by one. Setting Parent
            ' appends at the end, so only a full rebuild keeps MostrarTP's fixed order.
            TB_Menus.Visible = False
            OcultarTP()
            MostrarTP()
            TB_Menus.Visible = True
        End If

    End Sub
    Private Sub NuevoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NuevoToolStripMenuItem.Click
        AbrirArchivo()
        ' The chart is cleared and the modules disabled before reading. If the read fails they
        ' stay disabled.
        If Nocargar = False Then
            Charter_Grafico1.LimpiarGrafico()
            DesactivarModulos()
            LectorDatos.RutaArchivResult(0) = Arch1
            ArchCorrecto = LectorDatos.LecturaCorrecta
            If ArchCorrecto = True Then
                PonerTituloVentana()
                CargaSimrisk()
                ActivarModulos()  'Se activa lectura y escritura de datos
                SeguirCargando()
                CargadasSeries = True
                GuardarToolStripMenuItem.Enabled = True
            End If
        End If
    End Sub
    Private Sub CargarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CargarToolStripMenuItem.Click
        Dim nombre As New OpenFileDialog
        nombre.Title = My.Resources.SeleccionarProyect
        nombre.Filter = My.Resources.FilterProyect
        If nombre.ShowDialog() = DialogResult.OK Then
            Dim nombreArchivo = nombre.FileName
            ' Modules are re-enabled only if CargaTemp reports success.
            DesactivarModulos() 'Para desactivar la escritura y datosimulados (en planillas) si entramos a cargar archivo sin activar los módulos
            If (Charter_Grafico1.CargaTemp(nombreArchivo) = True) Then
                CargaSimrisk()
                ActivarModulos()  'Se activa lectura y escritura de datos
                SeguirCargando()
                CargadasSeries = True
                DatosObservadosToolStripMenuItem.Enabled = True 'Cargar datos observados
                GuardarToolStripMenuItem.Enabled = True
            End If
        End If
        nombre = Nothing
    End Sub
    Private Sub SalirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalirToolStripMenuItem.Click
        Me.Close()
    End Sub
    Private Sub ManualToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManualToolStripMenuItem.Click
        Try
            ' Resolved against the executable's folder, whatever the current directory. A missing
            ' file or no PDF handler shows NoManual.
            System.Diagnostics.Process.Start(My.Application.Info.DirectoryPath & "\Manual_eGraf.pdf")
        Catch ex As Exception
            MsgBox(My.Resources.NoManual, MsgBoxStyle.OkOnly, My.Resources.Atencion)
        End Try
    End Sub
    Private Sub GuardarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GuardarToolStripMenuItem.Click
        ' Saving is refused unless the last read through LectorDatos succeeded.
        ArchCorrecto = LectorDatos.LecturaCorrecta
        If ArchCorrecto Then
            Dim nombre As New SaveFileDialog
            nombre.Title = My.Resources.NomGuardPlantilla
            nombre.Filter = My.Resources.FilterProyect
            If nombre.ShowDialog() = DialogResult.OK Then
                Dim path As String
                path = nombre.FileName
                nombre = Nothing
                Charter_Grafico1.GuardaTemp(path)
            End If
        Else
            MsgBox(My.Resources.NoInfoGuardar, MsgBoxStyle.OkOnly)
        End If
    End Sub

    Private Sub DatosObservadosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatosObservadosToolStripMenuItem.Click
        TB_Menus.SelectedTab = TP_Observados
        If Charter_Observados1.Enabled Then
            ' Loads only when the control is enabled and its observed-data link is visible.
            If Charter_Observados1.LL_Observados.Visible Then
                Charter_Observados1.CargarObservados()

            End If
        End If
    End Sub

    Private Sub AcercaDeEGrafToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AcercaDeEGrafToolStripMenuItem.Click
        Form_Ayuda.ShowDialog()
    End Sub

    Private Sub BT_MostrOcult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_MostrOcult.Click
        If Not SplitContainer1.Panel1Collapsed Then
            SplitContainer1.Panel1Collapsed = True
            BT_MostrOcult.Text = ">"
            Charter_Grafico1.SplitCollap = True
            ' Keeps the View menu check in step with the panel state.
            MenúLateralToolStripMenuItem.Checked = False
        Else
            SplitContainer1.Panel1Collapsed = False
            BT_MostrOcult.Text = "<"
            Charter_Grafico1.SplitCollap = False
            MenúLateralToolStripMenuItem.Checked = True
        End If


    End Sub

    Private Sub DatosSimuladosToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatosSimuladosToolStripMenuItem.Click
        ' CheckOnClick has already toggled Checked before Click runs, so this reads the new state.
        ' The same applies to the other View menu handlers.
        If DatosSimuladosToolStripMenuItem.Checked Then
            ' Rebuilt through OcultarTP/MostrarTP so the page returns to its designer position,
            ' not the end.
            OcultarTP()
            MostrarTP()
        Else
            TP_DatosSimul.Parent = Nothing
        End If
    End Sub


    Private Sub DatosObservadosToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatosObservadosToolStripMenuItem1.Click
        If DatosObservadosToolStripMenuItem1.Checked Then
            OcultarTP()
            MostrarTP()
        Else
            TP_Observados.Parent = Nothing
        End If
    End Sub

    Private Sub EdiciónToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EdiciónToolStripMenuItem.Click
        If EdiciónToolStripMenuItem.Checked Then
            OcultarTP()
            MostrarTP()

        Else
            TP_Edition.Parent = Nothing
        End If
    End Sub

    Private Sub AnálisisToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnálisisToolStripMenuItem.Click
        If AnálisisToolStripMenuItem.Checked Then
            OcultarTP()
            MostrarTP()

        Else
            TP_Analisis.Parent = Nothing
        End If
    End Sub

    Private Sub ResúmenesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResúmenesToolStripMenuItem.Click
        If ResúmenesToolStripMenuItem.Checked Then
            OcultarTP()
            MostrarTP()

        Else
            TP_Resum.Parent = Nothing
        End If
    End Sub

    Private Sub OpcionesDelGráficoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpcionesDelGráficoToolStripMenuItem.Click
        If OpcionesDelGráficoToolStripMenuItem.Checked Then
            OcultarTP()
            MostrarTP()

        Else
            TP_Opciones.Parent = Nothing
        End If
    End Sub


    Private Sub MenúLateralToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenúLateralToolStripMenuItem.Click
        ' Checked already holds the new state here because of CheckOnClick.
        If Not MenúLateralToolStripMenuItem.Checked Then
            SplitContainer1.Panel1Collapsed = True
            BT_MostrOcult.Text = ">"
            Charter_Grafico1.SplitCollap = True
        Else
            SplitContainer1.Panel1Collapsed = False
            BT_MostrOcult.Text = "<"
            Charter_Grafico1.SplitCollap = False

        End If
    End Sub
    Public Sub OcultarTP()
        TP_DatosSimul.Parent = Nothing
        TP_Observados.Parent = Nothing
        TP_Edition.Parent = Nothing
        TP_Analisis.Parent = Nothing
        TP_Resum.Parent = Nothing
        TP_Opciones.Parent = Nothing
    End Sub
    ''' <summary>
    ''' Adds pages in this fixed order. Only checked items are shown.
    ''' </summary>
    Public Sub MostrarTP()
        If DatosSimuladosToolStripMenuItem.Checked Then
            TP_DatosSimul.Parent = TB_Menus
        End If
        If DatosObservadosToolStripMenuItem1.Checked Then
            TP_Observados.Parent = TB_Menus
        End If
        If EdiciónToolStripMenuItem.Checked Then
            TP_Edition.Parent = TB_Menus
        End If
        If AnálisisToolStripMenuItem.Checked Then
            TP_Analisis.Parent = TB_Menus
        End If
        If ResúmenesToolStripMenuItem.Checked Then
            TP_Resum.Parent = TB_Menus
        End If

        If OpcionesDelGráficoToolStripMenuItem.Checked Then
            TP_Opciones.Parent = TB_Menus
        End If
    End Sub
    Private Sub SplitContainer1_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        Charter_Grafico1.SplitWittth = SplitContainer1.Panel1.Width
    End Sub

    Private Sub usRes_EditaResumen()
    End Sub
    Private Sub usRes_ActualizaResumen()
        'Ahora el formulario no cuenta los datos

        If TB_Menus.SelectedTab.Name = "TP_Resum" Then
            Return
        End If
    End Sub

    ''' <summary>
    ''' The status strip is only visible on TP_Resum. With no pages, SelectedTab is Nothing, and
    ''' the resulting exception is swallowed.
    ''' </summary>
    Private Sub TB_Menus_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TB_Menus.SelectedIndexChanged
        Try
            If TB_Menus.SelectedTab.Name = "TP_Resum" Then
                StatusStrip1.Visible = True
            Else
                StatusStrip1.Visible = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only the stored setting changes. LectorDatos and the interface keep the current language
    ''' until restart.
    ''' </summary>
    Private Sub EspañolToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EspañolToolStripMenuItem.Click
        My.Settings.Idioma = "es"
        My.Settings.Save()

        MsgBox(My.Resources.ReiniciarIdioma, MsgBoxStyle.OkOnly, My.Resources.Atencion)
    End Sub

    Private Sub InglésToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InglésToolStripMenuItem.Click
        My.Settings.Idioma = "en-GB"
        My.Settings.Save()
        MsgBox(My.Resources.ReiniciarIdioma, MsgBoxStyle.OkOnly, My.Resources.Atencion)
    End Sub
End Class
