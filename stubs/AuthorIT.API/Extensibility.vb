' Stand-in for the host's AuthorIT.Extensibility: how the host loads a plug-in and adds its commands.
' The proxy keeps what a plug-in registers so that the stand-in host can list and run it.
Imports System.Collections.Generic
Imports System.Drawing

Namespace Global.AuthorIT.Extensibility

    ''' <summary>Marks a class that the host creates with its AitApplicationProxy.</summary>
    Public Interface IPlugin
    End Interface

    Public Enum ObjectType
        Topic
        Book
    End Enum

    Public Enum TargetForm
        MainWindow
    End Enum

    Public Enum RefreshType
        Added
    End Enum

    Public Class AuthoritEventArgs
        Inherits EventArgs
        Public Property LibraryPath As String
        Public Property SqlServername As String
        Public Property SqlDatabase As String
        Public Property SqlUsername As String
        Public Property SqlPassword As String
        Public Property Username As String
        Public Property Password As String
        Public Property SelectedObjectIDs As New List(Of Integer)
        Public Property CurrentFolderId As Integer
    End Class

    Public Class ContextMenuAddArgs
        Public Property PluginName As String
        Public Property SelectedObjectsMin As Integer
        Public Property SelectedObjectsMax As Integer
        Public Property SelectedObjectsTypes As ObjectType()
        Public Property SelectedObjectsSameType As Boolean
        Public Property IconImage As Image
        Public Property OnClick As EventHandler(Of AuthoritEventArgs)
    End Class

    Public Class ToolbarAddArgs
        Public Property PluginName As String
        Public Property TargetForm As TargetForm
        Public Property TargetGroupName As String
        Public Property TargetButtonName As String
        Public Property IconImage As Image
        Public Property Tooltip As String
        Public Property OnClick As EventHandler(Of AuthoritEventArgs)
    End Class

    Public Class ObjectRefreshArgs
        Public Property ObjectID As Integer
        Public Property Reason As RefreshType
    End Class

    Public Class AitApplicationProxy
        Public ReadOnly Property ContextMenuEntries As New List(Of ContextMenuAddArgs)
        Public ReadOnly Property ToolbarButtons As New List(Of ToolbarAddArgs)

        ''' <summary>Raised for each refresh that a plug-in asks of the host.</summary>
        Public Event ObjectRefreshed(args As ObjectRefreshArgs)

        Public Sub AddPluginToObjectContextMenu(args As ContextMenuAddArgs)
            ContextMenuEntries.Add(args)
        End Sub

        Public Sub AddPluginToToolbar(args As ToolbarAddArgs)
            ToolbarButtons.Add(args)
        End Sub

        Public Sub RefreshObject(args As ObjectRefreshArgs)
            RaiseEvent ObjectRefreshed(args)
        End Sub
    End Class

End Namespace
