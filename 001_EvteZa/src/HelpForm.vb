Public Class HelpForm
    Private Sub HelpForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' PluginForm disabled its Help button while this window is open.
        UCCNCplugin.myform.helpbtn.Enabled = True
    End Sub
End Class
