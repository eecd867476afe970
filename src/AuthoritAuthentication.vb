Imports AuthorIT.API
Imports AuthorIT.API.Services
Imports System.Security.Cryptography

Public Class AuthoritAuthentication

    ''' <summary>
    ''' Zero means a refresh fires once at least one whole minute has passed: Int truncates, so
    ''' after 59 seconds Int(0.98) = 0 is not &gt; 0 and nothing happens, while after 61 seconds 1
    ''' &gt; 0 triggers RefreshToken.
    ''' </summary>
    Private Const ReAuthenticateTime As Integer = 0 ' trigger the running timer to reauth at xx minutes
    ''' <summary>
    ''' Time of construction, of the last successful token refresh or of the last ResetTimer call;
    ''' elapsed time is measured from here.
    ''' </summary>
    Private _RunningTimer As DateTime
    Public ReadOnly Property RunningTimer() As DateTime
        Get
            Return _RunningTimer
        End Get
    End Property

    ''' <summary>
    ''' Lets callers restart the interval, for example after a fresh login, which postpones the next
    ''' refresh.
    ''' </summary>
    Public Sub ResetTimer()
        _RunningTimer = DateTime.Now
    End Sub


    Private _libraryAlias As String
    Private _username As String
    Private _password As String
    Private _applicationContext As ApplicationContext
    Private _authentication As Authentication

    Public Sub New(ByVal applicationContext As ApplicationContext, ByVal authentication As Authentication, ByVal libraryAlias As String, ByVal username As String, ByVal password As String)
        _applicationContext = applicationContext
        _authentication = authentication
        _libraryAlias = libraryAlias
        _username = username
        _password = password
        _RunningTimer = DateTime.Now

    End Sub

    ''' <summary>
    ''' Refreshes the token only when the whole minutes since _RunningTimer exceed
    ''' ReAuthenticateTime; any refresh error is logged and swallowed, so callers never see an
    ''' exception from here.
    ''' </summary>
    Public Sub ReAuthenitcateIfNessary(ByRef response As AuthorIT.API.Dto.LoginResponse)

        Dim RunningTime As TimeSpan = DateTime.Now - _RunningTimer

        If Int(RunningTime.TotalMinutes) > ReAuthenticateTime Then

            Logs.WriteLogDebug(1, "Refreshing token after (min): " & Int(RunningTime.TotalMinutes))
            Try
                _authentication.RefreshToken()
                ' The timer is reset only after RefreshToken succeeds, so a failed refresh keeps
                ' the old time and the next call tries again.
                _RunningTimer = DateTime.Now
            Catch ex As Exception
                Logs.WriteLogDebugWithException(1, "ERROR: Could not refresh token: " & ex.Message, ex)
            End Try

        End If

    End Sub

End Class
