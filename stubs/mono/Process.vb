' Stand-in for System.Diagnostics.Process and ProcessModule, compiled into the plug-in when it is
' not built on Windows. Under Mono, Process.GetCurrentProcess().Modules gives every native module
' the main executable's path and names every managed one "[In Memory] name", so the host's
' Authorit.exe is never found. Here Modules lists the files mapped into the process, read from
' /proc/self/maps, where Mono maps each assembly it loads. Mono's shell execute fails here for URLs
' and files alike ("Cannot find the specified file", "Access denied"), so Start hands on to the real
' Process to run the desktop's opener, xdg-open, on them.
Public Class Process

    Public Shared Function GetCurrentProcess() As Process
        Return New Process
    End Function

    Public ReadOnly Property Modules As List(Of ProcessModule)
        Get
            ' Each line is "address perms offset dev inode path"; only lines naming a file count.
            Return IO.File.ReadAllLines("/proc/self/maps").
                Select(Function(line) line.Split(New Char() {" "c}, 6, StringSplitOptions.RemoveEmptyEntries)).
                Where(Function(fields) fields.Length = 6 AndAlso fields(5).StartsWith("/")).
                Select(Function(fields) fields(5).Trim()).Distinct().
                Select(Function(path) New ProcessModule With {.FileName = path}).ToList()
        End Get
    End Property

    ''' <summary>
    ''' Opens a URL or file with the desktop's opener. A file path's backslashes become slashes, as
    ''' MONO_IOMAP does for the process's own I/O but not for the program it starts.
    ''' </summary>
    Public Shared Function Start(fileName As String) As System.Diagnostics.Process
        If Not fileName.Contains("://") Then fileName = fileName.Replace("\", "/")
        Return System.Diagnostics.Process.Start(New ProcessStartInfo("xdg-open", Chr(34) & fileName & Chr(34)) With {.UseShellExecute = False})
    End Function

End Class

Public Class ProcessModule
    Public Property FileName As String
End Class
