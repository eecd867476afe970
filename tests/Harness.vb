Imports System.Reflection
Imports System.Windows.Forms
Imports AuthorIT.API
Imports AuthorIT.Extensibility
Imports aitextrapi_object_reports
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What each test starts from: a copy of the sample library in a new folder, which also takes the
''' log and the report; fresh settings; the host's assembly loaded, so that the plug-in's version
''' check finds Authorit.exe among the process's modules; and a timer on the test's thread that
''' closes each message box and answers each dialog that the plug-in opens.
''' </summary>
Public Class Harness
    Implements IDisposable

    Public ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    Public ReadOnly LibraryPath As String = IO.Path.Combine(Folder, "Library.xml")
    Public ReadOnly ReportFile As String = IO.Path.Combine(Folder, "report.csv")
    Public ReadOnly LogFile As String = IO.Path.Combine(Folder, "aitextrapi_object_reports.log")
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Answered As New List(Of String)
    Private ReadOnly _answers As New Dictionary(Of String, Action(Of Form))
    Private ReadOnly _seen As New HashSet(Of Form)
    Private WithEvents _timer As New Timer With {.Interval = 50}
    Private Shared _current As Harness

    Public Sub New()
        Assert.NotNull(GetType(Authorit.HostForm).Assembly)
        IO.Directory.CreateDirectory(Folder)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SampleLibrary.xml"), LibraryPath)
        ' A harness whose test failed before its Dispose could be called is stopped, so that its
        ' timer takes none of this test's windows.
        _current?.Dispose()
        _current = Me
        ProgressForm = New frmProgress
        Answer(Of dlgLicence)(Sub(dialog) dialog.Cancel_Button.PerformClick())
        _timer.Start()
    End Sub

    Friend Shared ReadOnly Property Settings As Global.aitextrapi_object_reports.My.MySettings
        Get
            Return Global.aitextrapi_object_reports.My.MySettings.Default
        End Get
    End Property

    ''' <summary>How the next dialog of this type is answered, once it shows.</summary>
    Public Sub Answer(Of T As Form)(action As Action(Of T))
        _answers(GetType(T).Name) = Sub(form) action(DirectCast(form, T))
    End Sub

    Private Sub AnswerModalWindows(sender As Object, e As EventArgs) Handles _timer.Tick
        For Each form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso Not _seen.Contains(f)).ToList()
            Dim action As Action(Of Form) = Nothing
            If form.GetType().Name = "MessageBoxForm" Then
                _seen.Add(form)
                Messages.Add(CStr(form.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)))
                form.Close()
            ElseIf _answers.TryGetValue(form.GetType().Name, action) Then
                _seen.Add(form)
                Answered.Add(form.GetType().Name)
                ' Answered after this tick returns, so that a message box the answer opens is closed in turn.
                form.BeginInvoke(action, form)
            ElseIf form.Modal Then
                ' A dialog the test did not expect is closed, so that the test fails rather than waits.
                _seen.Add(form)
                Answered.Add(form.GetType().Name)
                form.BeginInvoke(New Action(AddressOf form.Close))
            End If
        Next
    End Sub

    ''' <summary>
    ''' The plug-in as the host creates it, then the test's settings, set after the plug-in's first
    ''' load has upgraded and reloaded the saved ones, and the log set as each report sets it first.
    ''' </summary>
    Public Function NewPlugin(proxy As AitApplicationProxy) As Global.aitextrapi_object_reports.aitextrapi_object_reports
        NewPlugin = New Global.aitextrapi_object_reports.aitextrapi_object_reports(proxy)
        With Settings
            .Key = ""
            .RegisteredEmail = ""
            .RegisteredCompany = ""
            .LogFileFolderV2 = Folder
            .DebugLevel = "1"
            .DefSaveToFile = ReportFile
        End With
        Logs.DEBUG_LEVEL = 1
        Assert.True(General.SetLogFile("aitextrapi_object_reports.log"))
    End Function

    ''' <summary>Runs a registered entry as the host does, on the selected objects.</summary>
    Public Sub Run(proxy As AitApplicationProxy, name As String, ParamArray ids As Integer())
        Dim onClick = If(proxy.ContextMenuEntries.FirstOrDefault(Function(c) c.PluginName = name)?.OnClick,
                         proxy.ToolbarButtons.First(Function(t) t.PluginName = name).OnClick)
        onClick(Nothing, New AuthoritEventArgs With {.LibraryPath = LibraryPath, .Username = "author", .Password = "secret", .SelectedObjectIDs = ids.ToList()})
    End Sub

    ''' <summary>The report stopped at the licence check, as it must with no valid key.</summary>
    Public Sub AssertRefused()
        Assert.Contains("ERROR: Invalid Licence", IO.File.ReadAllText(LogFile))
        Assert.Equal({"dlgLicence"}, Answered)
        Assert.Equal({"ERROR: Invalid Licence", "ERROR: Invalid Licence"}, Messages)
        Assert.False(IO.File.Exists(ReportFile))
    End Sub

    ''' <summary>A context logged in to the library copy, for the calls a report makes after the check.</summary>
    Public Function Login() As AuthorIT.API.ApplicationContext
        Dim ctx As New AuthorIT.API.ApplicationContext(New Configuration.LibraryConfigurationList(New Configuration.JetLibraryConfiguration("MainLibrary", LibraryPath)))
        Assert.Equal(Dto.LoginResult.Success, ctx.GetServiceInstance(Of Services.Authentication)().Login("MainLibrary", "author", "secret").Result)
        Return ctx
    End Function

    ''' <summary>The report's rows, each split into its fields.</summary>
    Public Function Rows() As List(Of String())
        Return IO.File.ReadAllLines(ReportFile).Select(Function(line) line.Substring(1, line.Length - 2).Split({""","""}, StringSplitOptions.None)).ToList()
    End Function

    ''' <summary>Changes the library copy, for a case that the sample does not hold.</summary>
    Public Sub EditLibrary(xpath As String, edit As Action(Of Xml.XmlElement))
        Dim doc As New Xml.XmlDocument
        doc.Load(LibraryPath)
        edit(DirectCast(doc.SelectSingleNode(xpath), Xml.XmlElement))
        doc.Save(LibraryPath)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Stop()
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Dispose()
        Next
    End Sub
End Class
