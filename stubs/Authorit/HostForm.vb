' Stand-in for the desktop authoring host, as far as a plug-in sees it. Started with a library
' file, a user name and a password, it creates every IPlugin class in the DLLs beside it with an
' AitApplicationProxy, lists the context-menu entries and toolbar buttons they register, runs the
' chosen one on the object ids typed in, and shows each refresh that a plug-in asks for.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports AuthorIT.Extensibility

Public Class HostForm
    Inherits Form

    Private ReadOnly _proxy As New AitApplicationProxy
    Private ReadOnly _libraryPath As String
    Private ReadOnly _username As String
    Private ReadOnly _password As String

    Private ReadOnly lstCommands As New ListBox With {.Location = New Point(12, 12), .Size = New Size(360, 110), .Name = "lstCommands"}
    Private ReadOnly txtSelectedIds As New TextBox With {.Location = New Point(150, 132), .Size = New Size(222, 20), .Name = "txtSelectedIds"}
    Private ReadOnly txtFolderId As New TextBox With {.Location = New Point(150, 160), .Size = New Size(222, 20), .Name = "txtFolderId", .Text = "0"}
    Private WithEvents btnRun As New Button With {.Location = New Point(297, 188), .Size = New Size(75, 23), .Text = "&Run", .Name = "btnRun"}
    Private ReadOnly lstRefreshes As New ListBox With {.Location = New Point(12, 240), .Size = New Size(360, 80), .Name = "lstRefreshes"}

    <STAThread>
    Public Shared Sub Main(args As String())
        If args.Length < 3 Then
            MessageBox.Show("Usage: Authorit.exe <library file> <user> <password>", "Authorit")
            Return
        End If
        Application.EnableVisualStyles()
        Application.Run(New HostForm(IO.Path.GetFullPath(args(0)), args(1), args(2)))
    End Sub

    Public Sub New(libraryPath As String, username As String, password As String)
        _libraryPath = libraryPath
        _username = username
        _password = password
        Text = "Authorit - " & libraryPath
        ClientSize = New Size(384, 332)
        Controls.AddRange({lstCommands, New Label With {.Text = "Selected object ids:", .Location = New Point(12, 135), .AutoSize = True}, txtSelectedIds,
                           New Label With {.Text = "Current folder id:", .Location = New Point(12, 163), .AutoSize = True}, txtFolderId, btnRun,
                           New Label With {.Text = "Refreshed objects:", .Location = New Point(12, 220), .AutoSize = True}, lstRefreshes})
        AddHandler _proxy.ObjectRefreshed, Sub(args) lstRefreshes.Items.Add(args.ObjectID & " (" & args.Reason.ToString() & ")")
        LoadPlugins()
        lstCommands.Items.AddRange(_proxy.ContextMenuEntries.Select(Function(c) c.PluginName).
                                   Concat(_proxy.ToolbarButtons.Select(Function(t) t.PluginName)).ToArray())
    End Sub

    ''' <summary>Creates each class that implements IPlugin in the DLLs beside the host.</summary>
    Private Sub LoadPlugins()
        Dim folder = IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
        For Each file In IO.Directory.GetFiles(folder, "*.dll")
            Dim types As Type()
            Try
                types = Assembly.LoadFrom(file).GetTypes()
            Catch ex As Exception
                Continue For
            End Try
            For Each pluginType In types.Where(Function(t) GetType(IPlugin).IsAssignableFrom(t) AndAlso t.IsClass AndAlso Not t.IsAbstract)
                Activator.CreateInstance(pluginType, _proxy)
            Next
        Next
    End Sub

    Private Sub btnRun_Click(sender As Object, e As EventArgs) Handles btnRun.Click
        If lstCommands.SelectedIndex < 0 Then Return
        Dim onClick = If(lstCommands.SelectedIndex < _proxy.ContextMenuEntries.Count,
                         _proxy.ContextMenuEntries(lstCommands.SelectedIndex).OnClick,
                         _proxy.ToolbarButtons(lstCommands.SelectedIndex - _proxy.ContextMenuEntries.Count).OnClick)
        Dim args As New AuthoritEventArgs With {
            .LibraryPath = _libraryPath, .Username = _username, .Password = _password,
            .SelectedObjectIDs = txtSelectedIds.Text.Split(New Char() {","c, " "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(id) CInt(id)).ToList(),
            .CurrentFolderId = Val(txtFolderId.Text)}
        onClick(Me, args)
    End Sub
End Class
