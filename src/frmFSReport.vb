' Loads four report options from the user's saved settings and lets the user pick the output file
' through a save dialog. On OK, ValidateForm first checks that a file is named and that its folder
' exists. Only when both checks pass are the options written back to settings and saved, the
' progress form shown with its close button disabled, and DialogResult set. A failed check shows a
' message and leaves every value as it was.
Imports System.Windows.Forms

Public Class frmFSReport

    Private Sub frmFSReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtSaveToFile.Text = My.Settings.DefSaveToFile
        txtTruncateCol1.Text = My.Settings.DefTruncateCol1
        txtReportHeadingCol1.Text = My.Settings.DefReportHeadingCol1
        txtReportHeadingCol2.Text = My.Settings.DefReportHeadingCol2
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If (ValidateForm()) Then
            ' Save Settings
            My.Settings.DefSaveToFile = txtSaveToFile.Text
            My.Settings.DefTruncateCol1 = txtTruncateCol1.Text
            My.Settings.DefReportHeadingCol1 = txtReportHeadingCol1.Text
            My.Settings.DefReportHeadingCol2 = txtReportHeadingCol2.Text
            My.Settings.Save()

            ' And run!
            ProgressForm.btnClose.Enabled = False
            ' Show is modeless, so this handler carries on at once and sets DialogResult.
            ProgressForm.Show()
            ProgressForm.Focus()
            ' Set only once the input is valid, so that a refused OK leaves the dialog open.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Function ValidateForm() As Boolean
        ' Every Exit Function below returns this False. Only reaching Return True reports the form
        ' as valid.
        ValidateForm = False

        If (txtSaveToFile.Text = "") Then
            MsgBox("You must specify a file to which to save the report.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Application.Info.Title)
            Exit Function
        End If

        ' Only the folder part must exist, so for "C:\Reports\fs.txt" the check is that
        ' "C:\Reports" exists. The file itself may be new.
        If (Not My.Computer.FileSystem.DirectoryExists(My.Computer.FileSystem.GetParentPath(txtSaveToFile.Text))) Then
            MsgBox("Report file name is invalid.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Application.Info.Title)
            Exit Function
        End If

        Return True
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The text box changes only in FileOk, so cancelling the dialog keeps the typed path.
        dlgSave.FileName = txtSaveToFile.Text
        dlgSave.ShowDialog()
    End Sub

    Private Sub dlgSave_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dlgSave.FileOk
        txtSaveToFile.Text = dlgSave.FileName
    End Sub
End Class
