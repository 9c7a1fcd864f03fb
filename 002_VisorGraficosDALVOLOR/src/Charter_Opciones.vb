Imports GestorDeDatos

''' <summary>
''' Options panel for one Charter_Grafico. Its text boxes edit the chart's main title and axis
''' titles as they are typed, and its buttons call the chart's zoom. AsignarGrafico must run before
''' any handler or Charter_Opciones_Load, since each of them dereferences GrafPrincipal.
''' </summary>
Public Class Charter_Opciones

    'Esta propiedad la usaremos para conectarlo con su respectivo grafico
    Private GrafPrincipal As Charter_Grafico
    Private LectorDatos As GestorDeDatos.ControlDatosLib

    Public WriteOnly Property AsignarDatos() As ControlDatosLib
        Set(ByVal value As ControlDatosLib)
            LectorDatos = value
        End Set
    End Property

    Public WriteOnly Property AsignarGrafico() As Charter_Grafico
        Set(ByVal value As Charter_Grafico)
            GrafPrincipal = value
            ' Hands this panel to the chart through AsignarDisenyo, so the chart and the panel
            ' each hold a reference to the other.
            GrafPrincipal.AsignarDisenyo = Me
        End Set
    End Property

    ''' <summary>
    ''' Not wired to the Load event: shows the chart's current titles and the zoom buttons.
    ''' </summary>
    Public Sub Charter_Opciones_Load()
        ' Setting each box's Text raises its TextChanged handler, which writes the same title
        ' straight back to the chart.
        TB_Titulo.Text = GrafPrincipal.TítuloPrincipal
        TB_X.Text = GrafPrincipal.TituloEjeX
        TB_Y.Text = GrafPrincipal.TituloEjeY
        BT_ZoomIn.Visible = True
        BT_ZoomOut.Visible = True
    End Sub

    Private Sub TB_Titulo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB_Titulo.TextChanged
        GrafPrincipal.TítuloPrincipal = TB_Titulo.Text
    End Sub

    Private Sub TB_X_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB_X.TextChanged
        GrafPrincipal.TituloEjeX = TB_X.Text
    End Sub

    Private Sub TB_Y_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TB_Y.TextChanged
        GrafPrincipal.TituloEjeY = TB_Y.Text
    End Sub

    Private Sub BT_ZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_ZoomIn.Click
        GrafPrincipal.ZoomIn()
    End Sub

    Private Sub BT_ZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_ZoomOut.Click
        GrafPrincipal.ZoomOut()
    End Sub
End Class
