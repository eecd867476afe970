''' <summary>
''' Lets the user choose a topic template, a primary and a variant release state, and a report file,
''' then hands those choices on. On load, each combo box is bound to one of the three public
''' dictionaries and preselected from the saved user settings. The caller must fill the dictionaries
''' before the form loads. On OK, ValidateForm checks the inputs. If they pass, the choices go back
''' into the settings, the progress form is shown, and the dialog closes with an OK result.
''' </summary>
Public Class frmLocalisedTopicReport

    ''' <summary>
    ''' Each dictionary maps an integer id (the Key, which is what gets saved) to the text shown in
    ''' its combo box (the Value).
    ''' </summary>
    Public TopicTemplates As Dictionary(Of Integer, String)
    Public PrimaryObjectReleaseStates As Dictionary(Of Integer, String)
    Public VariantObjectReleaseStates As Dictionary(Of Integer, String)

    Private Sub frmLocalisedTopicReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        txtSaveToFile.Text = My.Settings.DefSaveToFile

        ' Topic Templates
        cmbTopicTemplates.DataSource = New BindingSource(TopicTemplates, Nothing)
        ' A BindingSource over a dictionary lists KeyValuePair items, so "Key" and "Value" name
        ' that pair's properties.
        cmbTopicTemplates.ValueMember = "Key"
        cmbTopicTemplates.DisplayMember = "Value"
        ' Preselecting must come after binding, because SelectedValue is looked up among the bound
        ' items.
        cmbTopicTemplates.SelectedValue = My.Settings.DefTopicTemplates

        ' Primary Release States
        With cmbPrimaryReleaseStates
            .DataSource = New BindingSource(PrimaryObjectReleaseStates, Nothing)
            .ValueMember = "Key"
            .DisplayMember = "Value"
        End With
        cmbPrimaryReleaseStates.SelectedValue = My.Settings.DefPrimaryReleaseState

        ' Variant Release States
        With cmbVariantReleaseStates
            .DataSource = New BindingSource(VariantObjectReleaseStates, Nothing)
            .ValueMember = "Key"
            .DisplayMember = "Value"
        End With
        cmbVariantReleaseStates.SelectedValue = My.Settings.DefVariantReleaseState
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If ValidateForm() Then
            ' Do it!
            My.Settings.DefSaveToFile = txtSaveToFile.Text
            ' SelectedValue holds the dictionary Key, so CInt turns it into the integer id stored
            ' in settings.
            My.Settings.DefTopicTemplates = CInt(cmbTopicTemplates.SelectedValue)
            My.Settings.DefPrimaryReleaseState = CInt(cmbPrimaryReleaseStates.SelectedValue)
            My.Settings.DefVariantReleaseState = CInt(cmbVariantReleaseStates.SelectedValue)
            My.Settings.Save()
            ' The progress form's Close button starts disabled.
            ProgressForm.btnClose.Enabled = False
            ProgressForm.Show()
            ProgressForm.Focus()
            ' Set only once the input is valid, so that a refused OK leaves the dialog open.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Function ValidateForm() As Boolean
        ' The checks run in order and stop at the first failure. Each failure shows its own
        ' message and returns False.
        Dim valid As Boolean
        valid = False
        If cmbTopicTemplates.Text = "" Then
            MsgBox("Topic Template must be specified.", MsgBoxStyle.Exclamation, My.Application.Info.Title)
        ElseIf cmbPrimaryReleaseStates.Text = "" Then
            MsgBox("Primary Release State must be specified.", MsgBoxStyle.Exclamation, My.Application.Info.Title)
        ElseIf cmbVariantReleaseStates.Text = "" Then
            MsgBox("Variant Release State must be specified.", MsgBoxStyle.Exclamation, My.Application.Info.Title)
        ElseIf txtSaveToFile.Text = "" Then
            MsgBox("You must specify a file to which to save the report.", MsgBoxStyle.Exclamation, My.Application.Info.Title)
        ElseIf Not My.Computer.FileSystem.DirectoryExists(My.Computer.FileSystem.GetParentPath(txtSaveToFile.Text)) Then
            MsgBox("Report file name is invalid.", MsgBoxStyle.Exclamation, My.Application.Info.Title)
        Else
            valid = True
        End If
        Return valid
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The dialog opens on the current path. A chosen name is copied back in dlgSave_FileOk.
        dlgSave.FileName = txtSaveToFile.Text
        dlgSave.ShowDialog()
    End Sub

    Private Sub txtSaveToFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSaveToFile.TextChanged

    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

    End Sub

    Private Sub dlgSave_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dlgSave.FileOk
        ' FileOk fires only when the user confirms, so cancelling the dialog leaves the path
        ' unchanged.
        txtSaveToFile.Text = dlgSave.FileName
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

    End Sub
End Class
