' Writes timestamped lines to a log file under LogDir, mirrors them into ProgressForm.txtLog, and
' counts lines that begin with "error:" or "warning:" so that ShowFinishDialog can report the
' totals. WriteLogDebug and WriteLogDebugWithException filter each message by comparing its level
' with DEBUG_LEVEL. WriteLog and its NoTime and NoScreen variants always append to the file.
' ClearLog belongs at the start of a run, because it creates the folder, deletes the old file and
' zeroes the counters that every writer increments.
Imports AuthorIT.Extensibility
Public Module Logs

    Public strLogFileName As String
    Public LogDir As String

    ''' <summary>
    ''' A message passes when its level is at or below this value, so at 1 the level 2, 3 and 12
    ''' calls are dropped. At 0, a level-1 message still reaches the screen but not the file.
    ''' </summary>
    Public DEBUG_LEVEL = 1 '-1 is debug, 0 is production, 1 is slightly redueced
    Public ErrorCount As Integer = 0
    Public WarningCount As Integer = 0

    ''' <summary>
    ''' The parts are joined by plain concatenation, so LogDir must end with a path separator for
    ''' the file to be created inside it.
    ''' </summary>
    Public Function FullLogFileName(strLogFileName As String)
        Return LogDir + strLogFileName
    End Function

    Public Sub ClearLog()

        If My.Computer.FileSystem.DirectoryExists(LogDir) = False Then
            My.Computer.FileSystem.CreateDirectory(LogDir)
        End If

        If My.Computer.FileSystem.FileExists(FullLogFileName(strLogFileName)) Then
            My.Computer.FileSystem.DeleteFile(FullLogFileName(strLogFileName), Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.SendToRecycleBin)
        End If

        ErrorCount = 0
        WarningCount = 0

        ProgressForm.txtLog.Text = ""

    End Sub

    Public Sub WriteLogDebug(DebugLevel As Integer, strText As String)
        If DebugLevel <= DEBUG_LEVEL Then
            WriteLog(strText)
        ElseIf DEBUG_LEVEL = 0 And DebugLevel = 1 Then
            'Add existing errors and warnings to the count
            IncrementCounters(strText)
            'add to log only no file
            ProgressForm.txtLog.AppendText(Now.ToShortTimeString + vbTab + strText + vbNewLine)
        End If
    End Sub

    ''' <summary>
    ''' This uses the same filter as WriteLogDebug, and the stack trace is added as a second file
    ''' line only when the message passes to the file, never in the screen-only case.
    ''' </summary>
    Public Sub WriteLogDebugWithException(DebugLevel As Integer, strText As String, ex As Exception)
        If DebugLevel <= DEBUG_LEVEL Then
            WriteLog(strText)
            WriteLog(ex.StackTrace) ' Log complete stack trace
        ElseIf DEBUG_LEVEL = 0 And DebugLevel = 1 Then
            'Add existing errors and warnings to the count
            IncrementCounters(strText)
            'add to log only no file
            ProgressForm.txtLog.AppendText(Now.ToShortTimeString + vbTab + strText + vbNewLine)
        End If
    End Sub
    Public Sub WriteLog(strText As String)
        My.Computer.FileSystem.WriteAllText(FullLogFileName(strLogFileName), Now + ": " + strText + vbNewLine, True)
        'Add existing errors and warnings to the count
        IncrementCounters(strText)
        ' Unlike the other writers, this one skips the screen when ProgressForm is Nothing.
        If ProgressForm IsNot Nothing Then
            ProgressForm.txtLog.AppendText(Now.ToShortTimeString + vbTab + strText + vbNewLine)
        End If
    End Sub

    Public Sub WriteLogNoTime(strText As String)
        My.Computer.FileSystem.WriteAllText(FullLogFileName(strLogFileName), strText + vbNewLine, True)
        'Add existing errors and warnings to the count
        IncrementCounters(strText)
        ProgressForm.txtLog.AppendText(strText + vbNewLine)
    End Sub

    Public Sub WriteLogNoScreen(strText As String)
        My.Computer.FileSystem.WriteAllText(FullLogFileName(strLogFileName), Now + " " + strText + vbNewLine, True)
        'Add existing errors and warnings to the count
        IncrementCounters(strText)
    End Sub

    ''' <summary>
    ''' Builds a text block in memory, adding a newline only after non-empty earlier content and
    ''' putting a timestamp on the new entry. The screen gets the text without a timestamp, and
    ''' nothing is written to the file or counted.
    ''' </summary>
    Public Function AppendLog(strLogText As String, strAppendText As String) As String
        If strLogText <> "" Then strLogText += vbNewLine
        AppendLog = strLogText + Now + ": " + strAppendText
        ProgressForm.txtLog.AppendText(strAppendText & vbNewLine)
    End Function

    Public Sub WriteLogNoScrenNoTime(strText As String)
        My.Computer.FileSystem.WriteAllText(FullLogFileName(strLogFileName), strText + vbNewLine, True)
        'Add existing errors and warnings to the count
        IncrementCounters(strText)
    End Sub

    Private Sub IncrementCounters(strText As String)
        ' The check is case-insensitive and looks only at the start, so "Error: x" counts but
        ' "Found error: x" does not. Mid returns the whole string when it is shorter than the
        ' requested length.
        If Mid(strText, 1, 6).ToLower = "error:" Then
            ErrorCount += 1
        ElseIf Mid(strText, 1, 8).ToLower = "warning:" Then
            WarningCount += 1
        End If
    End Sub

    Public Sub ShowFinishDialog(strMessage As String)
        Dim strMessagetemp As Object

        ' These summary lines start with "Number of", so they do not increase the counters they
        ' report.
        WriteLogDebug(1, "Number of Errors: " + CStr(ErrorCount))
        WriteLogDebug(1, "Number of Warnings: " + CStr(WarningCount))

        If strMessage = "" Then
            strMessagetemp = APP_NAME & " has finished."
        Else
            strMessagetemp = strMessage
        End If
        Dim strFinalMessage = strMessagetemp & vbNewLine & vbNewLine & "Errors: " & ErrorCount & vbNewLine & "Warnings: " & WarningCount

        MsgBox(strFinalMessage, , APP_NAME)
    End Sub

End Module
