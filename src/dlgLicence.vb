Imports System.Windows.Forms

Public Class dlgLicence

    Public dlgApplicationLicence As Licence

    ''' <summary>
    ''' The dialog closes only when ApplyChanges returns True, which in the shown code it always
    ''' does.
    ''' </summary>
    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        If ApplyChanges() Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the fields but leaves the dialog open.
    ''' </summary>
    Private Sub btnApply_Click(sender As System.Object, e As System.EventArgs) Handles btnApply.Click
        ApplyChanges()
    End Sub

    ''' <summary>
    ''' Resets the licence fields and logging options to their defaults, saves them, then clears
    ''' plugin settings through sysvars and closes the dialog.
    ''' </summary>
    Private Sub btnClearSettings_Click(sender As Object, e As EventArgs) Handles btnClearSettings.Click
        My.Settings.RegisteredCompany = ""
        My.Settings.RegisteredEmail = ""
        My.Settings.Key = ""
        My.Settings.DebugLevel = 1
        My.Settings.LogFileFolderV2 = ""
        My.Settings.ClearLogFile = True
        My.Settings.Save()

        sysvars.ClearPluginSettings()

        Me.Close()
    End Sub

    ''' <summary>
    ''' Loads the saved licence values into the text boxes and puts focus on the company box.
    ''' </summary>
    Private Sub dlgLicence_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Me.Text = sysvars.APP_NAME & " Licence"

        Me.txtRegisteredCompany.Text = My.Settings.RegisteredCompany
        Me.txtRegisteredEmail.Text = My.Settings.RegisteredEmail
        Me.txtKey.Text = My.Settings.Key
        Me.txtRegisteredCompany.Select()
        Me.btnClearSettings.Visible = True
    End Sub

    ''' <summary>
    ''' Copies the three text boxes into settings and saves them at once; the key is stored as
    ''' typed, with no check.
    ''' </summary>
    Public Function ApplyChanges() As Boolean
        My.Settings.Key = txtKey.Text
        My.Settings.RegisteredCompany = Me.txtRegisteredCompany.Text
        My.Settings.RegisteredEmail = Me.txtRegisteredEmail.Text
        My.Settings.Save()
        Return True
    End Function

End Class
