''' <summary>
''' Fills the version label's format placeholder with the application's assembly version on load.
''' </summary>
Public Class Form_Ayuda

    Private Sub Form_Ayuda_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LB_Version.Text = String.Format(LB_Version.Text, My.Application.Info.Version.ToString)
    End Sub

End Class
