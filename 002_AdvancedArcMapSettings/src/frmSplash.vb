''' <summary>
''' Fills the splash label with message resource 150, replacing its #1 placeholder with the
''' application title.
''' </summary>
Friend Class frmSplash
    Inherits System.Windows.Forms.Form

    Private Sub frmSplash_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        lblMessage.Text = i18N.ResolveResString(150, "#1", My.Application.Info.Title)
    End Sub

End Class
