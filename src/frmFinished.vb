Public Class frmFinished

    ''' <summary>
    ''' The report that was written. The caller sets it, with lblMessage, before ShowDialog.
    ''' </summary>
    Public ReportFile As String

    Private Sub btnOpenReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenReport.Click
        Call LaunchHelp(ReportFile, "The report is in the following location:")
        Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
