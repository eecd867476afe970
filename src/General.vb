' Start-up helpers for the Author-it plug-in that share state through module-level globals: the
' three form references here, plus LogDir and strLogFileName, which SetLogFile fills in.
' LogPluginInformation reports the path built from strLogFileName, so that path means something
' only after SetLogFile has set it. LogPluginInformation also checks the build flags against the
' running host through CheckAuthorItVersion. CheckLicence loops through the licence dialog until a
' Licence object accepts the company name or the user cancels.
Imports AuthorIT.API

Module General
    Public ProgressForm As frmProgress
    Public OptionsForm As dlgOptions
    Public HelpForm As frmHelp

    Public Function LogPluginInformation() As Boolean
        Dim Status As Boolean = True

        WriteLogDebug(1, "Logging to: " & FullLogFileName(strLogFileName))
        WriteLogDebug(1, "Plugin Name: " & APP_NAME)
        WriteLogDebug(1, "Build Date: " & BUILD_DATE)
        WriteLogDebug(1, "Plugin Version Number: " & PLUGIN_VERSION)
        WriteLogDebug(1, "Base Version Number: " & BASE_VERSION)

        WriteLogDebug(1, "Author-it Edition: " & AUTHORIT_EDITION)
        WriteLogDebug(1, "Compiled for Cloud?: " & CLOUD_VERSION)

        WriteLogDebug(1, COPYRIGHT)
        WriteLogDebug(1, COPYRIGHT_MESSAGE)
        ' Both flags are fixed at build time, so a cloud build reporting the on-premises edition,
        ' or the reverse, fails here; the version check below still runs, so both problems are
        ' logged in one pass.
        If (CLOUD_VERSION And AUTHORIT_EDITION = "On Premises") Or (Not CLOUD_VERSION And AUTHORIT_EDITION = "Cloud") Then
            WriteLogDebug(1, "ERROR: COMPILATION ERROR. Cloud and On Premises modules mismatch.")
            Status = False
        End If

        If Not CheckAuthorItVersion() Then
            Status = False
        End If

        Return Status

    End Function

    Public Sub UpgradeSettings()
        ' The upgrade runs once. The flag is true for a new settings version, Upgrade copies the
        ' previous version's values, and clearing and saving the flag stops it repeating on the
        ' next start.
        If (My.Settings.UpgradeSettings) Then
            My.Settings.Upgrade()
            My.Settings.Reload()
            My.Settings.UpgradeSettings = False
            My.Settings.Save()
        End If
    End Sub

    Public Function SetLogFile(ByVal LogFileName As String) As Boolean
        Dim Status As Boolean = True
        Dim strLogFolder As String = ""

        ' An empty setting means no folder has been chosen. Cloud builds default to X:\ and save
        ' it, while on-premises builds read the library logs location from the current user's
        ' registry, which is not saved. A missing registry value gives an empty string, which then
        ' fails the directory test.
        If My.Settings.LogFileFolderV2 = "" Then
            If CLOUD_VERSION Then
                My.Settings.LogFileFolderV2 = "X:\"
                My.Settings.Save()
                strLogFolder = My.Settings.LogFileFolderV2
            Else
                strLogFolder = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Author-it Software\Author-it\5.0\Library", "LogsLocation", "")
            End If
        Else
            strLogFolder = My.Settings.LogFileFolderV2
        End If


        ' Gives the user a chance to set the folder; the folder saved there is read again before
        ' the check below decides the result.
        If My.Computer.FileSystem.DirectoryExists(strLogFolder) = False Then
            OptionsForm = New dlgOptions
            MsgBox("Please set up program options, including the log folder.", vbCritical, APP_NAME)
            OptionsForm.ShowDialog()
            strLogFolder = My.Settings.LogFileFolderV2
        End If

        ' An empty or still missing folder after the dialog returns False and leaves LogDir and
        ' strLogFileName unchanged.
        If strLogFolder = "" Or My.Computer.FileSystem.DirectoryExists(strLogFolder) = False Then
            Status = False
        Else
            LogDir = strLogFolder
            ' A separator is added only when the folder lacks a trailing backslash. With C:\Logs\
            ' the name stays app.log; with C:\Logs it becomes \app.log. Either way, LogDir
            ' followed by strLogFileName has exactly one backslash.
            If Mid(LogDir, Len(LogDir), 1) = "\" Then
                strLogFileName = LogFileName
            Else
                strLogFileName = "\" & LogFileName
            End If
        End If

        Return Status

    End Function

    'Check that the Application is Licenced Correctly
    Public Function CheckLicence(ByVal applicationContext As AuthorIT.API.ApplicationContext, ByRef ApplicationLicence As Licence) As Boolean
        Dim LicenceDialog As New dlgLicence
        Dim NumUsers As Integer = CommonAuthorITProcs.GetNumberOfActiveUsers(applicationContext)
        Dim CompanyName As String = CommonAuthorITProcs.GetCompanyName(applicationContext)
        Dim DomainName As String = UCase(Environment.UserDomainName)

        WriteLogDebug(1, "Number of Active Users: " & NumUsers & " (includes users in groups)")
        WriteLogDebug(1, "Company Name (in Administrator): " & CompanyName)
        WriteLogDebug(1, "Domain Name: " & DomainName)


        ' IsValidKey decrypts the key held by the Licence object, so after each accepted dialog
        ' the key is reloaded from settings before the next pass. The loop ends only on a valid
        ' key or Cancel.
        Do While ApplicationLicence.IsValidKey(CompanyName) = False
            WriteLogDebug(1, "ERROR: Invalid Licence")
            MsgBox("ERROR: Invalid Licence", vbExclamation, APP_NAME)
            If LicenceDialog.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                CheckLicence = False
                ' The cancel path re-enables the progress window's Close button, so ProgressForm
                ' must already exist.
                ProgressForm.btnClose.Enabled = True
                Exit Function
            Else
                ApplicationLicence.KeyEncrypted = My.Settings.Key
            End If
        Loop

        CheckLicence = True

    End Function

    Public Function CheckAuthorItVersion() As Boolean
        Dim LoadedModule As ProcessModule

        CheckAuthorItVersion = False

        ' Returns on the first loaded module whose path contains Authorit.exe. If none matches,
        ' the loop ends, the error is logged and the initial False is returned.
        For Each LoadedModule In Process.GetCurrentProcess().Modules
            Dim strModuleName As String = LoadedModule.FileName

            If InStr(strModuleName, "Authorit.exe") Then
                Dim Info = System.Diagnostics.FileVersionInfo.GetVersionInfo(strModuleName)

                WriteLogDebug(1, "Author-it Version: " & Info.ProductVersion)
                WriteLogDebug(1, "This plug-in is for Author-it Version: " & AIT_ITIL_VERSION & " (" & AIT_VERSION & ")")
                ' This is a prefix match: if AIT_VERSION were 6.5, the host versions 6.5.1 and
                ' 6.50.2 both pass, but 6.4.9 fails.
                If Info.ProductVersion.StartsWith(AIT_VERSION) Then
                    Return True
                Else
                    WriteLogDebug(1, "Incompatible plug-in version for this version of Author-it.")
                    Return False
                End If


            End If
        Next
        WriteLogDebug(1, "ERROR: Could not get Author-it version number.")
    End Function

    Public Function IsBrinevanPC() As Boolean

        ' The domain is upper-cased before comparing, so the case of the current domain name does
        ' not matter.
        IsBrinevanPC = UCase(Environment.UserDomainName) = "DEVPC001"


    End Function

    Public Sub PutFormOnScreen(ByVal ThisForm As Form)


        Dim screenSize = My.Computer.Screen.WorkingArea.Size

        ' Only the right and top edges are tested against the working area. A form beyond either
        ' one, such as Right 2000 on a 1920-wide area, is moved to the top-left corner.
        If ThisForm.Right > screenSize.Width Then

            ThisForm.Location = New Point(0, 0)
        End If

        If ThisForm.Top > screenSize.Height Then
            ThisForm.Location = New Point(0, 0)
        End If
    End Sub


End Module
