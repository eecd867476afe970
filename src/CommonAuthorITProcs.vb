Imports AuthorIT.API.Services
Imports AuthorIT.API
Imports System.Collections.Generic
Imports AuthorIT.API.Dto
Imports System.IO

Module CommonAuthorITProcs

    Public Function GetNumberOfUsers(ByRef applicationContext As ApplicationContext) As Integer
        ' get total users in library
        Dim userAccountService = applicationContext.GetServiceInstance(Of AuthorIT.API.Services.UserAccount)

        ' Counts every account GetUsers returns, whether or not it belongs to a group, so the
        ' result can differ from GetNumberOfActiveUsers.
        Return userAccountService.GetUsers.Count
    End Function

    ''' <summary>
    ''' Counts distinct users across all groups by collecting members into a dictionary keyed by
    ''' UserId; users in no group are not counted. Example: groups A {1, 2} and B {2, 3} give keys
    ''' 1, 2, 3, so the result is 3.
    ''' </summary>
    Public Function GetNumberOfActiveUsers(ByRef applicationContext As ApplicationContext) As Integer
        ' get total users in library
        Dim userAccountService = applicationContext.GetServiceInstance(Of AuthorIT.API.Services.UserAccount)
        Dim Group As AuthorIT.API.Dto.Group
        Dim dctTotalUsers As New Dictionary(Of Integer, String)
        Dim lstGroups As New List(Of AuthorIT.API.Dto.Group)
        Dim lstUsers As New List(Of AuthorIT.API.Dto.UserAccount)
        Dim User As AuthorIT.API.Dto.UserAccount

        lstGroups = userAccountService.GetGroups

        For Each Group In lstGroups
            Logs.WriteLogDebug(3, "Users in group: " & Group.Name)
            lstUsers = userAccountService.GetGroupMembers(Group.GroupId)
            For Each User In lstUsers
                Logs.WriteLogDebug(3, "    " & User.Name & " (" & User.UserId & ")")
                ' A user who belongs to several groups is added only the first time, which keeps
                ' Add from throwing on a duplicate key.
                If Not dctTotalUsers.ContainsKey(User.UserId) Then
                    dctTotalUsers.Add(User.UserId, User.Name)
                    Logs.WriteLogDebug(3, "     ... added")
                End If
            Next
        Next

        Dim TotalUsers As Integer = dctTotalUsers.Count

        userAccountService = Nothing
        Return TotalUsers
    End Function

    Public Function GetCompanyName(ByRef applicationContext As ApplicationContext) As String
        ' GetCompanyName, GetLibraryPath and GetLibraryName each get their own Library service and
        ' call GetInformation afresh, so calling all three queries the library three times.
        Dim libraryInfo As AuthorIT.API.Services.Library = applicationContext.GetServiceInstance(Of AuthorIT.API.Services.Library)()

        Dim Company As String = libraryInfo.GetInformation().Company

        Return Company
    End Function

    Public Function GetLibraryPath(ByRef applicationContext As ApplicationContext) As String
        Dim libraryInfo As AuthorIT.API.Services.Library = applicationContext.GetServiceInstance(Of AuthorIT.API.Services.Library)()

        Dim LibraryPath As String = libraryInfo.GetInformation().Path

        Return LibraryPath
    End Function

    Public Function GetLibraryName(ByRef applicationContext As ApplicationContext) As String
        Dim libraryInfo As AuthorIT.API.Services.Library = applicationContext.GetServiceInstance(Of AuthorIT.API.Services.Library)()

        Return libraryInfo.GetInformation().Name
    End Function

    Public Function GetLicenceFolder(ByRef applicationContext As ApplicationContext) As String
        Dim LibraryPath As String
        Dim LicencePath As String

        ' In cloud mode the fixed drive "Z:" is used as the licence folder directly, and the
        ' library is not queried.
        If CLOUD_VERSION Then
            LibraryPath = "Z:"
            Logs.WriteLogDebug(2, "Library Path Name: " & LibraryPath)

            LicencePath = LibraryPath

        Else
            LibraryPath = GetLibraryPath(applicationContext)
            Logs.WriteLogDebug(2, "Library Path Name: " & LibraryPath)

            ' Outside cloud mode the licence folder is the library path's parent, e.g.
            ' "C:\Data\Library" gives "C:\Data".
            LicencePath = My.Computer.FileSystem.GetParentPath(LibraryPath)
        End If

        Logs.WriteLogDebug(2, "Licence Path: " & LicencePath)

        Return LicencePath
    End Function

End Module
