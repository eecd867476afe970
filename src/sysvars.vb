''' <summary>
''' Holds the plug-in's identity strings as module-level globals and provides a routine that
''' restores its saved default settings to fixed values.
''' </summary>
Module sysvars
    ' Application Global variables
    Public APP_ID = "8F8621D3-E694-4E9E-91E9-B59A56A930F5"
    Public PLUGIN_VERSION = "2.14.0.0"
    Public APP_NAME = "Author-it Extras Plug-in - Object Reports"
    Public APP_SHORT_NAME = "aitextrapi_object_reports"
    Public COPYRIGHT_MESSAGE = ""

    Public Sub ClearPluginSettings()
        With My.Settings
            .DefSaveToFile = ""
            .DefPublishingProfile = 0
            .DefStyleType = ""
            .DefExactMatch = False
            .DefMatchCase = False
            .DefFindStyle = 0
            .DefFindText = ""
            .DefMatchStyles = False
            .DefCreateNewBook = False
            .DefIncludeHeadingStyles = False
            .DefIncludeVariantTopics = False
            .DefTruncateCol1 = "Field Label:"
            .DefReportHeadingCol1 = "FIELD_CODE"
            .DefReportHeadingCol2 = "FIELD_HELP_TEXT"
            ' Writes the reset values to the user's settings store; without this call they last
            ' only for the current run.
            .Save()
        End With
    End Sub

End Module
