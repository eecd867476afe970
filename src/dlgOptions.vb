''' <summary>
''' Loads the debug level, clear-log flag and log folder from My.Settings into the dialog's controls
''' when it opens, and writes them back through ApplyChanges. OK and Button1 both call ApplyChanges,
''' and only OK also closes the dialog, so Button1 lets values persist while the dialog stays open.
''' Cancel closes without saving, but anything Button1 already applied stays saved. The browse
''' button fills the log folder text box from a folder dialog.
''' </summary>
Public Class dlgOptions

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        'Capture and save values before closing.
        ApplyChanges()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = sysvars.APP_NAME & " - Options"
        txtDebugLevel.Text = My.Settings.DebugLevel
        chkClearLog.Checked = My.Settings.ClearLogFile
        txtLogFolder.Text = My.Settings.LogFileFolderV2
    End Sub

    Private Sub ApplyChanges()
        My.Settings.DebugLevel = CStr(txtDebugLevel.Value)
        My.Settings.ClearLogFile = chkClearLog.Checked
        My.Settings.LogFileFolderV2 = txtLogFolder.Text
        ' Persists the settings so they are reloaded the next time the application runs.
        My.Settings.Save()
        ' Also updates the logger's live level, so the change applies to the running session and
        ' not only to saved settings.
        Logs.DEBUG_LEVEL = My.Settings.DebugLevel
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ApplyChanges()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Help.LaunchHelp(CommonSysVars.HELP_URL, "")
    End Sub

    Private Sub btnBrowseLogFolder_Click(sender As Object, e As EventArgs) Handles btnBrowseLogFolder.Click
        If dlgLogFolderBrowser.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            txtLogFolder.Text = dlgLogFolderBrowser.SelectedPath
        End If
    End Sub

    Private Sub dlgLogFolderBrowser_HelpRequest(sender As Object, e As EventArgs) Handles dlgLogFolderBrowser.HelpRequest
        txtLogFolder.Text = dlgLogFolderBrowser.SelectedPath
    End Sub
End Class
