''' <summary>
''' Form whose message label repaints at once when MensajeLabel is set.
''' </summary>
Public Class VisorAvisos

    Public WriteOnly Property MensajeLabel() As String
        Set(ByVal value As String)
            LB_Mensaje.Text = value
            Me.Refresh()
        End Set
    End Property
End Class
