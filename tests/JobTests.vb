Imports AuthorIT.API
Imports AuthorIT.Extensibility
Imports aitextrapi_object_reports
Imports Xunit

''' <summary>
''' One test for each thing the plug-in does (its entries, reports, dialogs and log), run as domain
''' BRAVAREL (the README's test command sets it).
''' Each report runs through its registered entry up to the licence check, which refuses; then the
''' test goes on behind the check, calling the plug-in's public members in the order the report does.
''' </summary>
Public Class JobTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own harness folder, settings
    ''' and timer. The harness must come first because the plug-in field below uses it.
    ''' </summary>
    Private ReadOnly h As New Harness
    Private ReadOnly proxy As New AitApplicationProxy
    ''' <summary>
    ''' NewPlugin registers the entries on this proxy, then overwrites the saved settings and sets
    ''' the log in the harness folder.
    ''' </summary>
    Private ReadOnly plugin As Global.aitextrapi_object_reports.aitextrapi_object_reports = h.NewPlugin(proxy)

    Public Sub Dispose() Implements IDisposable.Dispose
        h.Dispose()
    End Sub

    <Fact>
    Public Sub LoadRegistersFiveEntriesWithIcons()
        ' Fails at once under any domain other than the one the test command sets.
        Assert.Equal("BRAVAREL", UCase(Environment.UserDomainName))
        ' Loading the plug-in has already run the settings upgrade, so the flag reads False here.
        Assert.False(Harness.Settings.UpgradeSettings)
        ' Entries are checked in registration order: three on the context menu and two on the
        ' toolbar, five in all.
        Assert.Equal({"Copy all details to clipboard", "Object Reports: Topic Text Report...", "Object Reports: Topics in Book..."},
                     proxy.ContextMenuEntries.Select(Function(c) c.PluginName))
        Assert.Equal({"Localised Topics Report", "Generate References Spreadsheet"}, proxy.ToolbarButtons.Select(Function(t) t.PluginName))
        Assert.Equal(16, proxy.ContextMenuEntries(0).IconImage.Width)
        Assert.All(proxy.ToolbarButtons, Sub(t) Assert.Equal(32, t.IconImage.Width))
    End Sub

    <Fact>
    Public Sub CopyDetailsStopsAtTheLicenceCheck()
        ' Seeding the clipboard means an unchanged value proves that the refused report copied
        ' nothing.
        Windows.Forms.Clipboard.SetText("before")
        h.Run(proxy, "Copy all details to clipboard", 21, 31)
        ' The harness answers the licence dialog with Cancel. That is the refusal AssertRefused
        ' expects: one dialog, the error shown twice and no report file.
        h.AssertRefused()
        Assert.Equal("before", Windows.Forms.Clipboard.GetText())

        Dim variables = h.Login().GetServiceInstance(Of Services.Variable)()
        ' Behind the check, the report's variant lookup is called directly and fills the plug-in's
        ' three collections.
        VariablesAndVariants.GetLibraryVariantVariables(variables, plugin.LibraryVariants, plugin.LibraryVariantsList, plugin.LibraryVariantsExlFileObjectsList)
        Assert.Equal({"SYS_LOCALE", "Customer"}, plugin.LibraryVariantsList.Values)
        Assert.Equal({"SYS_LOCALE", "Customer"}, plugin.LibraryVariantsExlFileObjectsList.Values)
    End Sub

    <Fact>
    Public Sub TopicsInBookReportsEveryTopicReachedAndBuildsANewBook()
        h.Run(proxy, "Object Reports: Topics in Book...", 20)
        h.AssertRefused()

        Dim ctx = h.Login()
        Dim objects = ctx.GetServiceInstance(Of Services.ObjectCommon)()
        Dim books = ctx.GetServiceInstance(Of Services.Book)()
        Dim topics = ctx.GetServiceInstance(Of Services.Topic)()
        Dim links = ctx.GetServiceInstance(Of Services.Hyperlink)()
        ' Release states are loaded first, since each row names the topic's state, such as "Draft"
        ' in the first row below.
        plugin.AllReleaseStates = ctx.GetServiceInstance(Of Services.ReleaseState)().GetAll()
        Dim profiles As New Dictionary(Of Integer, String)
        ' Fills profiles with the book's publishing profiles, keyed by object ID.
        plugin.GetPublishingProfilesForBook(20, objects, ctx.GetServiceInstance(Of Services.Publishing)(), profiles)
        Assert.Equal("Word Manual", profiles(40))
        ' Styles are loaded before processing because rows name styles by name and ID, such as
        ' "Heading 1 (2)".
        Styles.GetStyles(ctx.GetServiceInstance(Of Services.Style)(), plugin.ParaStyles, plugin.CharStyles, False)
        Dim options As New ProcessBook With {.IncludeVariantTopics = True, .IncludeTopicText = True, .CreateNewBook = True,
            .PublishingProfile = objects.GetObjectBrief(40), .NewBook = New Dto.Book With {.Description = "User Guide - Topics in Book Report"}}
        ' Reads the profile's settings into the plug-in, including the replacement of topic 23 by
        ' 27 that the rows below reflect.
        plugin.GetPublishingProfileConfiguration(options.PublishingProfile, objects, Dto.PublishType.Word, False)
        plugin.SetupCSVFile(h.ReportFile)
        ' The new book is created before processing so that the topics reached can go into its
        ' table of contents.
        Assert.True(plugin.CreateNewBook(books, options.NewBook))
        Assert.True(plugin.ProcessBook(options, books.Get(20), objects, books, topics, links, True, 0, 0))
        Assert.True(plugin.WriteToCSVFile())
        ' Saves the new book, whose table of contents is read back below through a fresh login.
        books.Update(options.NewBook)

        ' 21 with its variants 31 and 32 and its embedded 25; 22 with its variant 26 and its popup-link
        ' topic 29; 24 from the nested book; 27 in place of 23, as the profile replaces it.
        Dim rows = h.Rows()
        Assert.Equal({"21", "31", "32", "25", "22", "26", "29", "24", "27"}, rows.Select(Function(r) r(0)))
        ' The first row in full; none of the four Yes/No columns after the release state is set
        ' for topic 21.
        Assert.Equal({"21", "Draft", "No", "No", "No", "No", "Installing", "Installing", "Installing", "Installing",
                      "Procedure Template (10)", "Heading 1 (2)", "Heading 1 (2)", "Install the product.", "Run setup.", ""}, rows(0))
        ' Column 2 is set on the row of variant 31, column 3 on embedded topic 25, column 4 on
        ' popup-link topic 29 and column 5 on topic 22.
        Assert.Equal("Yes", rows(1)(2))
        Assert.Equal("Yes", rows(3)(3))
        Assert.Equal("Yes", rows(6)(4))
        Assert.Equal("Yes", rows(4)(5))
        Dim stored = h.Login().GetServiceInstance(Of Services.Book)().Get(options.NewBook.ObjectId)
        Assert.Equal("User Guide - Topics in Book Report", stored.Description)
        ' The stored contents leave out variants 31, 32 and 26, and hold 27 where 23 would be.
        Assert.Equal({21, 25, 22, 29, 24, 27}, stored.TableOfContents.Select(Function(entry) entry.ObjectId))
    End Sub

    <Fact>
    Public Sub TopicTextReportStopsAtTheLicenceCheck()
        h.Run(proxy, "Object Reports: Topic Text Report...", 28, 20)
        h.AssertRefused()
    End Sub

    <Fact>
    Public Sub LocalisedTopicsReportPairsEachPrimaryTopicWithItsLocalisedVariants()
        ' No context entry has this name, so Run falls back to the toolbar button, here with no
        ' objects selected.
        h.Run(proxy, "Localised Topics Report")
        h.AssertRefused()

        Dim ctx = h.Login()
        Dim variables = ctx.GetServiceInstance(Of Services.Variable)()
        Dim topics = ctx.GetServiceInstance(Of Services.Topic)()
        Dim locale As New Dto.Variable
        ' Fills locale with the library's locale variable and returns True when it exists and is a
        ' variant criterion.
        Assert.True(plugin.GetLocalVariable(variables, locale))
        Assert.Equal("Customer", locale.Name)
        Dim value As String = ""
        ' Variant 31 has a value for the locale variable; variant 26 has none, so the call below
        ' returns False.
        Assert.True(plugin.GetLocaleAssignment(variables, locale.VariableId, 31, value))
        Assert.Equal("Acme", value)
        Assert.False(plugin.GetLocaleAssignment(variables, locale.VariableId, 26, value))
        Dim text As String = ""
        Assert.True(plugin.GetTopicText(topics, 21, text))
        ' Paragraph text is joined with no separator, so "Install the product." and "Run setup."
        ' become one string.
        Assert.Equal("Install the product.Run setup.", text)
    End Sub

    <Fact>
    Public Sub ReferencesSpreadsheetGivesTheTextAndTheFirstLinksUrls()
        h.Run(proxy, "Generate References Spreadsheet")
        h.AssertRefused()

        Dim ctx = h.Login()
        Dim topics = ctx.GetServiceInstance(Of Services.Topic)()
        Dim text As String = "", linkId As String = "", url As String = ""
        plugin.GetTopicRefernceInfo(topics, ctx.GetServiceInstance(Of Services.Hyperlink)(), topics.Get(24), text, linkId, url)
        Assert.Equal("Terms are listed on the vendor site.", text)
        Assert.Equal("51", linkId)
        ' Only the first link's ID is returned, and its URLs are joined with a semicolon and a
        ' space.
        Assert.Equal("https://www.vendor.example/terms; https://www.vendor.example/glossary", url)
    End Sub

    <Fact>
    Public Sub LicenceFileBesideTheLibraryIsReadAndItsKeyStillRefused()
        ' The licence file holds three lines: key, email and company, in the order the assertions
        ' below read back.
        IO.File.WriteAllLines(IO.Path.Combine(h.Folder, "aitextrapi_object_reports.lic"), {"bm90IGEga2V5", "someone@example.com", "Example Company"})
        ' Creating a Licence with an empty key, in the folder found through the login, reads the
        ' file into the saved settings.
        Dim licence As New Licence("", CommonAuthorITProcs.GetLicenceFolder(h.Login()))
        Assert.Equal("bm90IGEga2V5", Harness.Settings.Key)
        Assert.Equal("someone@example.com", Harness.Settings.RegisteredEmail)
        Assert.Equal("Example Company", Harness.Settings.RegisteredCompany)
        ' The key read from the file is still rejected for that company.
        Assert.False(licence.IsValidKey("Example Company"))
    End Sub

    <Fact>
    Public Sub LicenceDialogSavesOnOKAndClearSettingsResetsEverySetting()
        ' The harness timer runs this once the dialog shows, while ShowDialog blocks the test.
        h.Answer(Of dlgLicence)(Sub(dialog)
                                    dialog.txtRegisteredCompany.Text = "Example Company"
                                    dialog.txtRegisteredEmail.Text = "someone@example.com"
                                    dialog.txtKey.Text = "bm90IGEga2V5"
                                    dialog.OK_Button.PerformClick()
                                End Sub)
        Assert.Equal(Windows.Forms.DialogResult.OK, New dlgLicence().ShowDialog())
        Assert.Equal("bm90IGEga2V5", Harness.Settings.Key)
        Assert.Equal("someone@example.com", Harness.Settings.RegisteredEmail)
        Assert.Equal("Example Company", Harness.Settings.RegisteredCompany)

        ' A value other than the default, so that the reset can be seen restoring "Field Label:".
        Harness.Settings.DefTruncateCol1 = "Prefix:"
        h.Answer(Of dlgLicence)(Sub(dialog) dialog.btnClearSettings.PerformClick())
        ' Clear Settings resets the settings and closes the dialog with Cancel.
        Assert.Equal(Windows.Forms.DialogResult.Cancel, New dlgLicence().ShowDialog())
        Assert.Equal("", Harness.Settings.Key)
        Assert.Equal("", Harness.Settings.LogFileFolderV2)
        Assert.Equal("", Harness.Settings.DefSaveToFile)
        Assert.Equal("Field Label:", Harness.Settings.DefTruncateCol1)
    End Sub

    <Fact>
    Public Sub OptionsDialogOnAFirstRunSavesTheLogFolderAndSetsTheRunningDebugLevel()
        ' An empty log folder makes SetLogFile treat this as a first run. It shows a message, then
        ' opens the options dialog answered below.
        Harness.Settings.LogFileFolderV2 = ""
        h.Answer(Of dlgOptions)(Sub(dialog)
                                    dialog.txtLogFolder.Text = h.Folder
                                    dialog.txtDebugLevel.Value = 3
                                    dialog.OK_Button.PerformClick()
                                End Sub)
        Assert.True(General.SetLogFile("aitextrapi_object_reports.log"))
        Assert.Equal({"Please set up program options, including the log folder."}, h.Messages)
        Assert.Equal(h.Folder, Logs.LogDir)
        Assert.Equal("3", Harness.Settings.DebugLevel)
        ' The setting is stored as the text "3"; the running level is the number 3.
        Assert.Equal(3, Logs.DEBUG_LEVEL)
        ' What was saved keeps the defaults of the settings that nobody changed.
        Harness.Settings.Reload()
        ' On Mono, KeepDefaultsOnSave rewrites each loaded value before the save, so these string
        ' defaults come back after Reload rather than as empty strings.
        Assert.Equal({"Field Label:", "FIELD_CODE", "FIELD_HELP_TEXT"},
                     {Harness.Settings.DefTruncateCol1, Harness.Settings.DefReportHeadingCol1, Harness.Settings.DefReportHeadingCol2})
    End Sub

    <Fact>
    Public Sub ReportDialogRefusesAnEmptySaveFileAndStaysOpen()
        Dim stayedOpen As Boolean
        Dim afterRefusal As New Windows.Forms.Timer With {.Interval = 200}
        h.Answer(Of frmFSReport)(Sub(dialog)
                                     dialog.txtSaveToFile.Text = ""
                                     ' With an empty file the dialog shows a message, which the
                                     ' harness timer closes, and the dialog itself stays open.
                                     dialog.btnOK.PerformClick()
                                     ' The next try waits until the dialog's message loop has run.
                                     AddHandler afterRefusal.Tick, Sub()
                                                                       afterRefusal.Stop()
                                                                       ' Records whether the refusal left the dialog open,
                                                                       ' before the second, valid try closes it.
                                                                       stayedOpen = dialog.Visible
                                                                       dialog.txtSaveToFile.Text = h.ReportFile
                                                                       dialog.btnOK.PerformClick()
                                                                   End Sub
                                     afterRefusal.Start()
                                 End Sub)
        ' Blocks until the second OK closes the dialog.
        Dim result = New frmFSReport().ShowDialog()
        afterRefusal.Dispose()
        Assert.True(stayedOpen)
        Assert.Equal(Windows.Forms.DialogResult.OK, result)
        ' Only the refusal shows a message; the valid try shows none.
        Assert.Equal({"You must specify a file to which to save the report."}, h.Messages)
    End Sub

    <Fact>
    Public Sub LogKeepsLinesAtOrBelowTheDebugLevelAndCountsErrorsAndWarnings()
        Logs.WriteLog("last run")
        Logs.ClearLog()
        ' Level 2 is above the harness's debug level of 1, so this line is dropped.
        Logs.WriteLogDebug(2, "detail")
        Logs.WriteLogDebug(1, "Error: one")
        Logs.WriteLogDebug(1, "warning: two")
        ' Counting ignores case but needs the word at the start. "Error: one" counts and this line
        ' does not, which gives one error and one warning.
        Logs.WriteLogDebug(1, " error: not at the start")
        Dim log = IO.File.ReadAllText(h.LogFile)
        Assert.DoesNotContain("last run", log)
        Assert.DoesNotContain("detail", log)
        Assert.Contains("Error: one", log)
        Assert.Equal(1, Logs.ErrorCount)
        Assert.Equal(1, Logs.WarningCount)
    End Sub

    <Fact>
    Public Sub FinishedDialogAndOpenLogFileOpenTheirFilesWithTheDesktopsOpener()
        ' A stand-in for xdg-open, first on the PATH, writes down what it is asked to open.
        Dim opened = IO.Path.Combine(h.Folder, "opened.txt")
        ' The script appends its first argument to opened.txt, one line for each open.
        IO.File.WriteAllText(IO.Path.Combine(h.Folder, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & opened & """" & vbLf)
        Diagnostics.Process.Start("chmod", "+x " & IO.Path.Combine(h.Folder, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", h.Folder & ":" & Environment.GetEnvironmentVariable("PATH"))

        h.Answer(Of frmFinished)(Sub(dialog) dialog.btnOpenReport.PerformClick())
        Dim finished As New frmFinished With {.ReportFile = h.ReportFile}
        finished.ShowDialog()
        ProgressForm.Show()
        ' ProgressForm is the one the harness constructor creates; its Open Log File button opens
        ' the current log.
        ProgressForm.btnOpenLogFile.PerformClick()

        Dim deadline = Now.AddSeconds(10)
        ' The opener runs in its own process, so the test polls for up to ten seconds until both
        ' lines have been written.
        Do While (Not IO.File.Exists(opened) OrElse IO.File.ReadAllLines(opened).Length < 2) AndAlso Now < deadline
            Threading.Thread.Sleep(100)
        Loop
        ' The report comes first, then the log, each path passed whole.
        Assert.Equal({h.ReportFile, h.LogFile}, IO.File.ReadAllLines(opened))
    End Sub

End Class
