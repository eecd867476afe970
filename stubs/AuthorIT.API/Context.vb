' Stand-in for the host's AuthorIT.API entry points: library configurations, the application
' context that opens a library file at login and hands out services, and its exceptions.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Xml

Namespace Global.AuthorIT.API.Configuration

    Public MustInherit Class LibraryConfigurationBase
        Public ReadOnly Property [Alias] As String

        Protected Sub New(libraryAlias As String)
            [Alias] = libraryAlias
        End Sub
    End Class

    ''' <summary>A file library: the path of its library XML file.</summary>
    Public Class JetLibraryConfiguration
        Inherits LibraryConfigurationBase
        Public ReadOnly Property Path As String

        Public Sub New(libraryAlias As String, path As String)
            MyBase.New(libraryAlias)
            Me.Path = path
        End Sub
    End Class

    ''' <summary>A SQL Server library. No server is to be had here, so such a library never opens.</summary>
    Public Class SqlServerLibraryConfiguration
        Inherits LibraryConfigurationBase

        Public Sub New(libraryAlias As String, server As String, database As String)
            MyBase.New(libraryAlias)
        End Sub

        Public Sub New(libraryAlias As String, server As String, database As String, user As String, password As String)
            MyBase.New(libraryAlias)
        End Sub
    End Class

    Public Class LibraryConfigurationList
        Inherits List(Of LibraryConfigurationBase)

        Public Sub New(config As LibraryConfigurationBase)
            Add(config)
        End Sub
    End Class

End Namespace

Namespace Global.AuthorIT.API.Exceptions

    Public Class AuthenticationException
        Inherits Exception

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace

Namespace Global.AuthorIT.API

    Public Class ApplicationContext
        Private ReadOnly _configurations As Configuration.LibraryConfigurationList

        ''' <summary>The open library file and the logged-in user; Nothing while logged out.</summary>
        Friend Document As XmlDocument
        Friend LibraryPath As String
        Friend UserName As String

        Public Sub New(configurations As Configuration.LibraryConfigurationList)
            _configurations = configurations
        End Sub

        Public Function GetServiceInstance(Of T As {Services.ServiceBase, New})() As T
            Dim service As New T
            service.Context = Me
            Return service
        End Function

        Friend Function Open(libraryAlias As String, user As String, password As String) As Dto.LoginResult
            Dim config = TryCast(_configurations.FirstOrDefault(Function(c) c.Alias = libraryAlias), Configuration.JetLibraryConfiguration)
            If config Is Nothing OrElse Not IO.File.Exists(config.Path) Then Return Dto.LoginResult.LibraryUnavailable
            Dim doc As New XmlDocument
            doc.Load(config.Path)
            If Not doc.DocumentElement.SelectNodes("User").Cast(Of XmlElement)().Any(Function(u) u.GetAttribute("name") = user AndAlso u.GetAttribute("password") = password) Then
                Return Dto.LoginResult.InvalidCredentials
            End If
            Document = doc
            LibraryPath = config.Path
            UserName = user
            Return Dto.LoginResult.Success
        End Function

        Friend Sub Close()
            Document = Nothing
            UserName = Nothing
        End Sub

        ''' <summary>The library document, or an AuthenticationException while nobody is logged in.</summary>
        Friend Function Library() As XmlElement
            If Document Is Nothing Then Throw New Exceptions.AuthenticationException("Not logged in.")
            Return Document.DocumentElement
        End Function

        Friend Sub Save()
            Document.Save(LibraryPath)
        End Sub
    End Class

End Namespace
