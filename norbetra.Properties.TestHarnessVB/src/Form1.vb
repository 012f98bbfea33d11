Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Mono saves a user setting still at its default as an empty value; assigned once, it saves as it is.
        My.Settings.runtimeSettingsFile = My.Settings.runtimeSettingsFile
        Me.PropertyGrid1.SelectedObject = My.Settings
    End Sub
End Class
