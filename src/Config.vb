' Reads one appSettings value from a config file beside the plug-in's DLL, returning an empty
' string when the file, the key or the read is missing or fails.
Imports System.Configuration

Module Config
    Public CONFIG_FILENAME As String = "plugin.config"

    Function GetConfigValue(ItemName As String) As String

        Try
            ' Uses the executing assembly's folder, so the file is found beside the DLL rather
            ' than in the host's working directory.
            Dim ConfigLocation As String = GetDLLPath() & "\" & CONFIG_FILENAME
            If Not IO.File.Exists(ConfigLocation) Then Return ""

            Dim configFile = New ExeConfigurationFileMap With {
.ExeConfigFilename = ConfigLocation
}
            Dim config = ConfigurationManager.OpenMappedExeConfiguration(configFile, ConfigurationUserLevel.None, True)
            Dim settings = config.AppSettings.Settings
            ' A missing key returns an empty string, the same as a key whose value is empty.
            If (settings.AllKeys.Contains(ItemName)) Then
                Return settings.Item(ItemName).Value
            Else
                Return ""
            End If

        Catch

        End Try
        Return ""

    End Function

    ''' <summary>
    ''' The folder that holds the plug-in's own DLL.
    ''' </summary>
    Function GetDLLPath() As String
        Return IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)
    End Function

End Module
