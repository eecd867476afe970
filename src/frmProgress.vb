''' <summary>
''' Progress window whose buttons hide it, open the current log file through LaunchHelp, and show
''' the options and licence dialogs modally.
''' </summary>
Public Class frmProgress

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Hiding rather than closing keeps this instance alive for reuse.
        Me.Hide()
    End Sub

    Private Sub frmProgress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnOpenLogFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenLogFile.Click
        ' LaunchHelp passes the log path to Process.Start, which opens it in the program
        ' associated with that file type.
        Call LaunchHelp(FullLogFileName(strLogFileName), "The log file is in the following location:")
    End Sub

    Private Sub btnOptions_Click(sender As Object, e As EventArgs) Handles btnOptions.Click
        Dim Options As New dlgOptions
        Options.ShowDialog()

    End Sub

    Private Sub btnLicence_Click(sender As Object, e As EventArgs) Handles btnLicence.Click
        Dim Licence As New dlgLicence
        Licence.ShowDialog()

    End Sub

End Class
