' Stand-in for My.Computer.FileSystem, compiled into the plug-in when it is not built on Windows.
' Mono's My.Computer.FileSystem.DeleteFile(file, UIOption, RecycleOption) runs DeleteDirectory and
' throws "Could not find directory", so every report after the first fails in Logs.ClearLog. Each
' member here hands on to Microsoft.VisualBasic.FileIO.FileSystem, whose DeleteFile works.
Imports Microsoft.VisualBasic.FileIO

Namespace My

    Partial Friend Class MyComputer

        Public Shadows ReadOnly Property FileSystem As New FileSystemStandIn

        Friend Class FileSystemStandIn

            Public Function DirectoryExists(directory As String) As Boolean
                Return FileIO.FileSystem.DirectoryExists(directory)
            End Function

            Public Function FileExists(file As String) As Boolean
                Return FileIO.FileSystem.FileExists(file)
            End Function

            Public Sub CreateDirectory(directory As String)
                FileIO.FileSystem.CreateDirectory(directory)
            End Sub

            Public Sub DeleteFile(file As String, showUI As UIOption, recycle As RecycleOption)
                FileIO.FileSystem.DeleteFile(file, showUI, recycle)
            End Sub

            Public Sub WriteAllText(file As String, text As String, append As Boolean)
                FileIO.FileSystem.WriteAllText(file, text, append)
            End Sub

            Public Function GetParentPath(path As String) As String
                Return FileIO.FileSystem.GetParentPath(path)
            End Function

        End Class

    End Class

End Namespace
