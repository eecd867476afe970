Imports AuthorIT.API
Imports AuthorIT.Extensibility
Imports aitextrapi_object_reports
Imports Xunit

''' <summary>The rules, branches and error paths that the reports rest on.</summary>
Public Class RuleTests
    Implements IDisposable

    Private ReadOnly h As New Harness
    Private ReadOnly plugin As Global.aitextrapi_object_reports.aitextrapi_object_reports = h.NewPlugin(New AitApplicationProxy)

    Public Sub Dispose() Implements IDisposable.Dispose
        h.Dispose()
    End Sub

    ''' <summary>The object codes of the rows that GetTopicConfiguration writes for these topics.</summary>
    Private Function ReportedTopics(options As ProcessBook, ParamArray ids As Integer()) As IEnumerable(Of String)
        ' Each call logs in afresh, so it sees any edit made to the library copy before it.
        Dim ctx = h.Login()
        Dim topics = ctx.GetServiceInstance(Of Services.Topic)()
        plugin.AllReleaseStates = ctx.GetServiceInstance(Of Services.ReleaseState)().GetAll()
        ' Styles are loaded only on the first call, as the plug-in keeps them in ParaStyles.
        If plugin.ParaStyles.Count = 0 Then Styles.GetStyles(ctx.GetServiceInstance(Of Services.Style)(), plugin.ParaStyles, plugin.CharStyles, False)
        plugin.SetupCSVFile(h.ReportFile)
        For Each id In ids
            Assert.True(plugin.GetTopicConfiguration(options, topics.Get(id), False, False, False, ctx.GetServiceInstance(Of Services.ObjectCommon)(),
                                                     topics, ctx.GetServiceInstance(Of Services.Hyperlink)(), Dto.PublishType.Word, False))
        Next
        plugin.WriteToCSVFile()
        ' Each row's first field is the topic's object code.
        Return h.Rows().Select(Function(r) r(0))
    End Function

    <Fact>
    Public Sub MatchStylesReportsTopicsWithTheCharacterStyleOrTheParagraphHeadingStyle()
        ' 21 holds character style 11 (Bold) in its text and has heading style 2 (Heading 1); 22 and
        ' 23 hold neither, nor do 25 and 29, which 21 embeds and 22 links to.
        Assert.Equal({"21"}, ReportedTopics(New ProcessBook With {.MatchStyles = True, .StyleType = "CHAR", .FindStyleID = 11}, 21, 22, 23))
        ' The paragraph match on heading style 2 also picks out only 21, and the file set up by
        ' this second call holds only its own row.
        Assert.Equal({"21"}, ReportedTopics(New ProcessBook With {.MatchStyles = True, .StyleType = "PARA", .FindStyleID = 2}, 21, 22, 23))
    End Sub

    <Fact>
    Public Sub PublishingProfileConfigReadsFormatReplacementsAndTemplate()
        Dim format As Integer, template As String = Nothing
        Dim replacements As New Dictionary(Of Long, Long)
        ' Profile 40's XML gives format 1, its template path, and the replacement of topic 23 by
        ' 27 that the Topics in Book report uses.
        AITObjectXML.PublishingProfileConfig(h.Login().GetServiceInstance(Of Services.ObjectCommon)().GetXml(40), format, template, replacements)
        Assert.Equal(1, format)
        Assert.Equal("templates\manual.dotx", template)
        Assert.Equal(27L, replacements(23))

        replacements.Clear()
        ' An empty profile element gives format 0, an empty template rather than Nothing, and no
        ' replacements.
        AITObjectXML.PublishingProfileConfig("<Objects xmlns=""http://www.authorit.com/xml/authorit""><PublishProfile /></Objects>", format, template, replacements)
        Assert.Equal(0, format)
        Assert.Equal("", template)
        Assert.Empty(replacements)
    End Sub

    <Fact>
    Public Sub EmbeddedAndPopupLinkTopicsAreFoundInTheText()
        Dim found As New List(Of Integer)
        ' Each tref counts, nested or not, and a repeated ID is kept twice.
        AITObjectXML.GetEmbeddedTopics("<Text><tref id=""25"" /><p><tref id=""25"" /></p></Text>", found)
        Assert.Equal({25, 25}, found)

        Dim text = "<Text><p>See <href id=""50"">settings</href> and <href id=""51"">the site</href>.</p></Text>"
        ' found still holds 25 twice here yet ends as just 29, so the call replaces the list's
        ' contents.
        AITObjectXML.GetHyperlinkObjectTopics(h.Login().GetServiceInstance(Of Services.Hyperlink)(), text, found)
        Assert.Equal({29}, found)

        ' A link with no link types adds nothing, whatever its targets.
        h.EditLibrary("/Library/Object[@id='50']", Sub(link)
                                                       link.RemoveAttribute("help")
                                                       link.RemoveAttribute("web")
                                                   End Sub)
        AITObjectXML.GetHyperlinkObjectTopics(h.Login().GetServiceInstance(Of Services.Hyperlink)(), text, found)
        ' Topic 29 came from link 50, so the list is now empty.
        Assert.Empty(found)
    End Sub

    <Fact>
    Public Sub FirstThreeParasCountAListItemAndTheParaInIt()
        Dim text1 As String = "", text2 As String = "", text3 As String = ""
        ' A list item counts as a paragraph and so does the paragraph inside it, so B fills slots
        ' two and three and C is never reached.
        plugin.GetTopicTextFirst3Paras("<Text><p>A</p><li><p>B</p></li><p>C</p></Text>", text1, text2, text3)
        Assert.Equal({"A", "B", "B"}, {text1, text2, text3})
        ' With one paragraph, the other two come back empty rather than keeping B from the call
        ' above.
        plugin.GetTopicTextFirst3Paras("<Text><p>A</p></Text>", text1, text2, text3)
        Assert.Equal({"A", "", ""}, {text1, text2, text3})
    End Sub

    <Fact>
    Public Sub GetLocalVariableRefusesAMissingVariableAndOneThatIsNotAVariantCriterion()
        ' Marks the variable as not a variant criterion; the next edit removes it entirely.
        h.EditLibrary("/Library/Variable[@name='Customer']", Sub(variable) variable.SetAttribute("criteria", "false"))
        Assert.False(plugin.GetLocalVariable(h.Login().GetServiceInstance(Of Services.Variable)(), New Dto.Variable))
        h.EditLibrary("/Library/Variable[@name='Customer']", Sub(variable) variable.ParentNode.RemoveChild(variable))
        Assert.False(plugin.GetLocalVariable(h.Login().GetServiceInstance(Of Services.Variable)(), New Dto.Variable))
        ' Each refusal shows its own message box, in this order.
        Assert.Equal({"ERROR: <Customer> is not a variant variable, which cannot be used.",
                      "ERROR: The Locale variant variable, <Customer>, is not set up in the Library."}, h.Messages)
    End Sub

    <Fact>
    Public Sub LicenceRefusesAnEmptyAndAGarbledKey()
        ' With an empty key and no licence file in the folder, the file's absence is logged.
        Assert.False(New Licence("", h.Folder).IsValidKey("Example Company"))
        ' A key that fails to decrypt is logged as such.
        Assert.False(New Licence("bm90IGEga2V5", h.Folder).IsValidKey("Example Company"))
        Dim log = IO.File.ReadAllText(h.LogFile)
        Assert.Contains("Licence file does not exist", log)
        Assert.Contains("ERROR: Invalid licence. Error decrypting licence key.", log)
    End Sub

    <Fact>
    Public Sub SetLogFileJoinsAFolderWithAndWithoutATrailingSeparator()
        ' With a trailing backslash the stored name is the bare file name; without one, the
        ' separator is put in front of the name.
        Harness.Settings.LogFileFolderV2 = h.Folder & "\"
        Assert.True(General.SetLogFile("run.log"))
        Assert.Equal("run.log", Logs.strLogFileName)
        Harness.Settings.LogFileFolderV2 = h.Folder
        Assert.True(General.SetLogFile("run.log"))
        Assert.Equal("\run.log", Logs.strLogFileName)
        Logs.WriteLog("joined")
        ' The name with the leading backslash still makes a file named run.log in the folder.
        Assert.True(IO.File.Exists(IO.Path.Combine(h.Folder, "run.log")))
    End Sub

    <Fact>
    Public Sub LogPluginInformationFindsTheHostAndRefusesAnEditionMismatch()
        Assert.True(General.LogPluginInformation())
        Try
            ' The edition is shared state, so Finally restores it for later tests even when the
            ' assertion fails.
            Help.AUTHORIT_EDITION = "Cloud"
            Assert.False(General.LogPluginInformation())
        Finally
            Help.AUTHORIT_EDITION = "On Premises"
        End Try
        ' The mismatch is logged as a compilation error.
        Assert.Contains("ERROR: COMPILATION ERROR. Cloud and On Premises modules mismatch.", IO.File.ReadAllText(h.LogFile))
    End Sub

End Class
