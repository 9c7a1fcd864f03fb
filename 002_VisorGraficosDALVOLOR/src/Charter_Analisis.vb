Imports GestorDeDatos

Public Class Charter_Analisis

    'Esta propiedad la usaremos para conectarlo con su respectivo grafico
    Private GrafPrincipal As Charter_Grafico
    Private LectorDatos As GestorDeDatos.ControlDatosLib

    Public FromGESCAL As Boolean = False
    Public FromSIMGES As Boolean = False
    Public FromEVALHID As Boolean = False

    Public WriteOnly Property AsignarDatos() As ControlDatosLib
        Set(ByVal value As ControlDatosLib)
            LectorDatos = value
        End Set
    End Property


    Public WriteOnly Property AsignarGrafico() As Charter_Grafico
        Set(ByVal value As Charter_Grafico)
            GrafPrincipal = value
            ' Links the chart back to this panel as well, so assign the chart before
            ' Charter_Analisis_Load runs or any button is clicked.
            GrafPrincipal.AsignarAnalisis = Me
        End Set
    End Property

    ''' <summary>
    ''' Not wired to the Load event; call it after AsignarDatos and after the From flags are set,
    ''' since both are read here. A file with no x columns has no titles, and nothing is selected.
    ''' </summary>
    Sub Charter_Analisis_Load()


        ' Cargamos los titulos del acumulador por tiempos  en DNCT1
        ' ========================================================

        ' limpiamos la DN
        CB_Fexas.Items.Clear()

        ' copiamos los titulos

        For index As Integer = 0 To LectorDatos.DameTitulosAcumula.Length - 1
            CB_Fexas.Items.Add(LectorDatos.DameTitulosAcumula(index))
        Next

        ' Y Seleccionamos el Primero de ellos
        If CB_Fexas.Items.Count > 0 Then CB_Fexas.SelectedIndex = 0
        ' This fires MostrarMesHidrologico again; the earlier call ran while CB_Agrupac was still
        ' -1.
        CB_Agrupac.SelectedIndex = 0

        If FromSIMGES Then
            GB_SIMGES.Visible = True
            GB_SIMGES.Text = "SIMGES"
        End If
        If FromEVALHID Then
            GB_SIMGES.Visible = True
            ' If both SIMGES and EVALHID flags are set, the EVALHID title wins.
            GB_SIMGES.Text = "EVALHID"
        End If
        If FromGESCAL Then
            GB_Gescal.Visible = True
        End If


    End Sub
    

    ''' <summary>
    ''' A hidden month selector has index -1, so 0 is passed; otherwise 1 to 12, e.g. index 9 gives
    ''' 10.
    ''' </summary>
    Private Sub BT_Mostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_Mostrar.Click

        ' comprobamos que hay series seleccionadas
        If (GrafPrincipal.Chart1.Series.Count = 0) Then
            GrafPrincipal.CambiarMensaje = My.Resources.NoSeriesRepres
            Exit Sub
        End If

        ' Hacemos El Calculo y visualizamos el Grafico Nuevo
        GrafPrincipal.CrearNuevoGraf(CB_Fexas.SelectedIndex, _
                                     CB_Agrupac.SelectedIndex, CB_MesIniAnyoHidro.SelectedIndex + 1)

    End Sub

    Private Sub BT_Tabla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_Tabla.Click

        ' comprobamos que hay series seleccionadas
        If (GrafPrincipal.Chart1.Series.Count = 0) Then
            GrafPrincipal.CambiarMensaje = My.Resources.NoSeriesRepres
            Exit Sub
        End If

        ' Hacemos El Calculo y visualizamos el Grafico Nuevo
        GrafPrincipal.CrearNuevoGraf(CB_Fexas.SelectedIndex, CB_Agrupac.SelectedIndex, CB_MesIniAnyoHidro.SelectedIndex + 1)
       
        
        ' Lanzamos la Tabla de Resumen
        Dim formulario As New Form
        Dim TablaRes As New TablaResumen
        TablaRes.AsignarGrafico = GrafPrincipal
        TablaRes.AsignarLectorDatos = LectorDatos
        ' Asignamos el codigo de Fecha
        If CB_Fexas.SelectedIndex = 0 And CB_Agrupac.SelectedIndex = 0 Then
            TablaRes.CodigoFecha = LectorDatos.CodFecha
        Else
            TablaRes.CodigoFecha = 0
        End If

        TablaRes.Parent = formulario
        TablaRes.Dock = DockStyle.Fill
        formulario.Width = 935
        formulario.Height = 535
        formulario.Icon = Me.ParentForm.Icon
        formulario.Text = My.Resources.tituloTablaValores
        formulario.Show()

    End Sub

    Private Sub BT_GenerarGD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_GenerarGD.Click
        ' DoEvents lets the disabled button repaint with its generating text before the long
        ' synchronous GenerarGD blocks the UI thread.
        BT_GenerarGD.Enabled = False
        BT_GenerarGD.Text = My.Resources.botonGenerando
        Application.DoEvents()
        LectorDatos.GenerarGD()
        BT_GenerarGD.Text = My.Resources.botonGenerar
        BT_GenerarGD.Enabled = True

    End Sub

    
    Private Sub BT_Exp_BD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_Exp_BD.Click

        BT_Exp_BD.Text = My.Resources.botonExportando
        BT_Exp_BD.Enabled = False
        ' Hacemos la consulta a la BD
        LectorDatos.ExportarResultsToBD(True, Nothing, True, FromEVALHID)
        BT_Exp_BD.Text = My.Resources.botonExportar
        BT_Exp_BD.Enabled = True

    End Sub


    Private Sub CB_Fexas_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CB_Fexas.SelectedIndexChanged

        MostrarMesHidrologico()

    End Sub

    Private Sub MostrarMesHidrologico()

        ' Items must read exactly "Mes" and "Promedio", or the selector never shows. EVALHID never
        ' gets it.
        If CB_Fexas.SelectedItem = "Mes" And CB_Agrupac.SelectedItem = "Promedio" And (FromSIMGES Or FromGESCAL) Then
            CB_MesIniAnyoHidro.Visible = True
            LB_mes1.Visible = True
            LB_mes2.Visible = True
            LB_mes3.Visible = True
            ' Keeps the user's earlier month when it is shown again.
            If CB_MesIniAnyoHidro.SelectedIndex = -1 Then
                CB_MesIniAnyoHidro.SelectedIndex = 0
            End If
        Else
            CB_MesIniAnyoHidro.Visible = False
            LB_mes1.Visible = False
            LB_mes2.Visible = False
            LB_mes3.Visible = False
            ' Resetting to -1 makes the draw and table buttons pass 0 as the month.
            CB_MesIniAnyoHidro.SelectedIndex = -1
        End If

    End Sub

    Private Sub CB_Agrupac_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CB_Agrupac.SelectedIndexChanged

        MostrarMesHidrologico()
    End Sub
End Class
