' Registers a set of commands with the Author-it host and carries them out through the Author-it
' API. One command copies details of the selected objects to the clipboard as tab-separated text,
' and four reports write CSV files: topics in a book, localised topics, a reference spreadsheet
' and topic text. Each command builds its own API context from the click arguments, logs in,
' checks the plug-in set-up and the licence, and then queries services. Logout happens in a
' Finally block. The CSV reports share one in-memory buffer, used in a fixed order: SetupCSVFile
' resets it, AppendCSV builds a row of quoted fields, WriteLineToCSVFile commits the row, and
' WriteToCSVFile writes every row to disk at the end. The book report walks the table of contents
' recursively through ProcessBook, ProcessBookTOC and GetTopicConfiguration, while style names,
' release states and library variants are cached in fields across runs.
Imports AuthorIT.Extensibility
Imports System.Windows.Forms

Public Class aitextrapi_object_reports
    Implements IPlugin

    ''' <summary>
    ''' Replaced after every successful login in any command; the report loops pass it the shared
    ''' response so it can log in again during long runs.
    ''' </summary>
    Private AitAuth As AuthoritAuthentication
    ''' <summary>
    ''' Holds the result of the most recent login, overwritten by each command and handed to
    ''' ReAuthenitcateIfNessary inside the report loops.
    ''' </summary>
    Private response As AuthorIT.API.Dto.LoginResponse

    ''' <summary>
    ''' Rebuilt and checked at the start of every command; its IsTrial flag, together with
    ''' TRIAL_LIMIT and TopicCount, decides when topic processing stops early.
    ''' </summary>
    Public ApplicationLicence As Licence
    ''' <summary>
    ''' Style ID to name maps, filled once by Styles.GetStyles in TopicReport when ParaStyles is
    ''' still empty and then reused for the life of the plug-in object; GetTopicConfiguration looks
    ''' heading style names up here by ID.
    ''' </summary>
    Public ParaStyles As Dictionary(Of Integer, String)
    Public CharStyles As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Filled by CopyDetails and TopicReport from the release state service; GetTopicConfiguration
    ''' searches it by ReleaseStateId to print state names, so TopicReport must load it before
    ''' walking the book.
    ''' </summary>
    Public AllReleaseStates As List(Of AuthorIT.API.Dto.ReleaseState)
    ''' <summary>
    ''' Variant variables keyed by variable ID; CopyDetails uses the keys to separate variant
    ''' assignments, which get their own columns, from the other variable assignments, which are
    ''' joined into the last column.
    ''' </summary>
    Public LibraryVariants As Dictionary(Of Integer, AuthorIT.API.Dto.Variable)
    ''' <summary>
    ''' Maps each library variant variable ID to its name; CopyDetails walks these keys both when
    ''' writing headers and when writing rows, so the two stay in the same column order.
    ''' </summary>
    Public LibraryVariantsList As Dictionary(Of Integer, String)
    Public LibraryVariantsExlFileObjectsList As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Set after the first load in CopyDetails so later runs reuse the three variant dictionaries
    ''' instead of asking the variable service again; library changes made after that first load are
    ''' not seen by this object.
    ''' </summary>
    Public LibraryVariantsLoaded As Boolean = False
    ''' <summary>
    ''' Declared without a type, so it is an Object compared late-bound with TopicCount. With 5,
    ''' ProcessBookTOC raises TopicCount before testing TopicCount &gt; TRIAL_LIMIT, so topics 1 to
    ''' 5 are reported and the sixth (6 &gt; 5) stops processing under a trial licence.
    ''' </summary>
    Public TRIAL_LIMIT = 5
    ''' <summary>
    ''' Reset to 0 by TopicReport and raised once per topic entry in ProcessBookTOC, across nested
    ''' books because it is a field; CopyDetails compares it against the trial limit but does not
    ''' change it.
    ''' </summary>
    Private TopicCount As Integer

    Public Enum PrintSectionStart
        Continuous
        NewColumn
        NextPage
        EvenPage
        OddPage
    End Enum



    ''' <summary>
    ''' Filled by AITObjectXML.PublishingProfileConfig inside GetPublishingProfileConfiguration and
    ''' passed down through ProcessBookTOC into every GetTopicConfiguration call.
    ''' </summary>
    Private PublishingProfileFormat As AuthorIT.API.Dto.PublishType
    ''' <summary>
    ''' Maps an object ID in the book to the ID the chosen publishing profile substitutes for it;
    ''' rebuilt from the profile XML for each Topics in Book run. While it is Nothing,
    ''' GetPublishingProfileReplaecment reports no replacements.
    ''' </summary>
    Private PublishingProfileReplacements As Dictionary(Of Long, Long)
    ''' <summary>
    ''' Set from the profile XML together with the replacements; in this class it is only written to
    ''' the log.
    ''' </summary>
    Private PublishingProfileOverrideTemplate As String

    Private OutputFile As System.IO.StreamWriter
    ''' <summary>
    ''' Target path saved by SetupCSVFile and used only when WriteToCSVFile writes the buffered
    ''' rows.
    ''' </summary>
    Private OutputFileName As String
    ''' <summary>
    ''' The row being built: AppendCSV adds quoted fields to it, and WriteLineToCSVFile moves it
    ''' into OutputTextFile and clears it.
    ''' </summary>
    Private OutputTextLine As String
    ''' <summary>
    ''' Every committed row, headings first, held in memory until WriteToCSVFile writes them all at
    ''' once.
    ''' </summary>
    Private OutputTextFile As List(Of String)

    ''' <summary>
    ''' Host application proxy kept from construction; used to add menu and toolbar entries and to
    ''' refresh objects in the host UI.
    ''' </summary>
    Private _proxy As AitApplicationProxy


    ''' <summary>
    ''' Runs once when the host loads the plug-in. Only the clipboard entry is added for every user;
    ''' the other menu and toolbar entries are added only when the Windows user domain name matches
    ''' fixed values. The cache dictionaries are created at the end, so they exist before any click
    ''' handler can run.
    ''' </summary>
    Public Sub New(ByVal Proxy As AitApplicationProxy)
        _proxy = Proxy
        'Copy global settings from previous version (upgrade)
        General.UpgradeSettings()

        'Set up log file
        Logs.strLogFileName = "aitextra.log"

        Dim ContextMenuArgs As ContextMenuAddArgs
        Dim ToolbarAddArgs As ToolbarAddArgs


        'Set up menus
        Dim USER_DOMAIN As String = UCase(Environment.UserDomainName)

        ContextMenuArgs = New ContextMenuAddArgs
        With ContextMenuArgs
            .PluginName = "Copy all details to clipboard"
            .SelectedObjectsMin = 1
            .SelectedObjectsMax = 0
            .SelectedObjectsSameType = False
            .IconImage = My.Resources.copy_to_clipboard_16x16
            ' Every OnClick target is a thin handler that forwards to the command method of the
            ' same purpose.
            .OnClick = AddressOf clickHandlerCopyDetails
        End With
        _proxy.AddPluginToObjectContextMenu(ContextMenuArgs)

        If (USER_DOMAIN = "MITAREL" Or USER_DOMAIN = "BRAVAREL" Or USER_DOMAIN = "BRAVAREL-VM004") Then
            ContextMenuArgs = New ContextMenuAddArgs
            With ContextMenuArgs
                .PluginName = "Object Reports: Topic Text Report..."
                .SelectedObjectsMin = 1
                .SelectedObjectsMax = 0
                .SelectedObjectsTypes = {AuthorIT.Extensibility.ObjectType.Topic}
                .SelectedObjectsSameType = True
                .OnClick = AddressOf clickHandlerTextInTopicReoprt
            End With
            _proxy.AddPluginToObjectContextMenu(ContextMenuArgs)
        End If

        ' Added for every domain except one; the entry allows exactly one Book to be selected,
        ' which TopicReport relies on when it reads only the first selected object.
        If (USER_DOMAIN <> "MITAREL") Then
            ContextMenuArgs = New ContextMenuAddArgs
            With ContextMenuArgs
                .PluginName = "Object Reports: Topics in Book..."
                .SelectedObjectsMin = 1
                .SelectedObjectsMax = 1
                .SelectedObjectsTypes = {AuthorIT.Extensibility.ObjectType.Book}
                .SelectedObjectsSameType = True
                .OnClick = AddressOf clickHandlerTopicReoprt
            End With
            _proxy.AddPluginToObjectContextMenu(ContextMenuArgs)
        End If

        ContextMenuArgs = New ContextMenuAddArgs
        ' Toolbar buttons go to the main window's Data group and act on the whole library rather
        ' than on a selection, so they set no selection limits.
        If (USER_DOMAIN = "LORRITRA" Or USER_DOMAIN = "BRAVAREL" Or USER_DOMAIN = "BRAVAREL-VM004") Then
            'Localised Topic Report Menu
            ToolbarAddArgs = New ToolbarAddArgs
            With ToolbarAddArgs
                .PluginName = "Localised Topics Report"
                .TargetForm = AuthorIT.Extensibility.TargetForm.MainWindow
                .TargetGroupName = "Data"
                .TargetButtonName = "Localised Topics Report"
                .IconImage = My.Resources.localised_topics_report_32x32
                .Tooltip = "Generate a report of topics and their localised content"
                .OnClick = AddressOf clickHandlerLocalisedTopicReoprt
            End With
            _proxy.AddPluginToToolbar(ToolbarAddArgs)
        End If


        If (USER_DOMAIN = "SOLTAREL" Or USER_DOMAIN = "BRAVAREL" Or USER_DOMAIN = "BRAVAREL-VM004") Then
            'Reference Spreadsheet Menu
            ToolbarAddArgs = New ToolbarAddArgs
            With ToolbarAddArgs
                .PluginName = "Generate References Spreadsheet"
                .TargetForm = AuthorIT.Extensibility.TargetForm.MainWindow
                .TargetGroupName = "Data"
                .TargetButtonName = "References Spreadsheet"
                .IconImage = My.Resources.references_spreadsheet_32x32
                .Tooltip = "Generate a spreadsheet of all reference topics"
                .OnClick = AddressOf clickHandlerReferenceSpreadsheet
            End With
            _proxy.AddPluginToToolbar(ToolbarAddArgs)
        End If

        ' Created here rather than per command, so cached styles and variants survive between
        ' clicks for as long as the plug-in object lives.
        ParaStyles = New Dictionary(Of Integer, String)
        CharStyles = New Dictionary(Of Integer, String)
        LibraryVariants = New Dictionary(Of Integer, AuthorIT.API.Dto.Variable)
        LibraryVariantsList = New Dictionary(Of Integer, String)
        LibraryVariantsExlFileObjectsList = New Dictionary(Of Integer, String)

    End Sub


    ''' <summary>
    ''' Chooses the library connection from the click arguments. A non-Nothing LibraryPath gives a
    ''' Jet file library. Without a path, an empty or Nothing SqlUsername gives a SQL Server
    ''' configuration with no credentials, and otherwise username and password are added. For
    ''' example, a path of Nothing with SqlUsername "" takes the three-argument SQL Server
    ''' constructor.
    ''' </summary>
    Private Function CreateLibraryConfig(ByVal libraryAlias As String, ByVal e As AuthoritEventArgs) As AuthorIT.API.Configuration.LibraryConfigurationBase
        ' If the path is provided, use a JetLibrary. Otherwise, use SqlServerLibrary.
        Dim [lib] As AuthorIT.API.Configuration.LibraryConfigurationBase
        If e.LibraryPath IsNot Nothing Then
            [lib] = New AuthorIT.API.Configuration.JetLibraryConfiguration(libraryAlias, e.LibraryPath)
        ElseIf String.IsNullOrEmpty(e.SqlUsername) Then
            [lib] = New AuthorIT.API.Configuration.SqlServerLibraryConfiguration(libraryAlias, e.SqlServername, e.SqlDatabase)
        Else
            [lib] = New AuthorIT.API.Configuration.SqlServerLibraryConfiguration(libraryAlias, e.SqlServername, e.SqlDatabase, e.SqlUsername, e.SqlPassword)
        End If
        Return [lib]
    End Function

    Private Function GetObjectSummary(ByVal item As AuthorIT.API.Dto.ObjectBrief) As String
        Return String.Format("'{0}' ({1})", item.Description, item.ObjectId)
    End Function


    'Add subroutine to mimic DoUpdateUI behaviour
    Private Sub UpdateUI(ByVal ObjectID As Integer, ByVal Reason As RefreshType)
        Dim RefreshArgs As ObjectRefreshArgs = New ObjectRefreshArgs()
        RefreshArgs.ObjectID = ObjectID
        RefreshArgs.Reason = Reason
        _proxy.RefreshObject(RefreshArgs)
    End Sub

    ''' <summary>
    ''' The five handlers below adapt the host's OnClick signature and forward sender and arguments
    ''' unchanged to the matching command method.
    ''' </summary>
    Private Sub clickHandlerCopyDetails(ByVal sender As Object, _
    ByVal e As AuthoritEventArgs)
        CopyDetails(sender, e)
    End Sub

    Private Sub clickHandlerTopicReoprt(ByVal sender As Object, _
    ByVal e As AuthoritEventArgs)
        TopicReport(sender, e)
    End Sub

    Private Sub clickHandlerLocalisedTopicReoprt(ByVal sender As Object, _
    ByVal e As AuthoritEventArgs)
        LocalisedTopicReport(sender, e)
    End Sub

    Private Sub clickHandlerReferenceSpreadsheet(ByVal sender As Object, _
    ByVal e As AuthoritEventArgs)
        ReferenceSpreadsheet(sender, e)
    End Sub

    Private Sub clickHandlerTextInTopicReoprt(ByVal sender As Object, _
    ByVal e As AuthoritEventArgs)
        TextInTopicReport(sender, e)
    End Sub


    ''' <summary>
    ''' Logs in, loads release states and library variants, builds one tab-separated row per
    ''' selected object and puts a header line plus all rows on the clipboard. The row columns are
    ''' type, description, based-on, modified date, modified by, ID, version and state. When the
    ''' library has variants, the variant parent ID and one column per variant variable follow. The
    ''' last column holds the remaining variable assignments joined with semicolons.
    ''' </summary>
    Private Sub CopyDetails(sender As Object, e As AuthoritEventArgs)
        ' The alias only links the configuration built here to the Login call below, so the two
        ' must use the same string.
        Dim CurrentLibraryAlias = "MainLibrary"


        Dim cfg As New AuthorIT.API.Configuration.LibraryConfigurationList(CreateLibraryConfig(CurrentLibraryAlias, e))
        Dim ctx As New AuthorIT.API.ApplicationContext(cfg)

        ' Obtained before the Try so the Finally block can always reach it to log out.
        Dim authService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Authentication)()

        Try

            ' An empty setting leaves Logs.DEBUG_LEVEL at its current value; otherwise the string
            ' setting is converted to the log level.
            If Not My.Settings.DebugLevel = "" Then
                Logs.DEBUG_LEVEL = My.Settings.DebugLevel
            End If

            response = authService.Login(CurrentLibraryAlias, e.Username, e.Password)
            ' A failed login leaves the method through Exit Sub, and the Finally block below still
            ' runs and calls Logout.
            If response.Result <> AuthorIT.API.Dto.LoginResult.Success Then
                MsgBox("Cannot connect: " & response.ToString(), MsgBoxStyle.Exclamation, "Plugin Error")
                Exit Sub
            Else
                ' Keeps the context and credentials so long loops can log in again through
                ' ReAuthenitcateIfNessary.
                AitAuth = New AuthoritAuthentication(ctx, authService, CurrentLibraryAlias, e.Username, e.Password)
            End If

            'Instantiate Services
            Dim LibraryService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Library)()
            Dim ObjectCommonService = ctx.GetServiceInstance(Of AuthorIT.API.Services.ObjectCommon)()
            Dim VariableService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Variable)()
            Dim ReleaseStateService = ctx.GetServiceInstance(Of AuthorIT.API.Services.ReleaseState)()

            ' Created for every run, but this command only shows it when more than 100 objects are
            ' selected.
            ProgressForm = New frmProgress

            'Set the log file
            If Not General.SetLogFile("aitextrapi_object_reports.log") Then
                MsgBox("Could not create log file.", MsgBoxStyle.Exclamation, "Plugin Error")
                Exit Sub
            End If

            'Clear the log to start a new file
            Logs.ClearLog()

            'Check AuthorIT Paths and Modules are set correctly to run AuthorIT API
            If (Not (General.LogPluginInformation())) Then
                MsgBox("ERROR: Plug-in checks failed. ", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
                ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If
            'Start logging plug-in actions
            Logs.WriteLogDebug(1, "Starting Object Reports: Copy all details to clipbaord...")

            ' The licence is read from the folder returned for this context; an invalid licence
            ' stops the command before any object data is read.
            ApplicationLicence = New Licence(My.Settings.Key, CommonAuthorITProcs.GetLicenceFolder(ctx))
            If Not General.CheckLicence(ctx, ApplicationLicence) Then
                Logs.WriteLogDebug(1, "ERROR: Invalid Licence")
                MsgBox("ERROR: Invalid Licence", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
                ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If

            Dim BriefList As IList(Of AuthorIT.API.Dto.ObjectBrief)

            BriefList = ObjectCommonService.GetObjectBriefs(e.SelectedObjectIDs)
            ' Each object costs a separate variable service call further down, so above 1000
            ' objects the user can cancel; answering No exits, and Logout still runs.
            If (BriefList.Count > 1000) Then
                If (MsgBox("You have selected " & BriefList.Count & " objects. This may take a long time to get the information." & Environment.NewLine & Environment.NewLine & "Do you want to continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, sysvars.APP_NAME) = MsgBoxResult.No) Then
                    Exit Sub
                End If
            End If

            Logs.WriteLogDebug(1, "Getting release states...")
            AllReleaseStates = ReleaseStateService.GetAll
            ' Key 0 maps to "(none)" so objects without a release state still resolve in the
            ' lookup below. Add throws on a duplicate key, which the Catch below would report as a
            ' plugin error.
            Dim StateDescriptions As New Dictionary(Of Integer, String)
            StateDescriptions.Add(0, "(none)")

            For Each State As AuthorIT.API.Dto.ReleaseState In AllReleaseStates
                Logs.WriteLogDebug(1, "    " & State.Name & " (" & State.ReleaseStateId & ")")
                StateDescriptions.Add(State.ReleaseStateId, State.Name)
            Next

            'Get the Library Variants
            If Not LibraryVariantsLoaded Then
                VariablesAndVariants.GetLibraryVariantVariables(VariableService, LibraryVariants, LibraryVariantsList, LibraryVariantsExlFileObjectsList)
                LibraryVariantsLoaded = True
            End If

            'Output Library variant variables
            Logs.WriteLogDebug(1, "Library Variants:")
            For Each LibraryVariantID As Integer In LibraryVariantsList.Keys
                Logs.WriteLogDebug(1, "    " & LibraryVariantsList.Item(LibraryVariantID) & " (" & LibraryVariantID & ")")
            Next

            'Set flag if the library is set up to have variants
            Dim LibraryIsVariantEnabled As Boolean
            ' When the library has no variant variables, LibraryVariantsList is empty, so both the
            ' variant parent column and the per-variant columns are left out of the header and of
            ' every row.
            LibraryIsVariantEnabled = LibraryVariantsList.Count > 0

            'Create output tables
            Dim CopyToClipboard As List(Of String)
            CopyToClipboard = New List(Of String)

            'Show progress form
            If (BriefList.Count > 100) Then
                ProgressForm.Show()
                Logs.WriteLogDebug(1, "There are " & BriefList.Count & " objects selected. This may take some time. Please wait....")
            End If

            For Each ObjectBrief As AuthorIT.API.Dto.ObjectBrief In BriefList

                ' Uses whatever TopicCount the last Topics in Book run left behind, because this
                ' loop does not change it; under a trial licence a count above the limit ends the
                ' command without touching the clipboard.
                If (TopicCount > TRIAL_LIMIT) And ApplicationLicence.IsTrial Then
                    Logs.WriteLogDebug(1, "ERROR: Trial Limit of " & TRIAL_LIMIT & " topics exceeded. Finishing.")
                    Exit Sub
                End If

                Dim Result As String

                Result = ""
                ' Enum.GetName turns the numeric object type into its member name, such as
                ' "Topic", for the first column.
                Result = Result & System.Enum.GetName(GetType(AuthorIT.API.Dto.ObjectType), ObjectBrief.ObjectType) & vbTab
                Result = Result & ObjectBrief.Description & vbTab
                Result = Result & ObjectBrief.BasedOnDescription & vbTab
                Result = Result & ObjectBrief.ModifiedDate & vbTab
                Result = Result & ObjectBrief.ModifiedBy & vbTab
                Result = Result & ObjectBrief.ObjectId & vbTab
                Result = Result & ObjectBrief.Version & vbTab
                ' Item throws if an object carries a release state ID that is not in
                ' StateDescriptions; the Catch below then aborts the whole copy with a message.
                Result = Result & StateDescriptions.Item(ObjectBrief.ReleaseStateId) & vbTab

                Dim ObjectVariableAssignments As List(Of AuthorIT.API.Dto.VariableAssignment) = VariableService.GetAssignments(ObjectBrief.ObjectId)

                ' Written only when the library has variants, matching the "Variant Parent Code"
                ' header added under the same condition.
                If LibraryIsVariantEnabled = True Then
                    Result = Result & ObjectBrief.VariantParentId & vbTab
                End If

                ' Keys are walked in the same order as in the header loop, so each value lands
                ' under its variant name. An object with no assignment for a variant gets an empty
                ' field, which keeps the later columns aligned.
                For Each LibraryVariantID As Integer In LibraryVariantsList.Keys
                    Dim VA As AuthorIT.API.Dto.VariableAssignment
                    VA = ObjectVariableAssignments.Find(Function(p) p.VariableId = LibraryVariantID)
                    If VA IsNot Nothing Then
                        Result = Result & VA.Value & vbTab
                    Else
                        Result = Result & vbTab
                    End If
                Next


                'Output Non Variant Variable Assets
                Dim NonVariantVariables As New List(Of String)
                ' Only variables that are not library variants end up here, each as Name=Value.
                ' For example, assignments Audience=Admin and Region=EU become
                ' "Audience=Admin;Region=EU" in the last column.
                For Each VA As AuthorIT.API.Dto.VariableAssignment In ObjectVariableAssignments
                    If Not LibraryVariants.ContainsKey(VA.VariableId) Then
                        NonVariantVariables.Add(VA.Name & "=" & VA.Value)
                    End If

                Next
                Result = Result & String.Join(";", NonVariantVariables)
                CopyToClipboard.Add(Result)
            Next


            ' Level 3 keeps the full clipboard text out of the log at lower debug settings.
            Logs.WriteLogDebug(3, "Copy to clipboard: " & String.Join(Environment.NewLine, CopyToClipboard))

            Dim Headers As String
            ' The fixed eight columns here match the first eight fields of every row built above.
            Headers = "ObjectType" + vbTab + "Description" + vbTab + "Based On" + vbTab + "Modified" + vbTab + "Modified By" + vbTab + "Code" + vbTab + "Version" + vbTab + "State"
            If LibraryIsVariantEnabled = True Then
                Headers = Headers + vbTab + "Variant Parent Code"
                For Each LibraryVariantID As Integer In LibraryVariantsList.Keys
                    Headers = Headers + vbTab + LibraryVariantsList.Item(LibraryVariantID)
                Next
            End If
            Headers = Headers + vbTab + "Variable Assignments"


            ' With no rows the clipboard is left as it was; otherwise the header line and the rows
            ' are joined with Environment.NewLine.
            If CopyToClipboard.Count > 0 Then My.Computer.Clipboard.SetText(Headers + Environment.NewLine + String.Join(Environment.NewLine, CopyToClipboard))
            Logs.WriteLogDebug(1, "Finished")
            ProgressForm.Hide()
            ProgressForm.btnClose.Enabled = True
        Catch ex As Exception
            Logs.WriteLogDebug(1, "ERROR: In CoypDetails: " & ex.Message)
            MsgBox("Plugin error: " & ex.Message, MsgBoxStyle.Exclamation, sysvars.APP_NAME)
        Finally
            ' Runs on every exit path from the Try, including the early Exit Sub calls, so each
            ' command's login is closed.
            authService.Logout()
        End Try
    End Sub

    ''' <summary>
    ''' Reports every topic reached from the selected book's table of contents to a CSV file. The
    ''' user picks options and a publishing profile in frmProcessBook. The profile's replacements
    ''' then swap TOC entries, and each topic, optionally with its variants, embedded topics and
    ''' popup link topics, becomes one row. The command can also create a new book that lists the
    ''' reported topics.
    ''' </summary>
    Private Sub TopicReport(sender As Object, e As AuthoritEventArgs)
        Dim CurrentLibraryAlias = "MainLibrary"

        ' Create the context
        Dim cfg As New AuthorIT.API.Configuration.LibraryConfigurationList(CreateLibraryConfig(CurrentLibraryAlias, e))
        Dim ctx As New AuthorIT.API.ApplicationContext(cfg)

        ' Login
        Dim authService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Authentication)()

        Try
            If Not My.Settings.DebugLevel = "" Then
                Logs.DEBUG_LEVEL = My.Settings.DebugLevel
            End If

            response = authService.Login(CurrentLibraryAlias, e.Username, e.Password)
            If response.Result <> AuthorIT.API.Dto.LoginResult.Success Then
                MsgBox("Cannot connect: " & response.ToString(), MsgBoxStyle.Exclamation, "Plugin Error")
                Exit Sub
            Else
                AitAuth = New AuthoritAuthentication(ctx, authService, CurrentLibraryAlias, e.Username, e.Password)
            End If

            'Instantiate Services
            Dim LibraryService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Library)()

            Dim ObjectCommonService = ctx.GetServiceInstance(Of AuthorIT.API.Services.ObjectCommon)()
            Dim PublishingService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Publishing)()
            Dim VariableService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Variable)()
            Dim StyleService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Style)()
            Dim HyperlinkService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Hyperlink)()
            Dim ReleaseStateService = ctx.GetServiceInstance(Of AuthorIT.API.Services.ReleaseState)()

            ProgressForm = New frmProgress
            HelpForm = New frmHelp

            'Set the log file
            If Not General.SetLogFile("aitextrapi_object_reports.log") Then
                MsgBox("Could not create log file.", MsgBoxStyle.Exclamation, "Plugin Error")
                Exit Sub
            End If

            'Clear the log to start a new file
            Logs.ClearLog()
            ' Shown before the checks so the btnClose enabling on each early exit acts on a
            ' visible form.
            ProgressForm.Show()

            'Check AuthorIT Paths and Modules are set correctly to run AuthorIT API
            If (Not (General.LogPluginInformation())) Then
                MsgBox("ERROR: Plug-in checks failed. ", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
                ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If
            'Start logging plug-in actions
            Logs.WriteLogDebug(1, "Starting Object Reports: Topics in Book...")

            ApplicationLicence = New Licence(My.Settings.Key, CommonAuthorITProcs.GetLicenceFolder(ctx))
            If Not General.CheckLicence(ctx, ApplicationLicence) Then
                Logs.WriteLogDebug(1, "ERROR: Invalid Licence")
                MsgBox("ERROR: Invalid Licence", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
                ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If

            'Write Library Details to the log file
            Logs.WriteLogDebug(1, "Library Name: " & LibraryService.GetInformation().Name)
            Logs.WriteLogDebug(1, "Library Path: " & LibraryService.GetInformation().Path)

            'Get the root-level objects that were right-clicked in the TOC
            Dim TopicService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Topic)()

            Dim BookService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Book)()
            Dim BookObj As AuthorIT.API.Dto.Book

            Dim Briefs As IList(Of AuthorIT.API.Dto.ObjectBrief)

            Briefs = ObjectCommonService.GetObjectBriefs(e.SelectedObjectIDs)

            ' Only the first selected object is used; the menu entry for this command allows
            ' exactly one Book.
            BookObj = BookService.Get(Briefs.Item(0).ObjectId)
            Logs.WriteLogDebug(1, "Book: " & BookObj.Description & " (" & BookObj.ObjectId & ")")
            Logs.WriteLogDebug(1, "Book Template: " & BookObj.BasedOnDescription & " (" & BookObj.BasedOnId & ")")

            Dim ProcessBookForm As frmProcessBook
            ProcessBookForm = New frmProcessBook

            ' Filled by GetPublishingProfilesForBook with profile ID and description; the form
            ' offers these for selection, and the chosen profile supplies the replacement map.
            ProcessBookForm.PublishingProfiles = New Dictionary(Of Integer, String)


            'Get Release States
            Logs.WriteLogDebug(1, "Getting release states...")
            ' Must be loaded before ProcessBook runs, because GetTopicConfiguration looks state
            ' names up in this field.
            AllReleaseStates = ReleaseStateService.GetAll
            For Each State As AuthorIT.API.Dto.ReleaseState In AllReleaseStates
                Logs.WriteLogDebug(1, "    " & State.Name & " (" & State.ReleaseStateId & ")")
            Next

            Logs.WriteLogDebug(1, "Getting publishing profiles for book.")
            GetPublishingProfilesForBook(BookObj.ObjectId, ObjectCommonService, PublishingService, ProcessBookForm.PublishingProfiles)
            ' With no profiles there is nothing to pick in the form and no replacement map to
            ' read, so the command stops here.
            If ProcessBookForm.PublishingProfiles.Count < 1 Then
                MsgBox("This book cannot be published to any Publishing Profile. To run this report, the selected book must be able to be published.", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
                Logs.WriteLogDebug(1, "This book cannot be published to any Publishing Profile. To run this report, the selected book must be able to be published.")
                ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If

            ProcessBookForm.txtBook.Text = BookObj.Description & " (" & BookObj.ObjectId & ")"
            ProcessBookForm.txtBookTemplate.Text = BookObj.BasedOnDescription & " (" & BookObj.BasedOnId & ")"


            'Set up additional values for Process Book Form
            ProcessBookForm.LibraryVariables = New Dictionary(Of Integer, AuthorIT.API.Dto.Variable)
            ProcessBookForm.LibraryVariablesList = New Dictionary(Of Integer, String)
            ProcessBookForm.LibraryVariablesExlFileObjectsList = New Dictionary(Of Integer, String)
            ProcessBookForm.ListOfValues = New List(Of String)

            ProcessBookForm.FormParaStyles = New Dictionary(Of Integer, String)
            ProcessBookForm.FormCharStyles = New Dictionary(Of Integer, String)
            'Get the list of paragraph and character styles and put in the form.
            'Get the data from the dropdown lists if paras have been loaded before and the list is not empty
            If (ParaStyles.Count <= 0) Then
                Styles.GetStyles(StyleService, ParaStyles, CharStyles, False)
            Else
                Logs.WriteLogDebug(1, "INFORMATION: Using cached styles. If you have added or removed styles since last running the plug-in, please close and re-open Author-it.")
            End If

            ProcessBookForm.FormParaStyles = ParaStyles
            ProcessBookForm.FormCharStyles = CharStyles

            Dim ProcessBookOptionsWorking As ProcessBook

            ' Cancelling the form skips all processing and only enables the progress form's close
            ' button.
            If (ProcessBookForm.ShowDialog = DialogResult.OK) Then
                'Save the values from the form to the Process Book Object
                ProcessBookOptionsWorking = New ProcessBook

                ' Each checkbox below is copied into a ProcessBook option object, which is then
                ' passed unchanged through the whole recursive walk.
                If (ProcessBookForm.chkMatchStyles.Checked = True) Then
                    ProcessBookOptionsWorking.MatchStyles = True
                Else
                    ProcessBookOptionsWorking.MatchStyles = False
                End If

                If (ProcessBookForm.rdoParagraph.Checked = True) Then
                    ' GetTopicConfiguration only adds the heading-style checks when this is
                    ' "PARA"; "CHAR" relies on the body text match alone.
                    ProcessBookOptionsWorking.StyleType = "PARA"
                Else
                    ProcessBookOptionsWorking.StyleType = "CHAR"
                End If

                ProcessBookOptionsWorking.MatchText = ProcessBookForm.txtFindText.Text
                If (ProcessBookForm.chkExactMatch.Checked = True) Then
                    ProcessBookOptionsWorking.ExactMatch = True
                Else
                    ProcessBookOptionsWorking.ExactMatch = False
                End If

                If (ProcessBookForm.chkMatchCase.Checked = True) Then
                    ProcessBookOptionsWorking.MatchCase = True
                Else
                    ProcessBookOptionsWorking.MatchCase = False
                End If

                If (ProcessBookForm.chkCreateNewBook.Checked = True) Then
                    ProcessBookOptionsWorking.CreateNewBook = True
                Else
                    ProcessBookOptionsWorking.CreateNewBook = False
                End If

                If (ProcessBookForm.chkIncludeVariants.Checked = True) Then
                    ProcessBookOptionsWorking.IncludeVariantTopics = True
                Else
                    ProcessBookOptionsWorking.IncludeVariantTopics = False
                End If

                If (ProcessBookForm.chkIncludeTopicText.Checked = True) Then
                    ProcessBookOptionsWorking.IncludeTopicText = True
                Else
                    ProcessBookOptionsWorking.IncludeTopicText = False
                End If

                ' SelectedValue holds the style ID bound to the combo box, which is compared with
                ' style IDs in the topic text and headings.
                ProcessBookOptionsWorking.FindStyleID = ProcessBookForm.cmbFindStyle.SelectedValue
                ' The combo box value is a profile object ID; it is turned into a brief so its
                ' description and ID can be logged and its XML read.
                ProcessBookOptionsWorking.PublishingProfile = ObjectCommonService.GetObjectBrief(ProcessBookForm.cmbPublishingProfile.SelectedValue)

                PublishingProfileReplacements = New Dictionary(Of Long, Long)
                ' Reads the chosen profile's XML and fills PublishingProfileFormat, the override
                ' template and a fresh PublishingProfileReplacements in the class fields.
                GetPublishingProfileConfiguration(ProcessBookOptionsWorking.PublishingProfile, ObjectCommonService, PublishingProfileFormat, False)


                Logs.WriteLogDebug(1, "Processing book with the following options:")
                Logs.WriteLogDebug(1, "    Publishing Profile: " & ProcessBookOptionsWorking.PublishingProfile.Description & " (" & ProcessBookOptionsWorking.PublishingProfile.ObjectId & ")")
                Logs.WriteLogDebug(1, "    Create New Book?: " & ProcessBookOptionsWorking.CreateNewBook)
                Logs.WriteLogDebug(1, "    Match Styles?: " & ProcessBookOptionsWorking.MatchStyles)
                Logs.WriteLogDebug(1, "    Style Type: " & ProcessBookOptionsWorking.StyleType)
                Logs.WriteLogDebug(1, "    Finding Style: " & ProcessBookForm.cmbFindStyle.Text & " (" & ProcessBookOptionsWorking.FindStyleID & ")")
                Logs.WriteLogDebug(1, "    Match Text: " & ProcessBookOptionsWorking.MatchText)
                Logs.WriteLogDebug(1, "    Exact Match?: " & ProcessBookOptionsWorking.ExactMatch)
                Logs.WriteLogDebug(1, "    Match Case?: " & ProcessBookOptionsWorking.MatchCase)
                Logs.WriteLogDebug(1, "    Include Variant Topics?: " & ProcessBookOptionsWorking.IncludeVariantTopics)
                Logs.WriteLogDebug(1, "    Include Topic Text?: " & ProcessBookOptionsWorking.IncludeTopicText)

                'Set up the file for writing output
                If (SetupCSVFile(ProcessBookForm.txtSaveToFile.Text) = False) Then
                    Exit Sub
                End If

                'Write Headings
                ' These 13 headings, plus the three optional text headings, must match the order
                ' of the AppendCSV calls in GetTopicConfiguration.
                AppendCSV("Object Code")
                AppendCSV("Release State")
                AppendCSV("Is Variant?")
                AppendCSV("Is Embedded?")
                AppendCSV("Is Popup Link?")
                AppendCSV("Desc/Heading Differences?")
                AppendCSV("Description")
                AppendCSV("Print Heading")
                AppendCSV("Help Heading")
                AppendCSV("Web Heading")
                AppendCSV("Based On Template (Template ID)")
                AppendCSV("Print Heading Style")
                AppendCSV("Help Heading Style")

                'Text
                If ProcessBookOptionsWorking.IncludeTopicText = True Then
                    AppendCSV("Text 1")
                    AppendCSV("Text 2")
                    AppendCSV("Text 3")
                End If

                WriteLineToCSVFile()

                'If this is going to create a new book, set up a new book object
                If (ProcessBookOptionsWorking.CreateNewBook = True) Then
                    Logs.WriteLogDebug(2, "Creating new book...")
                    ProcessBookOptionsWorking.NewBook = New AuthorIT.API.Dto.Book
                    With ProcessBookOptionsWorking.NewBook
                        .Description = BookObj.Description + " - Topics in Book Report"
                        .FolderId = e.CurrentFolderId
                    End With
                    If (CreateNewBook(BookService, ProcessBookOptionsWorking.NewBook) = True) Then
                        Logs.WriteLogDebug(1, "New Book Created: " & ProcessBookOptionsWorking.NewBook.Description & " (" & ProcessBookOptionsWorking.NewBook.ObjectId & ")")
                        UpdateUI(ProcessBookOptionsWorking.NewBook.ObjectId, RefreshType.Added)
                    Else
                        Logs.WriteLogDebug(1, "ERROR: Could not create book")
                        ProgressForm.btnClose.Enabled = True
                        Exit Sub
                    End If
                End If

                Dim RootBook As Boolean = True
                Dim ObjectCount As Long = 0

                ' Reset so the trial limit counts only the topics of this run.
                TopicCount = 0

                ' On failure only the error is logged; the rows gathered so far are still written
                ' to the file below.
                If (ProcessBook(ProcessBookOptionsWorking, BookObj, ObjectCommonService, BookService, TopicService, HyperlinkService, RootBook, 0, ObjectCount) = False) Then
                    Logs.WriteLogDebug(1, "ERROR: Failed to process book.")
                End If


                WriteToCSVFile()

                ' Saves the TOC entries that GetTopicConfiguration added to NewBook during the
                ' walk.
                If (ProcessBookOptionsWorking.CreateNewBook = True) Then
                    Logs.WriteLogDebug(1, "Saving new book.")
                    Logs.WriteLogDebug(2, "    Number of topics: " + ProcessBookOptionsWorking.NewBook.TableOfContents.Count.ToString)
                    BookService.Update(ProcessBookOptionsWorking.NewBook)
                End If

                Logs.WriteLogDebug(1, "Finished.")

                Dim NewForm As frmFinished
                NewForm = New frmFinished
                NewForm.ReportFile = ProcessBookForm.txtSaveToFile.Text
                NewForm.lblMessage.Text = "The report has been generated:" + Environment.NewLine + Environment.NewLine + ProcessBookForm.txtSaveToFile.Text
                ' Modal, so the progress form's close button is only enabled after the user
                ' dismisses the finished message.
                NewForm.ShowDialog()
                ProgressForm.btnClose.Enabled = True
            Else
                ProgressForm.btnClose.Enabled = True
            End If
        Catch ex As Exception
            Logs.WriteLogDebug(1, "ERROR: In TopicReport: " & ex.Message)
            MsgBox("Plugin error: " & ex.Message, MsgBoxStyle.Exclamation, sysvars.APP_NAME)
        Finally
            authService.Logout()
        End Try
    End Sub

    ''' <summary>
    ''' Finds topics based on a chosen template, optionally limited to one release state. For each
    ''' one that is not itself a variant, it writes one CSV row for every variant child that has a
    ''' locale assignment, optionally filtered by the variant's release state. Each row pairs the
    ''' primary topic's text with the variant's text, the locale value and both objects' dates.
    ''' </summary>
    Private Sub LocalisedTopicReport(sender As Object, e As AuthoritEventArgs)
        Dim CurrentLibraryAlias = "MainLibrary"

        ' Create the context
        Dim cfg As New AuthorIT.API.Configuration.LibraryConfigurationList(CreateLibraryConfig(CurrentLibraryAlias, e))
        Dim ctx As New AuthorIT.API.ApplicationContext(cfg)

        ' Login
        Dim authService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Authentication)()

        Try
            If Not My.Settings.DebugLevel = "" Then
                Logs.DEBUG_LEVEL = My.Settings.DebugLevel
            End If

            response = authService.Login(CurrentLibraryAlias, e.Username, e.Password)
            If response.Result <> AuthorIT.API.Dto.LoginResult.Success Then
                MsgBox("Cannot connect: " & response.ToString(), MsgBoxStyle.Exclamation, "Plugin Error")
                Exit Sub
            Else
                AitAuth = New AuthoritAuthentication(ctx, authService, CurrentLibraryAlias, e.Username, e.Password)
            End If

            'Instantiate Services
            Dim LibraryService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Library)()
            Dim ObjectCommonService = ctx.GetServiceInstance(Of AuthorIT.API.Services.ObjectCommon)()
            Dim VariableService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Variable)()
            Dim ReleaseStateService = ctx.GetServiceInstance(Of AuthorIT.API.Services.ReleaseState)()

            ProgressForm = New frmProgress
            HelpForm = New frmHelp

            'Set the log file
            If Not General.SetLogFile("aitextrapi_object_reports.log") Then
                MsgBox("Could not create log file.", MsgBoxStyle.Exclamation, "Plugin Error")
                Exit Sub
            End If

            'Clear the log to start a new file
            Logs.ClearLog()
            ProgressForm.Show()

            'Check AuthorIT Paths and Modules are set correctly to run AuthorIT API
            If (Not (General.LogPluginInformation())) Then
                MsgBox("ERROR: Plug-in checks failed. ", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
                ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If
            'Start logging plug-in actions
            Logs.WriteLogDebug(1, "Starting Object Reports: Localised Topic Report...")

            ApplicationLicence = New Licence(My.Settings.Key, CommonAuthorITProcs.GetLicenceFolder(ctx))
            If Not General.CheckLicence(ctx, ApplicationLicence) Then
                Logs.WriteLogDebug(1, "ERROR: Invalid Licence")
                MsgBox("ERROR: Invalid Licence", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
                ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If

            'Write Library Details to the log file
            Logs.WriteLogDebug(1, "Library Name: " & LibraryService.GetInformation().Name)
            Logs.WriteLogDebug(1, "Library Path: " & LibraryService.GetInformation().Path)

            'Get the root-level objects that were right-clicked in the TOC
            Dim TopicService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Topic)()

            'Get the locale variable
            Dim LocaleVariable As New AuthorIT.API.Dto.Variable

            ' Stops unless exactly one locale variable exists by name and it is a variant criteria
            ' variable; GetLocalVariable shows its own message and enables the close button.
            If Not GetLocalVariable(VariableService, LocaleVariable) Then
                ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If

            'Show form asking for report options
            Dim ReportForm As frmLocalisedTopicReport
            ReportForm = New frmLocalisedTopicReport
            ReportForm.TopicTemplates = New Dictionary(Of Integer, String)

            'Get a list of Topic Templates and put them in the form.
            Logs.WriteLogDebug(1, "Getting topic templates...")
            ' Each template ID maps to "Description (ID)" for the template combo box.
            GetTopicTemplates(ObjectCommonService, ReportForm.TopicTemplates)

            'Get Release States
            Dim AllReleaseStates As List(Of AuthorIT.API.Dto.ReleaseState)
            ' This local list hides the field of the same name, so this report does not change the
            ' AllReleaseStates field used by the book report.
            AllReleaseStates = ReleaseStateService.GetAll

            'Create Primary and Variant Object Release States Lists for Form 
            ReportForm.PrimaryObjectReleaseStates = New Dictionary(Of Integer, String)
            ReportForm.VariantObjectReleaseStates = New Dictionary(Of Integer, String)

            Logs.WriteLogDebug(3, "Getting release states...")
            Logs.WriteLogDebug(3, "    " & "Adding State: (any)" & " (" & 0 & ")")
            ' Key 0 stands for no filter: the primary search adds state criteria only for values
            ' above 0, and variants are accepted for any state when the value is 0 or less.
            ReportForm.PrimaryObjectReleaseStates.Add(0, "(any)")
            ReportForm.VariantObjectReleaseStates.Add(0, "(any)")

            For Each State As AuthorIT.API.Dto.ReleaseState In AllReleaseStates
                Logs.WriteLogDebug(3, "    " & "Adding State: " & State.Name & " (" & State.ReleaseStateId & ")")
                ReportForm.PrimaryObjectReleaseStates.Add(State.ReleaseStateId, State.Name)
                ReportForm.VariantObjectReleaseStates.Add(State.ReleaseStateId, State.Name)
            Next

            If (ReportForm.ShowDialog = DialogResult.OK) Then
                Dim TopicTemplate
                Dim PrimaryReleaseState
                Dim VariantReleaseState
                ' Declared without a type, so these hold the combo boxes' selected keys as Objects
                ' and are compared late-bound below.
                TopicTemplate = ReportForm.cmbTopicTemplates.SelectedValue
                PrimaryReleaseState = ReportForm.cmbPrimaryReleaseStates.SelectedValue
                VariantReleaseState = ReportForm.cmbVariantReleaseStates.SelectedValue

                'Process the Topics and output to the form
                Logs.WriteLogDebug(1, "Processing topics with the following options:")
                Logs.WriteLogDebug(1, "    Topic Template ID: " & ReportForm.TopicTemplates.Item(TopicTemplate) & " (" & TopicTemplate & ")")
                Logs.WriteLogDebug(1, "    Primary Release State: " & ReportForm.PrimaryObjectReleaseStates.Item(PrimaryReleaseState) & " (" & PrimaryReleaseState & ")")
                Logs.WriteLogDebug(1, "    Variant Release State: " & ReportForm.VariantObjectReleaseStates.Item(VariantReleaseState) & " (" & VariantReleaseState & ")")

                'Perform a search for the topics to process
                Dim SearchCriteria As New List(Of AuthorIT.API.Dto.ObjectSearchCriteria)
                Dim NewCriteria As AuthorIT.API.Dto.ObjectSearchCriteria

                'Add template criteria
                NewCriteria = New AuthorIT.API.Dto.ObjectSearchCriteria
                ' The search always filters on the chosen topic template; the release state
                ' criterion is added only when a specific primary state was picked.
                NewCriteria.Field = AuthorIT.API.Dto.ObjectSearchField.BasedOn
                NewCriteria.Value = TopicTemplate
                SearchCriteria.Add(NewCriteria)

                'If required, add release state criteria
                If PrimaryReleaseState > 0 Then
                    Logs.WriteLogDebug(3, "Adding release state criteria...")
                    Dim NewReleaseCriteria As AuthorIT.API.Dto.ObjectSearchCriteria
                    NewReleaseCriteria = New AuthorIT.API.Dto.ObjectSearchCriteria
                    NewReleaseCriteria.Field = AuthorIT.API.Dto.ObjectSearchField.ReleaseState
                    NewReleaseCriteria.Value = PrimaryReleaseState
                    SearchCriteria.Add(NewReleaseCriteria)
                End If

                Dim ListPrimary As List(Of AuthorIT.API.Dto.ObjectBrief)
                Logs.WriteLogDebug(3, "Performing search...")
                ' Sorted by creation date ascending, so rows appear in the order the primary
                ' topics were created.
                ListPrimary = ObjectCommonService.Search(SearchCriteria, AuthorIT.API.Dto.ObjectListSort.CreatedDate, AuthorIT.API.Dto.SortDirection.Ascending)

                'Set up the file for writing output
                If (SetupCSVFile(ReportForm.txtSaveToFile.Text) = False) Then
                    ProgressForm.btnClose.Enabled = True
                    Exit Sub
                End If

                'Write Headings
                AppendCSV("CreatedDate-English")
                AppendCSV("ModifiedDate-English")
                AppendCSV("ID-English")
                AppendCSV("Product Descriptor-English")
                AppendCSV("Product Descriptor-Translated")
                AppendCSV("Language")
                AppendCSV("ID-Translated")
                AppendCSV("CreatedDate-Variant")
                AppendCSV("ModifiedDate-Variant")
                ' The two extra columns are written only above debug level 1, and each row tests
                ' the same condition so the columns stay aligned.
                If Logs.DEBUG_LEVEL > 1 Then
                    AppendCSV("Parent Release State")
                    AppendCSV("Variant Release State")
                End If

                WriteLineToCSVFile()

                Dim Count As Integer = 0

                Logs.WriteLogDebug(1, "Found " & ListPrimary.Count & " objects to process.")
                For Each PrimaryObject As AuthorIT.API.Dto.ObjectBrief In ListPrimary
                    'Reauthenticate if required (every 30 mins?)
                    AitAuth.ReAuthenitcateIfNessary(response)
                    Count = Count + 1
                    Logs.WriteLogDebug(3, "Processing Primary Object: " & PrimaryObject.ObjectId & " - " & PrimaryObject.Description)
                    ' Only objects whose VariantParentId is -1 are treated as primaries; search
                    ' results that are variants are skipped here and reached through their parent.
                    If PrimaryObject.VariantParentId = -1 Then
                        'Get the text in the English Topic
                        Dim PrimaryObjectText As String
                        PrimaryObjectText = ""
                        ' If the primary topic's text cannot be read, none of its variants are
                        ' reported.
                        If GetTopicText(TopicService, PrimaryObject.ObjectId, PrimaryObjectText) Then
                            Dim RelatedObjectList As List(Of AuthorIT.API.Dto.ObjectBrief)
                            RelatedObjectList = ObjectCommonService.GetRelated(PrimaryObject.ObjectId, AuthorIT.API.Dto.ObjectRelationship.Variant)
                            For Each RelatedObject As AuthorIT.API.Dto.ObjectBrief In RelatedObjectList
                                Logs.WriteLogDebug(3, "    Related: " & RelatedObject.ObjectId & " - " & RelatedObject.Description & " - " & RelatedObject.ObjectType.ToString)
                                Logs.WriteLogDebug(3, "        Related Object Release State ID: " & RelatedObject.ReleaseStateId)
                                ' A VariantReleaseState of 0 accepts every variant; otherwise the
                                ' variant's state must equal the chosen one.
                                If (VariantReleaseState <= 0) Or (RelatedObject.ReleaseStateId = VariantReleaseState) Then
                                    Dim LocaleAssignment As String
                                    LocaleAssignment = ""
                                    ' Only related objects whose VariantParentId is this primary
                                    ' are reported.
                                    If RelatedObject.VariantParentId = PrimaryObject.ObjectId Then
                                        Logs.WriteLogDebug(3, "        Related Object is a variant.")
                                        Dim varResult As Boolean
                                        ' Returns False when the assignment lookup throws, for
                                        ' example when the variant has no value for the locale
                                        ' variable, and such variants produce no row.
                                        varResult = GetLocaleAssignment(VariableService, LocaleVariable.VariableId, RelatedObject.ObjectId, LocaleAssignment)
                                        If varResult = True Then
                                            Logs.WriteLogDebug(3, "        Related Object is a Localised Object.")
                                            Dim VariantTopicText As String
                                            VariantTopicText = ""
                                            If GetTopicText(TopicService, RelatedObject.ObjectId, VariantTopicText) Then
                                                ' Field order matches the headings: English dates
                                                ' and ID, English text, translated text, locale
                                                ' value, variant ID, then variant dates.
                                                AppendCSV(PrimaryObject.CreatedDate.ToShortDateString)
                                                AppendCSV(PrimaryObject.ModifiedDate.ToShortDateString)
                                                AppendCSV(PrimaryObject.ObjectId)
                                                AppendCSV(PrimaryObjectText)
                                                AppendCSV(VariantTopicText)
                                                AppendCSV(LocaleAssignment)
                                                AppendCSV(RelatedObject.ObjectId)
                                                AppendCSV(RelatedObject.CreatedDate.ToShortDateString)
                                                AppendCSV(RelatedObject.ModifiedDate.ToShortDateString)
                                                If Logs.DEBUG_LEVEL > 1 Then
                                                    ' Item throws for a state ID that is not in the
                                                    ' form's dictionaries, and the Catch below then ends
                                                    ' the report.
                                                    AppendCSV(ReportForm.PrimaryObjectReleaseStates.Item(PrimaryObject.ReleaseStateId))
                                                    AppendCSV(ReportForm.VariantObjectReleaseStates.Item(RelatedObject.ReleaseStateId))
                                                End If
                                                WriteLineToCSVFile()
                                            End If
                                        End If
                                    End If
                                End If

                            Next
                        End If
                    End If
                Next


                WriteToCSVFile()

                Logs.WriteLogDebug(1, "Finished.")

                Dim NewForm As frmFinished
                NewForm = New frmFinished
                NewForm.ReportFile = ReportForm.txtSaveToFile.Text
                NewForm.lblMessage.Text = "The report has been generated:" + Environment.NewLine + Environment.NewLine + ReportForm.txtSaveToFile.Text
                NewForm.ShowDialog()
                ProgressForm.btnClose.Enabled = True
            Else
                ProgressForm.btnClose.Enabled = True
            End If
        Catch ex As Exception
            Logs.WriteLogDebug(1, "ERROR: In LocalisedTopicReport: " & ex.Message)
            MsgBox("Plugin error: " & ex.Message, MsgBoxStyle.Exclamation, sysvars.APP_NAME)
        Finally
            authService.Logout()
        End Try
    End Sub

    ''' <summary>
    ''' For every object based on a chosen topic template, writes one CSV row with the topic ID and
    ''' the topic's full text. The row also carries the ID of the first hyperlink in the topic and
    ''' that hyperlink's web target URLs.
    ''' </summary>
    Private Sub ReferenceSpreadsheet(sender As Object, e As AuthoritEventArgs)
        Dim CurrentLibraryAlias = "MainLibrary"

        ' Create the context
        Dim cfg As New AuthorIT.API.Configuration.LibraryConfigurationList(CreateLibraryConfig(CurrentLibraryAlias, e))
        Dim ctx As New AuthorIT.API.ApplicationContext(cfg)

        ' Login
        Dim authService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Authentication)()

        Try
            If Not My.Settings.DebugLevel = "" Then
                Logs.DEBUG_LEVEL = My.Settings.DebugLevel
            End If

            response = authService.Login(CurrentLibraryAlias, e.Username, e.Password)
            If response.Result <> AuthorIT.API.Dto.LoginResult.Success Then
                MsgBox("Cannot connect: " & response.ToString(), MsgBoxStyle.Exclamation, "Plugin Error")
                Exit Sub
            Else
                AitAuth = New AuthoritAuthentication(ctx, authService, CurrentLibraryAlias, e.Username, e.Password)
            End If

            'Instantiate Services
            Dim LibraryService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Library)()

            Dim ObjectCommonService = ctx.GetServiceInstance(Of AuthorIT.API.Services.ObjectCommon)()
            Dim HyperlinkService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Hyperlink)()

            ProgressForm = New frmProgress
            HelpForm = New frmHelp

            'Set the log file
            If Not General.SetLogFile("aitextrapi_object_reports.log") Then
                MsgBox("Could not create log file.", MsgBoxStyle.Exclamation, "Plugin Error")
                Exit Sub
            End If

            'Clear the log to start a new file
            Logs.ClearLog()
            ProgressForm.Show()

            'Check AuthorIT Paths and Modules are set correctly to run AuthorIT API
            If (Not (General.LogPluginInformation())) Then
                MsgBox("ERROR: Plug-in checks failed. ", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
                ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If
            'Start logging plug-in actions
            Logs.WriteLogDebug(1, "Starting Object Reports: Generate Reference Spreadsheet...")

            ApplicationLicence = New Licence(My.Settings.Key, CommonAuthorITProcs.GetLicenceFolder(ctx))
            If Not General.CheckLicence(ctx, ApplicationLicence) Then
                Logs.WriteLogDebug(1, "ERROR: Invalid Licence")
                MsgBox("ERROR: Invalid Licence", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
                ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If

            'Write Library Details to the log file
            Logs.WriteLogDebug(1, "Library Name: " & LibraryService.GetInformation().Name)
            Logs.WriteLogDebug(1, "Library Path: " & LibraryService.GetInformation().Path)

            Dim TopicService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Topic)()

            Dim TopicReferencesForm As frmReferenceSpreadsheet
            TopicReferencesForm = New frmReferenceSpreadsheet
            TopicReferencesForm.TopicTemplates = New Dictionary(Of Integer, String)
            'Get a list of Topic Templates and put them in the form.
            Logs.WriteLogDebug(1, "Getting topic templates...")
            GetTopicTemplates(ObjectCommonService, TopicReferencesForm.TopicTemplates)

            If (TopicReferencesForm.ShowDialog() = DialogResult.OK) Then
                Dim TopicTemplate
                TopicTemplate = TopicReferencesForm.cmbTopicTemplates.SelectedValue

                'Process the Topics and output to the form
                Logs.WriteLogDebug(1, "Generating Reference Spreadsheet with the following options:")
                Logs.WriteLogDebug(1, "    Topic Template ID: " & TopicReferencesForm.TopicTemplates.Item(TopicTemplate) & " (" & TopicTemplate & ")")

                'Perform a search for the topics to process
                Dim SearchCriteria As New List(Of AuthorIT.API.Dto.ObjectSearchCriteria)

                Dim NewCriteria As AuthorIT.API.Dto.ObjectSearchCriteria

                'Add template criteria
                NewCriteria = New AuthorIT.API.Dto.ObjectSearchCriteria
                NewCriteria.Field = AuthorIT.API.Dto.ObjectSearchField.BasedOn
                NewCriteria.Value = TopicTemplate
                SearchCriteria.Add(NewCriteria)


                Dim ListTopics As List(Of AuthorIT.API.Dto.ObjectBrief)
                Logs.WriteLogDebug(3, "Performing search...")
                ListTopics = ObjectCommonService.Search(SearchCriteria, AuthorIT.API.Dto.ObjectListSort.CreatedDate, AuthorIT.API.Dto.SortDirection.Ascending)

                'Set up the file for writing output
                If (SetupCSVFile(TopicReferencesForm.txtSaveToFile.Text) = False) Then
                    ProgressForm.btnClose.Enabled = True
                    Exit Sub
                End If

                Logs.WriteLogDebug(1, "Processing " & ListTopics.Count & " topics...")

                'Write Headings
                AppendCSV("Topic")
                AppendCSV("Reference Text")
                AppendCSV("Hyperlink ID")
                AppendCSV("Hyperlink")
                AppendCSV("Status")

                WriteLineToCSVFile()

                For Each PrimaryObject As AuthorIT.API.Dto.ObjectBrief In ListTopics
                    ' Search results that are not topics are skipped without a row.
                    If (PrimaryObject.ObjectType = AuthorIT.API.Dto.ObjectType.Topic) Then
                        Logs.WriteLogDebug(1, "    Processing Topic: " + PrimaryObject.ObjectId.ToString + " - " + PrimaryObject.Description)
                        Dim TopicObj As AuthorIT.API.Dto.Topic = TopicService.Get(PrimaryObject.ObjectId)
                        Dim TopicText As String = ""
                        Dim LinkID As String
                        Dim LinkURL As String = ""
                        LinkID = ""
                        ' Fills the three ByRef strings; when the topic has no href element or an
                        ' error occurs, LinkID and LinkURL keep the empty values set just above.
                        GetTopicRefernceInfo(TopicService, HyperlinkService, TopicObj, TopicText, LinkID, LinkURL)

                        AppendCSV(PrimaryObject.ObjectId)
                        AppendCSV(TopicText)
                        AppendCSV(LinkID)
                        AppendCSV(LinkURL)
                        WriteLineToCSVFile()
                    End If

                    'Reauthenticate if required (every 30 mins?)
                    AitAuth.ReAuthenitcateIfNessary(response)
                Next


                WriteToCSVFile()

                Logs.WriteLogDebug(1, "Finished.")

                Dim NewForm As frmFinished
                NewForm = New frmFinished
                NewForm.ReportFile = TopicReferencesForm.txtSaveToFile.Text
                NewForm.lblMessage.Text = "The report has been generated:" + Environment.NewLine + Environment.NewLine + TopicReferencesForm.txtSaveToFile.Text
                NewForm.ShowDialog()
                ProgressForm.btnClose.Enabled = True
            Else
                ProgressForm.btnClose.Enabled = True
            End If
        Catch ex As Exception
            Logs.WriteLogDebug(1, "ERROR: In ReferenceSpreadsheet: " & ex.Message)
            MsgBox("Plugin error: " & ex.Message, MsgBoxStyle.Exclamation, sysvars.APP_NAME)
        Finally
            authService.Logout()
        End Try
    End Sub

    ''' <summary>
    ''' Adds each topic template as ID to "Description (ID)"; for example, template "Reference" with
    ''' ID 812 becomes "Reference (812)". Dictionary.Add throws if the passed dictionary already has
    ''' that ID, so callers pass a new dictionary each time.
    ''' </summary>
    Sub GetTopicTemplates(ByRef objectService As AuthorIT.API.Services.ObjectCommon, TopicTemplates As Dictionary(Of Integer, String))
        Dim TopicTemplatesList As List(Of AuthorIT.API.Dto.ObjectBrief)
        TopicTemplatesList = objectService.GetTemplates(AuthorIT.API.Dto.ObjectType.Topic, True)
        Logs.WriteLogDebug(2, "=====================================================================")
        Logs.WriteLogDebug(2, "Number of Topic Templates Found: " & TopicTemplatesList.Count)
        Logs.WriteLogDebug(2, "Topic Templates:")
        For Each ThisObject As AuthorIT.API.Dto.ObjectBrief In TopicTemplatesList
            TopicTemplates.Add(ThisObject.ObjectId, ThisObject.Description & " (" & ThisObject.ObjectId & ")")
            Logs.WriteLogDebug(2, "     " & ThisObject.Description & " (" & ThisObject.ObjectId & ")")
        Next
    End Sub

    ''' <summary>
    ''' Looks up the variable that marks a topic's locale and returns it through LocaleVariable.
    ''' Users in one domain use the name "Customer" and everyone else uses "SYS_LOCALE". It returns
    ''' False, after a message and enabling the close button, when the name is missing, matches more
    ''' than one variable, or is not a variant criteria variable. ProgressForm must already exist.
    ''' </summary>
    Function GetLocalVariable(ByRef varService As AuthorIT.API.Services.Variable, ByRef LocaleVariable As AuthorIT.API.Dto.Variable) As Boolean

        Dim bolSuccess As Boolean = True
        'Check the Locale Variable Exists
        Dim strLocaleVar As String

        Dim VariableList As IList(Of AuthorIT.API.Dto.Variable)

        Dim USER_DOMAIN As String = UCase(Environment.UserDomainName)

        If USER_DOMAIN = "BRAVAREL" Then
            strLocaleVar = "Customer"
        Else
            strLocaleVar = "SYS_LOCALE"
        End If

        VariableList = varService.SearchByName(strLocaleVar, False)

        ' Both zero and several matches are rejected, so GetByName below is only called when the
        ' name is unique.
        If VariableList.Count <> 1 Then
            Logs.WriteLogDebug(1, "ERROR: The Locale variant variable, <" + strLocaleVar + ">, is not set up in the Library.")
            MsgBox("ERROR: The Locale variant variable, <" + strLocaleVar + ">, is not set up in the Library.", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
            ProgressForm.btnClose.Enabled = True
            bolSuccess = False
        Else
            LocaleVariable = varService.GetByName(strLocaleVar)
            If (LocaleVariable.IsVariantCriteria = False) Then
                Logs.WriteLogDebug(1, "ERROR: <" + strLocaleVar + "> is a not a variant variable, which cannot be used.")
                MsgBox("ERROR: <" + strLocaleVar + "> is not a variant variable, which cannot be used.", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
                ProgressForm.btnClose.Enabled = True
                bolSuccess = False
            Else
                Logs.WriteLogDebug(2, strLocaleVar + " Variable ID: " + LocaleVariable.VariableId.ToString)
            End If

        End If

        ' Assigning to the function name sets the value returned to the caller.
        GetLocalVariable = bolSuccess
    End Function

    ''' <summary>
    ''' Reads the value assigned to one variable on one object. Any exception from the service,
    ''' including the NullReferenceException raised when no assignment comes back and .Value is
    ''' read, gives False with an empty string; on success it gives True.
    ''' </summary>
    Function GetLocaleAssignment(ByVal variableService As AuthorIT.API.Services.Variable, variableID As Integer, objectID As Integer, ByRef VarAssignment As String) As Boolean
        Try
            Dim objAssignment As AuthorIT.API.Dto.VariableAssignment
            objAssignment = variableService.GetAssignment(objectID, variableID)
            VarAssignment = objAssignment.Value
            GetLocaleAssignment = True
        Catch ex As Exception
            VarAssignment = ""
            GetLocaleAssignment = False
        End Try
    End Function


    'Setup output file
    Function SetupCSVFile(ByVal FileName As String) As Boolean
        OutputTextLine = ""
        OutputTextFile = New List(Of String)
        OutputFileName = FileName
        SetupCSVFile = True
    End Function

    'Write to CSV File
    Function WriteToCSVFile() As Boolean

        Try
            Logs.WriteLogDebug(1, "Outputting to file: " & OutputFileName)
            System.IO.File.WriteAllLines(OutputFileName, OutputTextFile, System.Text.Encoding.UTF8)
            WriteToCSVFile = True
        Catch ex As Exception
            Logs.WriteLogDebug(1, "ERROR: Cannot open output file: " & OutputFileName & ", " & ex.Message)
            MsgBox("Plugin error: " & ex.Message, MsgBoxStyle.Exclamation, sysvars.APP_NAME)
            WriteToCSVFile = False
        End Try

    End Function

    'Add text to output
    Sub AppendCSV(ByRef AppendText As String)
        Try
            Dim OutputStr As String
            OutputStr = AppendText
            OutputStr = OutputStr.Replace("""", """""")
            ' Even an empty first field becomes two quote characters, so the row is no longer
            ' empty and the next field correctly gets a leading comma.
            If OutputTextLine = "" Then
                OutputTextLine = """" & OutputStr & """"
            Else
                OutputTextLine = OutputTextLine & ",""" & OutputStr & """"
            End If
        Catch ex As Exception
            Logs.WriteLogDebug(1, "ERROR: In AppendCSV: " & ex.Message)
        End Try
    End Sub

    'Add line to text file
    Sub WriteLineToCSVFile()
        ' Commits the current row, even if empty, and clears it for the next one; rows stay in
        ' memory until WriteToCSVFile.
        OutputTextFile.Add(OutputTextLine)
        OutputTextLine = ""
    End Sub

    ''' <summary>
    ''' Handles one topic for the book report. It decides whether the topic passes the style filter,
    ''' writes its row and, for a new book, adds a TOC entry. It then recurses into variants (only
    ''' from non-variant topics), embedded topics and popup link topics. The three flags only fill
    ''' the Yes/No columns and steer that recursion. It returns False when an exception is caught
    ''' here.
    ''' </summary>
    Function GetTopicConfiguration(ProcessBookOptions As ProcessBook, ByRef thisTopic As AuthorIT.API.Dto.Topic, ByRef IsVariant As Boolean, _
            ByRef IsEmbedded As Boolean, ByRef IsPopupLinkTopic As Boolean, ByRef objectService As AuthorIT.API.Services.ObjectCommon, _
            ByRef topicService As AuthorIT.API.Services.Topic, ByRef hyperlinkService As AuthorIT.API.Services.Hyperlink, _
            ByVal PublishingFormat As AuthorIT.API.Dto.PublishType, ByVal OutputAll As Boolean) As Boolean

        GetTopicConfiguration = True

        Dim TOCEntry As AuthorIT.API.Dto.BookTocEntry
        Dim TopicStyle As String = ""
        Dim thisTopicStyleID As Integer

        Dim Text1 As String = ""
        Dim Text2 As String = ""
        Dim Text3 As String = ""

        Dim thisTopic_MatchingStyles As Boolean


        Logs.WriteLogDebug(10, "        In GetTopicConfiguration")

        Try
            'Get the topic XML for thisTopic
            Dim TopicEmbeddedTopics As New List(Of Integer)

            'Get Published Topic XML
            Dim PubliushedTopicObject As AuthorIT.API.Dto.Topic
            ' Fetched again by ID; the row values come from this copy, while the style filter
            ' below uses the heading style IDs on the topic object that was passed in.
            PubliushedTopicObject = topicService.Get(thisTopic.ObjectId)
            Logs.WriteLogDebug(10, "    Topic: " & PubliushedTopicObject.Description & " (" & PubliushedTopicObject.ObjectId & ")")
            Logs.WriteLogDebug(10, "        Based On: " & PubliushedTopicObject.BasedOnDescription & " (" & PubliushedTopicObject.BasedOnId & ")")

            ' FindAndReplaceStyles sets thisTopic_MatchingStyles from the topic text. For
            ' paragraph styles a heading style equal to FindStyleID also counts: with FindStyleID
            ' 42 and PrintHeadingStyleId 42, the topic is included even if no body paragraph uses
            ' style 42. For character styles only the text result counts.
            If (ProcessBookOptions.MatchStyles = True) Then
                'Styles are taken from the topic itself, not from the published version
                Styles.FindAndReplaceStyles(False, topicService.GetTopicTextXml(thisTopic.ObjectId), _
                    TopicStyle, ProcessBookOptions.StyleType, ProcessBookOptions.FindStyleID, ProcessBookOptions.MatchStyles, _
                    "", ProcessBookOptions.MatchText, ProcessBookOptions.ExactMatch, ProcessBookOptions.MatchCase, _
                        thisTopic_MatchingStyles, thisTopicStyleID)

                If ProcessBookOptions.StyleType = "PARA" Then
                    If thisTopic.PrintHeadingStyleId = ProcessBookOptions.FindStyleID Then
                        thisTopic_MatchingStyles = True
                    End If
                    If thisTopic.HelpHeadingStyleId = ProcessBookOptions.FindStyleID Then
                        thisTopic_MatchingStyles = True
                    End If
                    If thisTopic_MatchingStyles = False Then
                        Logs.WriteLogDebug(10, "        STYLE FOUND and MATCHING ON STYLES - not including topic in output.")
                    End If
                End If
            Else
                ' Without style matching every topic passes the filter.
                thisTopic_MatchingStyles = True
            End If

            ' Only the row and the TOC entry depend on the filter; the variant, embedded and popup
            ' link recursion below runs either way, so related topics of an excluded topic can
            ' still be reported.
            If thisTopic_MatchingStyles = True Then

                Logs.WriteLogDebug(4, "   Print Heading Style ID: " & PubliushedTopicObject.PrintHeadingStyleId)
                Logs.WriteLogDebug(4, "    Help Heading Style ID: " & PubliushedTopicObject.HelpHeadingStyleId)

                AppendCSV(PubliushedTopicObject.ObjectId)
                ' A state ID of 0 or less prints "(none)". Otherwise Find must locate the state in
                ' AllReleaseStates, or reading Name throws and the Catch ends this topic with an
                ' error.
                If PubliushedTopicObject.ReleaseStateId > 0 Then
                    Dim DefaultReleaseState As AuthorIT.API.Dto.ReleaseState = AllReleaseStates.Find(Function(p) p.ReleaseStateId = PubliushedTopicObject.ReleaseStateId)
                    AppendCSV(DefaultReleaseState.Name)
                Else
                    AppendCSV("(none)")
                End If
                If IsVariant = True Then
                    AppendCSV("Yes")
                Else
                    AppendCSV("No")
                End If
                If IsEmbedded = True Then
                    AppendCSV("Yes")
                Else
                    AppendCSV("No")
                End If
                If IsPopupLinkTopic = True Then
                    AppendCSV("Yes")
                Else
                    AppendCSV("No")
                End If

                ' "No" means the description and the print, web and help headings are identical;
                ' for example, "Intro", "Intro", "Intro", "Overview" gives "Yes".
                If AllTheSame(PubliushedTopicObject.Description, PubliushedTopicObject.PrintHeading, PubliushedTopicObject.WebHeading, PubliushedTopicObject.HelpHeading) Then
                    AppendCSV("No")
                Else
                    AppendCSV("Yes")
                End If
                AppendCSV(PubliushedTopicObject.Description)
                AppendCSV(PubliushedTopicObject.PrintHeading)
                AppendCSV(PubliushedTopicObject.HelpHeading)
                AppendCSV(PubliushedTopicObject.WebHeading)

                AppendCSV(PubliushedTopicObject.BasedOnDescription & " (" & PubliushedTopicObject.BasedOnId & ")")

                ' A style ID above 0 must exist in ParaStyles or Item throws; 0 prints "(auto)".
                If PubliushedTopicObject.PrintHeadingStyleId > 0 Then
                    'Lookup heading style name
                    AppendCSV(ParaStyles.Item(PubliushedTopicObject.PrintHeadingStyleId) & " (" & PubliushedTopicObject.PrintHeadingStyleId & ")")
                Else
                    'Print Heading Style is automatic
                    AppendCSV("(auto)")
                End If

                If PubliushedTopicObject.HelpHeadingStyleId > 0 Then
                    'Lookup heading style name
                    AppendCSV(ParaStyles.Item(PubliushedTopicObject.HelpHeadingStyleId) & " (" & PubliushedTopicObject.HelpHeadingStyleId & ")")
                Else
                    'Help Heading Style is automatic
                    AppendCSV("(auto)")
                End If

                If ProcessBookOptions.IncludeTopicText = True Then
                    'Text 1
                    Dim TopicTextXml As String
                    TopicTextXml = topicService.GetTopicTextXml(PubliushedTopicObject.ObjectId)
                    ' Fills the three text fields with the first three paragraph or list item
                    ' texts, leaving empty strings where the topic has fewer.
                    GetTopicTextFirst3Paras(TopicTextXml, Text1, Text2, Text3)

                    AppendCSV(Text1)
                    AppendCSV(Text2)
                    AppendCSV(Text3)
                End If
                ' The row's field order must match the headings written in TopicReport.
                WriteLineToCSVFile()

                'If OK, create the new TOC entry
                If ((IsVariant = False) And (ProcessBookOptions.CreateNewBook = True)) Then
                    TOCEntry = New AuthorIT.API.Dto.BookTocEntry
                    TOCEntry.ObjectId = PubliushedTopicObject.ObjectId

                    ProcessBookOptions.NewBook.TableOfContents.Add(TOCEntry)
                End If

            End If

            ' Variants are processed with IsVariant True, so they never look for variants of their
            ' own and the variant step goes one level deep; their embedded and popup link topics
            ' are still followed.
            If ((IsVariant = False) And (ProcessBookOptions.IncludeVariantTopics = True)) Then
                'Get variants of the topic
                Dim RelatedObjectList As List(Of AuthorIT.API.Dto.ObjectBrief)
                RelatedObjectList = objectService.GetRelated(PubliushedTopicObject.ObjectId, AuthorIT.API.Dto.ObjectRelationship.Variant)
                For Each RelatedObject As AuthorIT.API.Dto.ObjectBrief In RelatedObjectList
                    Logs.WriteLogDebug(3, "    Related: " & RelatedObject.ObjectId & " - " & RelatedObject.Description & " - " & RelatedObject.ObjectType.ToString)
                    ' Only related objects whose VariantParentId is this topic are processed as
                    ' its variants.
                    If RelatedObject.VariantParentId = PubliushedTopicObject.ObjectId Then
                        Logs.WriteLogDebug(3, "       VARIANT!")
                        Dim TopicVariant As AuthorIT.API.Dto.Topic = topicService.Get(RelatedObject.ObjectId)
                        GetTopicConfiguration(ProcessBookOptions, TopicVariant, True, False, False, objectService, topicService, hyperlinkService, PublishingFormat, OutputAll)
                    End If

                Next
            End If

            'Process all on the topic XML rather than the merged XML
            Dim TopicXML As String
            TopicXML = topicService.GetTopicTextXml(thisTopic.ObjectId)

            'Find all the embedded topics in the topic XML and create new topic objects if they exist
            'Get a list of embedded topics to analyse seperately 
            AITObjectXML.GetEmbeddedTopics(TopicXML, TopicEmbeddedTopics)


            ' No list of visited topics is kept, so a topic embedded in several places gets a row
            ' each time it is reached.
            For Each EmbeddedTopicId In TopicEmbeddedTopics
                Dim EmbeddedTopic As AuthorIT.API.Dto.Topic
                EmbeddedTopic = topicService.Get(EmbeddedTopicId)
                Logs.WriteLogDebug(1, "Analysing Object: Embedded Topic: " & EmbeddedTopic.Description & " (" & EmbeddedTopic.ObjectId & ")")
                GetTopicConfiguration(ProcessBookOptions, EmbeddedTopic, False, True, False, objectService, topicService, hyperlinkService, PublishingFormat, OutputAll)
            Next

            'Find all the Popup Link Topics
            AITObjectXML.GetHyperlinkObjectTopics(hyperlinkService, TopicXML, TopicEmbeddedTopics)
            For Each LinkTopicId In TopicEmbeddedTopics
                Dim LinkTopic As AuthorIT.API.Dto.Topic
                LinkTopic = topicService.Get(LinkTopicId)
                Logs.WriteLogDebug(1, "Analysing Object: Embedded Topic: " & LinkTopic.Description & " (" & LinkTopic.ObjectId & ")")
                GetTopicConfiguration(ProcessBookOptions, LinkTopic, False, False, True, objectService, topicService, hyperlinkService, PublishingFormat, OutputAll)
            Next


        Catch ex As Exception
            ' The message box appears for each failing topic; the False result makes
            ' ProcessBookTOC stop walking the table of contents.
            Logs.WriteLogDebug(1, "ERROR: GetTopicConfiguration: " & ex.Message)
            MsgBox("Plugin error: " & ex.Message, MsgBoxStyle.Exclamation, sysvars.APP_NAME)
            GetTopicConfiguration = False
        End Try

    End Function

    ''' <summary>
    ''' Adds each profile that can publish the book as ID to description. The dictionary is passed
    ''' ByVal, but it is a reference type, so the entries are visible to the caller. Add throws if
    ''' an ID is already present.
    ''' </summary>
    Sub GetPublishingProfilesForBook(BookCode As Long, ByRef objectService As AuthorIT.API.Services.ObjectCommon, ByRef publishingService As AuthorIT.API.Services.Publishing, ByVal PublishingProfiles As Dictionary(Of Integer, String))
        Dim PublishingProfilesForBook As List(Of AuthorIT.API.Dto.ObjectBrief)
        PublishingProfilesForBook = publishingService.GetProfilesForBook(BookCode)

        Logs.WriteLogDebug(2, "=====================================================================")
        Logs.WriteLogDebug(2, "PUBLISHING PROFILE CONFIGURATION (ALL)")
        Logs.WriteLogDebug(2, "Number of Publishing Profiles for Book: " & PublishingProfilesForBook.Count)
        For Each PublishingProfile As AuthorIT.API.Dto.ObjectBrief In PublishingProfilesForBook
            PublishingProfiles.Add(PublishingProfile.ObjectId, PublishingProfile.Description)
            Logs.WriteLogDebug(2, "     " & PublishingProfile.Description & " (" & PublishingProfile.ObjectId & ")")
        Next
    End Sub

    ''' <summary>
    ''' Entry point for one book, used for the selected root book and for every nested book found in
    ''' a TOC; it passes the book's top-level TOC to ProcessBookTOC and turns a failure there into a
    ''' logged False.
    ''' </summary>
    Function ProcessBook(ProcessBookOptions As ProcessBook, thisbook As AuthorIT.API.Dto.Book, objectService As AuthorIT.API.Services.ObjectCommon, bookService As AuthorIT.API.Services.Book, _
            topicService As AuthorIT.API.Services.Topic, ByRef hyperlinkService As AuthorIT.API.Services.Hyperlink, ByVal RootBook As Boolean, ByVal TotalObjectCount As Long, ByRef ObjectCount As Long) As Boolean

        ProcessBook = True

        If ProcessBookTOC(ProcessBookOptions, thisbook.TableOfContents, objectService, bookService, topicService, hyperlinkService, RootBook, TotalObjectCount, ObjectCount) = False Then
            Logs.WriteLogDebug(1, "ERROR: Failed to process book TOC.")
            ProcessBook = False
        End If

    End Function

    ''' <summary>
    ''' Walks TOC entries depth-first in order. Each entry is first swapped for its publishing
    ''' profile replacement if there is one. Nested books go back through ProcessBook, and topics
    ''' are counted, checked against the trial limit and reported through GetTopicConfiguration. The
    ''' entry's children are then walked with the same options.
    ''' </summary>
    Private Function ProcessBookTOC(ProcessBookOptions As ProcessBook, TOC As IList(Of AuthorIT.API.Dto.BookTocEntry), objectService As AuthorIT.API.Services.ObjectCommon, bookService As AuthorIT.API.Services.Book, topicService As AuthorIT.API.Services.Topic, ByRef hyperlinkService As AuthorIT.API.Services.Hyperlink, ByVal RootBook As Boolean, ByVal TotalObjectCount As Long, ByRef ObjectCount As Long) As Boolean

        Dim PublisedTopic As AuthorIT.API.Dto.Topic
        ProcessBookTOC = True

        Try
            For Each tocEntry As AuthorIT.API.Dto.BookTocEntry In TOC
                ' Get the object to process and determine what type it is
                Dim obj = objectService.GetObjectBrief(tocEntry.ObjectId)

                Logs.WriteLogDebug(1, "Analysing Object: " & obj.ObjectType.ToString & ": " & obj.Description & " (" & obj.ObjectId & ")")

                ' obj is passed ByRef, so after a replacement the type check and processing below
                ' use the replacement; for example, an entry for object 100 mapped to 250 reports
                ' object 250. Children still come from the original tocEntry.
                If GetPublishingProfileReplaecment(obj, objectService) Then
                    Logs.WriteLogDebug(1, "        Publishing Profile Override: Replacement Object: " & obj.Description & " (" & obj.ObjectId & ")")
                Else
                    Logs.WriteLogDebug(10, "        GetPublishingProfileReplacement returned false.")
                End If

                Select Case obj.ObjectType
                    Case AuthorIT.API.Dto.ObjectType.Book
                        If (ProcessBook(ProcessBookOptions, bookService.Get(obj.ObjectId), objectService, bookService, topicService, hyperlinkService, False, TotalObjectCount, ObjectCount) = False) Then
                            ProcessBookTOC = False
                            Exit Function
                        End If
                    Case AuthorIT.API.Dto.ObjectType.Topic
                        ' The count runs across all nested books because TopicCount is a field and
                        ' not reset per call.
                        TopicCount = TopicCount + 1

                        If ((TopicCount > TRIAL_LIMIT) And ApplicationLicence.IsTrial) Then
                            Logs.WriteLogDebug(1, "ERROR: Trial Limit of " & TRIAL_LIMIT & " topics exceeded. Finishing.")
                            ' Exit Function keeps the True result set at the start, so callers do
                            ' not log a failure when the trial limit is reached.
                            Exit Function
                        End If

                        PublisedTopic = topicService.Get(obj.ObjectId)
                        ' The fifth-to-last argument is the format read from the publishing
                        ' profile.
                        If (GetTopicConfiguration(ProcessBookOptions, PublisedTopic, False, False, False, objectService, topicService, hyperlinkService, PublishingProfileFormat, False) = False) Then
                            ProcessBookTOC = False
                            Exit Function
                        End If

                End Select

                If tocEntry.Children.Count > 0 Then
                    ProcessBookTOC(ProcessBookOptions, tocEntry.Children, objectService, bookService, topicService, hyperlinkService, RootBook, TotalObjectCount, ObjectCount)
                End If

                'Reauthenticate if required (every 30 mins?)
                AitAuth.ReAuthenitcateIfNessary(response)
            Next
        Catch ex As Exception
            Logs.WriteLogDebug(1, "ERROR: In ProcessBookTOC: " & ex.Message)
            MsgBox("Plugin error: " & ex.Message, MsgBoxStyle.Exclamation, sysvars.APP_NAME)
            ProcessBookTOC = False
        End Try

    End Function

    'Check if topic has replacement topic from the Publishing Profile
    Function GetPublishingProfileReplaecment(ByRef ThisObject As AuthorIT.API.Dto.ObjectBrief, ByRef objectService As AuthorIT.API.Services.ObjectCommon) As Boolean
        Logs.WriteLogDebug(10, "        In GetPublishingProfileReplacement")
        If Not PublishingProfileReplacements Is Nothing Then
            If PublishingProfileReplacements.ContainsKey(ThisObject.ObjectId) Then
                Logs.WriteLogDebug(10, "            Publishing profile replacement found.")
                ThisObject = objectService.GetObjectBrief(PublishingProfileReplacements.Item(ThisObject.ObjectId))
                GetPublishingProfileReplaecment = True
            Else
                Logs.WriteLogDebug(10, "            No Publishing profile replacement found.")
                GetPublishingProfileReplaecment = False
            End If
        Else
            Logs.WriteLogDebug(10, "            No publishing profile replacements.")
            GetPublishingProfileReplaecment = False
        End If
    End Function

    'Check if topic has replacement topic from the Publishing Profile
    Function GetVariantReplaecment(ByRef ThisObject As AuthorIT.API.Dto.ObjectBrief, ByRef objectService As AuthorIT.API.Services.ObjectCommon) As Boolean
        Logs.WriteLogDebug(10, "        In GetVariantReplaecment")
        If Not PublishingProfileReplacements Is Nothing Then
            If PublishingProfileReplacements.ContainsKey(ThisObject.ObjectId) Then
                Logs.WriteLogDebug(10, "            Publishing profile replacement found.")
                ThisObject = objectService.GetObjectBrief(PublishingProfileReplacements.Item(ThisObject.ObjectId))
                GetVariantReplaecment = True
            Else
                Logs.WriteLogDebug(10, "            No Publishing profile replacement found.")
                GetVariantReplaecment = False
            End If
        Else
            Logs.WriteLogDebug(10, "            No publishing profile replacements.")
            GetVariantReplaecment = False
        End If
    End Function

    ''' <summary>
    ''' Reads the publishing profile object's XML, creates a fresh replacement map and lets
    ''' AITObjectXML.PublishingProfileConfig fill the format, the override template and the
    ''' replacements. The results go into the class fields, not into the PublishingFormat parameter.
    ''' Each replacement is logged with the object type of its key.
    ''' </summary>
    Sub GetPublishingProfileConfiguration(ByRef thisProfileObject As AuthorIT.API.Dto.ObjectBrief, ByRef objectService As AuthorIT.API.Services.ObjectCommon, ByVal PublishingFormat As AuthorIT.API.Dto.PublishType, ByVal OutputAll As Boolean)
        'Publishing Profile Options
        'The configuration is read from the publishing profile object XML rather than through the API,
        'so that additional variables etc. can be added
        'Publishing Profile Config
        Dim thisProfileXML As String

        thisProfileXML = objectService.GetXml(thisProfileObject.ObjectId)

        PublishingProfileReplacements = New Dictionary(Of Long, Long)
        Logs.WriteLogDebug(2, "    Publishing Profile Object: " & thisProfileObject.Description & " (" & thisProfileObject.ObjectId & ")")
        AITObjectXML.PublishingProfileConfig(thisProfileXML, PublishingProfileFormat, PublishingProfileOverrideTemplate, PublishingProfileReplacements)
        Logs.WriteLogDebug(2, "        Override Templates: " + PublishingProfileOverrideTemplate)
        Logs.WriteLogDebug(2, "        Publishing Profile Replacements:")
        For Each ReplacementKey As KeyValuePair(Of Long, Long) In PublishingProfileReplacements
            Logs.WriteLogDebug(2, "            " & objectService.GetObjectBrief(ReplacementKey.Key).ObjectType.ToString & ": " & ReplacementKey.Key & " -> " & ReplacementKey.Value)
        Next
    End Sub

    ''' <summary>
    ''' Compares every value with the first using late-bound &lt;&gt; on Objects and stops at the
    ''' first difference. Zero or one value returns True; for example, "A", "A", "B" returns False
    ''' when i reaches 2.
    ''' </summary>
    Function AllTheSame(ByVal ParamArray values() As Object) As Boolean
        For i As Integer = 1 To values.Length - 1
            If values(0) <> values(i) Then
                Return False
            End If
        Next
        Return True
    End Function


    ''' <summary>
    ''' Create returns the stored book, which replaces the caller's object through ByRef, so the
    ''' caller's NewBook then carries its ObjectId; any exception gives False after a message.
    ''' </summary>
    Function CreateNewBook(bookService As AuthorIT.API.Services.Book, ByRef NewBook As AuthorIT.API.Dto.Book) As Boolean
        CreateNewBook = False
        Try
            NewBook = bookService.Create(NewBook)
            CreateNewBook = True
        Catch ex As Exception
            Logs.WriteLogDebug(1, "ERROR: In CreateNewBook: " & ex.Message)
            MsgBox("Plugin error: " & ex.Message, MsgBoxStyle.Exclamation, sysvars.APP_NAME)
            CreateNewBook = False
        End Try

    End Function

    ''' <summary>
    ''' Selects p and li elements anywhere in the topic XML. The XPath union returns them in
    ''' document order, so a paragraph followed by a two-item list fills Text1 with the paragraph
    ''' and Text2 and Text3 with the list items. A p inside an li counts as a separate node. Missing
    ''' nodes leave empty strings.
    ''' </summary>
    Sub GetTopicTextFirst3Paras(ByRef TopicTextXML As String, ByRef Text1 As String, ByRef Text2 As String, ByRef Text3 As String)
        Dim TopicTextXMLDoc As New System.Xml.XmlDocument
        Dim nsmgr As New System.Xml.XmlNamespaceManager(TopicTextXMLDoc.NameTable)
        Dim Nodes As System.Xml.XmlNodeList
        Dim strXPath As String

        Text1 = ""
        Text2 = ""
        Text3 = ""

        LoadXMLstring(TopicTextXML, TopicTextXMLDoc, nsmgr)

        strXPath = "//p|//li"
        Nodes = TopicTextXMLDoc.SelectNodes(strXPath, nsmgr)
        Logs.WriteLogDebug(3, "Node Count:" & Nodes.Count)
        If Nodes.Count > 0 Then
            Text1 = Nodes(0).InnerText
        End If
        If Nodes.Count > 1 Then
            Text2 = Nodes(1).InnerText
        End If
        If Nodes.Count > 2 Then
            Text3 = Nodes(2).InnerText
        End If

        Nodes = Nothing
        TopicTextXMLDoc = Nothing
        nsmgr = Nothing

    End Sub

    ''' <summary>
    ''' Returns the topic's text XML with True. A general exception clears the XML and returns
    ''' False. An authentication exception only logs the full details, so the function returns its
    ''' default False and TopicTextXML keeps the caller's value.
    ''' </summary>
    Function GetTopicTextXML(ByVal topicService As AuthorIT.API.Services.Topic, ByVal ObjectID As Integer, ByRef TopicTextXML As String) As Boolean
        Try
            TopicTextXML = topicService.GetTopicTextXml(ObjectID)
            GetTopicTextXML = True
        Catch ex As AuthorIT.API.Exceptions.AuthenticationException
            Logs.WriteLogDebug(1, "ERROR: In GetTopicTextXML for Topic " & ObjectID & ": " & ex.Message & " - " & ex.GetType.ToString)
            Logs.WriteLogDebug(1, ex.ToString)
        Catch ex As Exception
            Logs.WriteLogDebug(1, "ERROR: In GetTopicTextXML for Topic " & ObjectID & ": " & ex.Message)
            TopicTextXML = ""
            GetTopicTextXML = False
        End Try

    End Function

    ''' <summary>
    ''' Returns the concatenated text of all nodes in the topic XML. InnerText adds no separators,
    ''' so &lt;p&gt;A&lt;/p&gt;&lt;p&gt;B&lt;/p&gt; yields "AB". Failures from reading or loading
    ''' the XML give False, and exceptions here also clear TopicText.
    ''' </summary>
    Function GetTopicText(ByVal topicService As AuthorIT.API.Services.Topic, ByVal ObjectID As Integer, ByRef TopicText As String) As Boolean
        Dim xmlDoc As New System.Xml.XmlDocument
        Dim nsmgr As New System.Xml.XmlNamespaceManager(xmlDoc.NameTable)

        Try
            Dim TopicTextXML As String = ""
            If GetTopicTextXML(topicService, ObjectID, TopicTextXML) Then
                LoadXMLstring(TopicTextXML, xmlDoc, nsmgr)
                TopicText = xmlDoc.InnerText
                GetTopicText = True
            Else
                GetTopicText = False
            End If
        Catch ex As Exception
            Logs.WriteLogDebug(1, "ERROR: In GetTopicText for Topic " & ObjectID & ": " & ex.Message)
            TopicText = ""
            GetTopicText = False
        End Try
        xmlDoc = Nothing
        nsmgr = Nothing
    End Function


    ''' <summary>
    ''' For each selected topic, writes a two-column CSV row: the topic description, with a prefix
    ''' from the form removed, and the topic's full text. Both column headings come from the form.
    ''' </summary>
    Private Sub TextInTopicReport(sender As Object, e As AuthoritEventArgs)
        Dim CurrentLibraryAlias = "MainLibrary"

        ' Create the context
        Dim cfg As New AuthorIT.API.Configuration.LibraryConfigurationList(CreateLibraryConfig(CurrentLibraryAlias, e))
        Dim ctx As New AuthorIT.API.ApplicationContext(cfg)

        ' Login
        Dim authService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Authentication)()

        Try
            If Not My.Settings.DebugLevel = "" Then
                Logs.DEBUG_LEVEL = My.Settings.DebugLevel
            End If

            response = authService.Login(CurrentLibraryAlias, e.Username, e.Password)
            If response.Result <> AuthorIT.API.Dto.LoginResult.Success Then
                MsgBox("Cannot connect: " & response.ToString(), MsgBoxStyle.Exclamation, "Plugin Error")
                Exit Sub
            Else
                AitAuth = New AuthoritAuthentication(ctx, authService, CurrentLibraryAlias, e.Username, e.Password)
            End If

            'Instantiate Services
            Dim LibraryService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Library)()

            Dim ObjectCommonService = ctx.GetServiceInstance(Of AuthorIT.API.Services.ObjectCommon)()
            Dim HyperlinkService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Hyperlink)()

            ProgressForm = New frmProgress
            HelpForm = New frmHelp

            'Set the log file
            If Not General.SetLogFile("aitextrapi_object_reports.log") Then
                MsgBox("Could not create log file.", MsgBoxStyle.Exclamation, "Plugin Error")
                Exit Sub
            End If

            'Clear the log to start a new file
            Logs.ClearLog()
            ProgressForm.Show()

            'Check AuthorIT Paths and Modules are set correctly to run AuthorIT API
            If (Not (General.LogPluginInformation())) Then
                MsgBox("ERROR: Plug-in checks failed. ", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
                ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If
            'Start logging plug-in actions
            Logs.WriteLogDebug(1, "Starting Object Reports: Text in Topics...")

            ApplicationLicence = New Licence(My.Settings.Key, CommonAuthorITProcs.GetLicenceFolder(ctx))
            If Not General.CheckLicence(ctx, ApplicationLicence) Then
                Logs.WriteLogDebug(1, "ERROR: Invalid Licence")
                MsgBox("ERROR: Invalid Licence", MsgBoxStyle.Exclamation, sysvars.APP_NAME)
                ProgressForm.btnClose.Enabled = True
                Exit Sub
            End If

            'Write Library Details to the log file
            Logs.WriteLogDebug(1, "Library Name: " & LibraryService.GetInformation().Name)
            Logs.WriteLogDebug(1, "Library Path: " & LibraryService.GetInformation().Path)

            'Get the root-level objects that were right-clicked in the TOC
            Dim TopicService = ctx.GetServiceInstance(Of AuthorIT.API.Services.Topic)()
            Dim TopicObj As AuthorIT.API.Dto.Topic

            'Get list of objects from selection
            Dim Briefs As IList(Of AuthorIT.API.Dto.ObjectBrief)
            Briefs = ObjectCommonService.GetObjectBriefs(e.SelectedObjectIDs)

            'Get Topic from file
            Dim TextFileform As frmFSReport
            TextFileform = New frmFSReport
            Dim TopicTextXML As String
            Dim TopicText As String = ""
            Dim TextLen As Integer
            Dim ColumnText As String
            ' One XmlDocument and namespace manager are reused for every topic in the loop.
            Dim TopicTextXmlDoc As New System.Xml.XmlDocument
            Dim TopicNSMGR As New System.Xml.XmlNamespaceManager(TopicTextXmlDoc.NameTable)


            If (TextFileform.ShowDialog = DialogResult.OK) Then

                'Set up the file for writing output
                If (SetupCSVFile(TextFileform.txtSaveToFile.Text) = False) Then
                    Exit Sub
                End If

                Logs.WriteLogDebug(1, "Truncating text from topic description (Column 1):" & TextFileform.txtTruncateCol1.Text)
                ' Len of an empty prefix is 0, which makes the prefix test below match every
                ' description.
                TextLen = Len(TextFileform.txtTruncateCol1.Text)
                Logs.WriteLogDebug(5, "Truncate Column 1 Text Length: " & TextLen)

                'Write Headings
                AppendCSV(TextFileform.txtReportHeadingCol1.Text)
                AppendCSV(TextFileform.txtReportHeadingCol2.Text)
                WriteLineToCSVFile()

                For Each PrimaryObject As AuthorIT.API.Dto.ObjectBrief In Briefs
                    Logs.WriteLogDebug(1, "Processing Topic: " & PrimaryObject.Description & " (" & PrimaryObject.ObjectId & ")")

                    ' Selected objects that are not topics are logged and produce no row.
                    If PrimaryObject.ObjectType <> AuthorIT.API.Dto.ObjectType.Topic Then
                        Logs.WriteLogDebug(1, "WARNING: Object is not a topic: " & PrimaryObject.ObjectId)
                    Else
                        TopicObj = TopicService.Get(PrimaryObject.ObjectId)
                        TopicTextXML = TopicService.GetTopicTextXml(TopicObj.ObjectId)
                        Logs.WriteLogDebug(3, TopicTextXML)
                        LoadXMLstring(TopicTextXML, TopicTextXmlDoc, TopicNSMGR)
                        TopicText = TopicTextXmlDoc.InnerText

                        'Process Column 1
                        ColumnText = TopicObj.Description
                        ' For prefix "ABC - " (length 6) and description "ABC - Safety", Mid gives
                        ' "ABC - ", which matches, so the column becomes Trim("Safety"). With an
                        ' empty prefix Mid(x, 1, 0) is "", so every description is just trimmed.
                        If Mid(ColumnText, 1, TextLen) = TextFileform.txtTruncateCol1.Text Then
                            ColumnText = Trim(Mid(ColumnText, TextLen + 1))
                        End If
                        AppendCSV(ColumnText)

                        'Process Column2
                        AppendCSV(TopicText)
                        WriteLineToCSVFile()
                        ' Lets the host process window messages between topics so the progress
                        ' form stays responsive during long runs.
                        Application.DoEvents()

                        'Reauthenticate if required (every 30 mins?)
                        AitAuth.ReAuthenitcateIfNessary(response)
                    End If
                Next

                WriteToCSVFile()

                Logs.WriteLogDebug(1, "Finished.")

                Dim NewForm As frmFinished
                NewForm = New frmFinished
                NewForm.ReportFile = TextFileform.txtSaveToFile.Text
                NewForm.lblMessage.Text = "The report has been generated:" + Environment.NewLine + Environment.NewLine + TextFileform.txtSaveToFile.Text
                NewForm.ShowDialog()
                ProgressForm.btnClose.Enabled = True
            Else
                ProgressForm.btnClose.Enabled = True
            End If
        Catch ex As Exception
            Logs.WriteLogDebug(1, "ERROR: In TopicReport: " & ex.Message)
            MsgBox("Plugin error: " & ex.Message, MsgBoxStyle.Exclamation, sysvars.APP_NAME)
        Finally
            authService.Logout()
        End Try
    End Sub

    ''' <summary>
    ''' Loads the topic's text XML, returns its full text and reads the id attribute of the first
    ''' href element. That hyperlink is fetched and its web target URLs are joined with "; ", so two
    ''' targets give "url1; url2". Without an href the link outputs are left as passed in. Any
    ''' exception, including a missing id attribute whose Value read fails, shows a message and
    ''' keeps the outputs set so far.
    ''' </summary>
    Function GetTopicRefernceInfo(ByRef topicService As AuthorIT.API.Services.Topic, ByRef hyperlinkServices As AuthorIT.API.Services.Hyperlink, ByRef ThisTopic As AuthorIT.API.Dto.Topic, ByRef TopicText As String, ByRef LinkId As String, ByRef LinkURL As String) As Integer
        Try
            Dim TopicTextXml As String
            TopicTextXml = topicService.GetTopicTextXml(ThisTopic.ObjectId)
            Logs.WriteLogDebug(3, TopicTextXml)
            Dim TopicTextXmlDoc As New System.Xml.XmlDocument
            Dim TopicNSMGR As New System.Xml.XmlNamespaceManager(TopicTextXmlDoc.NameTable)
            LoadXMLstring(TopicTextXml, TopicTextXmlDoc, TopicNSMGR)
            TopicText = TopicTextXmlDoc.InnerText
            Dim Nodes As System.Xml.XmlNodeList
            Dim strXPath As String

            'Process Column 3
            strXPath = "//href"
            Nodes = TopicTextXmlDoc.SelectNodes(strXPath, TopicNSMGR)
            Logs.WriteLogDebug(3, "Number of links in topic: " & Nodes.Count)
            If Nodes.Count > 0 Then
                Dim node As System.Xml.XmlNode = Nodes(0)
                ' Only the first link in document order is reported; further href elements in the
                ' topic are counted in the log but ignored.
                LinkId = node.Attributes("id").Value
                Logs.WriteLogDebug(3, "Link ID: " & LinkId)
                Dim Link As AuthorIT.API.Dto.Hyperlink
                Link = hyperlinkServices.Get(LinkId)

                LinkURL = ""
                For Each WebTarget As AuthorIT.API.Dto.HyperlinkWebTarget In Link.WebTargets
                    If LinkURL = "" Then
                        LinkURL = WebTarget.Url
                    Else
                        LinkURL = LinkURL + "; " + WebTarget.Url
                    End If
                Next
            End If
        Catch ex As Exception
            MsgBox("Plugin error: " & ex.Message, MsgBoxStyle.Exclamation, sysvars.APP_NAME)
            Logs.WriteLogDebug(1, "ERROR: In GetTopicRefernceInfo: " & ex.Message)
        End Try
    End Function

End Class
