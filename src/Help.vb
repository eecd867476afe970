Module Help

    'Launch the browser for the help for the plug-in
    Public Sub LaunchHelp(ByVal HelpURL As String, ByVal HelpMessage As String)

        Call Process.Start(HelpURL)
    End Sub
    ''' <summary>
    ''' Must be exactly "On Premises" or "Cloud" to match the CLOUD_VERSION check.
    ''' </summary>
    Public AUTHORIT_EDITION = "On Premises"   'On Premises, Cloud
End Module
