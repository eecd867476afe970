''' <summary>
''' A dialog that collects options for a book report: a publishing profile, a save-to file, and
''' optional matching by style and text. Load fills the controls from saved user settings, and a
''' valid OK writes them back. The caller must fill the public dictionaries before the form loads,
''' because the combo boxes bind to them by Key and Value. The paragraph and character radio buttons
''' switch the style combo between the two style dictionaries. The match-styles checkbox turns the
''' matching controls on and off through SetFormElements. A valid OK also shows ProgressForm with
''' its close button disabled.
''' </summary>
Public Class frmProcessBook

    'Backup dictionary of form data
    Public PublishingProfiles As Dictionary(Of Integer, String)
    ''' <summary>
    ''' These two dictionaries feed cmbFindStyle, and the integer key of the chosen style is what
    ''' gets saved as DefFindStyle.
    ''' </summary>
    Public FormParaStyles As Dictionary(Of Integer, String)
    Public FormCharStyles As Dictionary(Of Integer, String)
    Public LibraryVariables As Dictionary(Of Integer, AuthorIT.API.Dto.Variable)
    Public LibraryVariablesList As Dictionary(Of Integer, String)
    Public LibraryVariablesExlFileObjectsList As Dictionary(Of Integer, String)
    Public ListOfValues As List(Of String)

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim strFindStyleType As String

        ' ValidateForm shows its own message. When it fails, nothing is saved and DialogResult is
        ' left unchanged.
        If ValidateForm() Then

            'Save user session settings
            My.Settings.DefPublishingProfile = cmbPublishingProfile.SelectedValue
            My.Settings.DefSaveToFile = txtSaveToFile.Text

            ' Only two style types are stored, and any state other than paragraph is saved as
            ' CHAR. Load uses the same two-way test, so the choice round-trips.
            If rdoParagraph.Checked = True Then
                strFindStyleType = "PARA"
            Else
                strFindStyleType = "CHAR"
            End If

            My.Settings.DefStyleType = strFindStyleType
            My.Settings.DefFindStyle = cmbFindStyle.SelectedValue
            My.Settings.DefFindText = txtFindText.Text
            My.Settings.DefExactMatch = chkExactMatch.Checked
            My.Settings.DefMatchCase = chkMatchCase.Checked
            My.Settings.DefMatchStyles = chkMatchStyles.Checked
            My.Settings.DefCreateNewBook = chkCreateNewBook.Checked
            My.Settings.DefIncludeHeadingStyles = chkIncludeHeadingStyles.Checked
            My.Settings.DefIncludeVariantTopics = chkIncludeVariants.Checked
            My.Settings.DefIncludeTopicText = chkIncludeTopicText.Checked

            ' Saving here is what lets the next Load restore these values.
            My.Settings.Save()

            ' ProgressForm is the default instance, shown without blocking, and its close button
            ' is disabled before it appears.
            ProgressForm.btnClose.Enabled = False
            ProgressForm.Show()
            ProgressForm.Focus()
            ' Set only once the input is valid, so that a refused OK leaves the dialog open.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Function ValidateForm() As Boolean

        ' Each check exits early with the result still False, so True is returned only when every
        ' check passes.
        ValidateForm = False

        If cmbPublishingProfile.Text = "" Then
            MsgBox("Publishing Profile must be specified.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Application.Info.Title)
            Exit Function
        End If

        If txtSaveToFile.Text = "" Then
            MsgBox("You must specify a file to which to save the report.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Application.Info.Title)
            Exit Function
        Else
            ' Only the folder is checked, not the file. For example, "C:\Reports\out.xml" is
            ' accepted if C:\Reports exists, even though out.xml does not yet exist.
            If Not My.Computer.FileSystem.DirectoryExists(My.Computer.FileSystem.GetParentPath(txtSaveToFile.Text)) Then
                MsgBox("Report file name is invalid.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Application.Info.Title)
                Exit Function
            End If
        End If

        ValidateForm = True
    End Function

    Private Sub frmProcessBook_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' A BindingSource over a Dictionary lists KeyValuePair items. The combo therefore shows
        ' each Value and returns the matching integer Key.
        cmbPublishingProfile.DataSource = New BindingSource(PublishingProfiles, Nothing)
        cmbPublishingProfile.ValueMember = "Key"
        cmbPublishingProfile.DisplayMember = "Value"

        cmbPublishingProfile.SelectedValue = My.Settings.DefPublishingProfile
        txtSaveToFile.Text = My.Settings.DefSaveToFile

        ' Setting Checked here can raise the radio button's CheckedChanged handler, which binds
        ' cmbFindStyle as well. The explicit binding below still leaves the right list in place.
        If My.Settings.DefStyleType = "PARA" Then
            rdoParagraph.Checked = True
            cmbFindStyle.DataSource = New BindingSource(FormParaStyles, Nothing)
            cmbFindStyle.ValueMember = "Key"
            cmbFindStyle.DisplayMember = "Value"
        Else
            rdoCharacter.Checked = True
            cmbFindStyle.DataSource = New BindingSource(FormCharStyles, Nothing)
            cmbFindStyle.ValueMember = "Key"
            cmbFindStyle.DisplayMember = "Value"
        End If

        chkMatchStyles.Checked = My.Settings.DefMatchStyles
        chkExactMatch.Checked = My.Settings.DefExactMatch
        chkMatchCase.Checked = My.Settings.DefMatchCase
        txtFindText.Text = My.Settings.DefFindText
        ' The find style is restored only after cmbFindStyle is bound to the dictionary for the
        ' saved style type, since SelectedValue is matched against the keys of the current data
        ' source.
        cmbFindStyle.SelectedValue = My.Settings.DefFindStyle
        chkCreateNewBook.Checked = My.Settings.DefCreateNewBook
        chkIncludeHeadingStyles.Checked = My.Settings.DefIncludeHeadingStyles
        chkIncludeVariants.Checked = My.Settings.DefIncludeVariantTopics
        chkIncludeTopicText.Checked = My.Settings.DefIncludeTopicText

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' This only hides the form. No settings are written, unlike the OK path.
        Me.Hide()
    End Sub

    Private Sub SetFormElements()
        ' All six matching controls follow the match-styles checkbox together.
        If chkMatchStyles.Checked Then
            rdoCharacter.Enabled = True
            rdoParagraph.Enabled = True
            cmbFindStyle.Enabled = True
            txtFindText.Enabled = True
            chkExactMatch.Enabled = True
            chkMatchCase.Enabled = True
        Else
            rdoCharacter.Enabled = False
            rdoParagraph.Enabled = False
            cmbFindStyle.Enabled = False
            txtFindText.Enabled = False
            chkExactMatch.Enabled = False
            chkMatchCase.Enabled = False
        End If

        ' The heading-styles option is enabled only for paragraph matching with match-styles on.
        ' For example, choosing Character while match-styles is checked disables it.
        If chkMatchStyles.Checked And rdoParagraph.Checked Then
            chkIncludeHeadingStyles.Enabled = True
        Else
            chkIncludeHeadingStyles.Enabled = False
        End If

    End Sub

    Private Sub dlgSave_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dlgSave.FileOk
        txtSaveToFile.Text = dlgSave.FileName
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The dialog starts at the current path. FileOk copies the chosen path back into the text
        ' box.
        dlgSave.FileName = txtSaveToFile.Text
        dlgSave.ShowDialog()
    End Sub

    Private Sub chkMatchStyles_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMatchStyles.CheckedChanged
        SetFormElements()
    End Sub

    Private Sub rdoParagraph_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoParagraph.CheckedChanged
        SetFormElements()
        ' This rebinding does not test Checked, so it also runs when this button is cleared by a
        ' switch to the other radio button.
        cmbFindStyle.DataSource = New BindingSource(FormParaStyles, Nothing)
        cmbFindStyle.ValueMember = "Key"
        cmbFindStyle.DisplayMember = "Value"

    End Sub

    Private Sub rdoCharacter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoCharacter.CheckedChanged
        SetFormElements()
        cmbFindStyle.DataSource = New BindingSource(FormCharStyles, Nothing)
        cmbFindStyle.ValueMember = "Key"
        cmbFindStyle.DisplayMember = "Value"

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The help address is built by appending the topic page name to HELP_URL.
        Call Help.LaunchHelp(CommonSysVars.HELP_URL & "aitextrapi-object_reports", "")
    End Sub

    Private Sub cmbFindStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFindStyle.SelectedIndexChanged

    End Sub
End Class
