' Dialog that collects a topic template and a report file path, stores both in user settings, and
' opens the progress window. TopicTemplates must be filled before the form loads; Load binds it to
' the combo box and preselects the saved template. OK runs ValidateForm first, and only on success
' saves the settings and shows ProgressForm with its close button disabled. The save dialog writes
' the chosen path back to the text box only when the user confirms a file.
Imports System.Windows.Forms

Public Class frmReferenceSpreadsheet
    Public TopicTemplates As Dictionary(Of Integer, String)
    Public PrimaryObjectReleaseStates As Dictionary(Of Integer, String)
    Public VariantObjectReleaseStates As Dictionary(Of Integer, String)

    Private Sub frmReferenceSpreadsheet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtSaveToFile.Text = My.Settings.DefSaveToFile

        ' BindingSource wraps the dictionary so that each item is a KeyValuePair, which is why the
        ' members are named "Key" and "Value".
        cmbTopicTemplates.DataSource = New BindingSource(TopicTemplates, Nothing)
        cmbTopicTemplates.ValueMember = "Key"
        cmbTopicTemplates.DisplayMember = "Value"

        cmbTopicTemplates.SelectedValue = My.Settings.DefTopicTemplates
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If (ValidateForm()) Then
            ' Save Settings
            My.Settings.DefSaveToFile = txtSaveToFile.Text
            My.Settings.DefTopicTemplates = CInt(cmbTopicTemplates.SelectedValue)
            My.Settings.Save()

            ' And run!
            ProgressForm.btnClose.Enabled = False
            ProgressForm.Show()
            ProgressForm.Focus()
            ' Set only once the input is valid, so that a refused OK leaves the dialog open.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Function ValidateForm() As Boolean
        ' Each check shows its message and exits, returning False, so only the first failing check
        ' is reported.
        ValidateForm = False

        If (cmbTopicTemplates.Text = "") Then
            MsgBox("Topic Template must be specified.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Application.Info.Title)
            Exit Function
        End If

        If (txtSaveToFile.Text = "") Then
            MsgBox("You must specify a file to which to save the report.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Application.Info.Title)
            Exit Function
        End If

        ' Only the parent folder must exist; the report file itself may be new.
        If (Not My.Computer.FileSystem.DirectoryExists(My.Computer.FileSystem.GetParentPath(txtSaveToFile.Text))) Then
            MsgBox("Report file name is invalid.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Application.Info.Title)
            Exit Function
        End If

        Return True
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        dlgSave.FileName = txtSaveToFile.Text
        ' The dialog's return value is not read here; dlgSave_FileOk copies the confirmed path
        ' back.
        dlgSave.ShowDialog()
    End Sub

    Private Sub txtSaveToFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSaveToFile.TextChanged

    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

    End Sub

    Private Sub dlgSave_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dlgSave.FileOk
        txtSaveToFile.Text = dlgSave.FileName
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
