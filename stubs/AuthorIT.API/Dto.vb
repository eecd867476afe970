' Stand-in for the host's AuthorIT.API.Dto: the data objects that the host's services hand out.
Imports System.Collections.Generic

Namespace Global.AuthorIT.API.Dto

    Public Enum LoginResult
        Success
        InvalidCredentials
        LibraryUnavailable
    End Enum

    Public Class LoginResponse
        Public Property Result As LoginResult

        Public Overrides Function ToString() As String
            Return Result.ToString()
        End Function
    End Class

    Public Enum ObjectType
        Book
        Topic
        Hyperlink
        PublishProfile
    End Enum

    Public Enum PublishType
        Word = 1
        Html = 2
    End Enum

    Public Enum ObjectSearchField
        BasedOn
        ReleaseState
    End Enum

    Public Enum ObjectListSort
        CreatedDate
    End Enum

    Public Enum SortDirection
        Ascending
    End Enum

    Public Enum ObjectRelationship
        [Variant]
    End Enum

    Public Enum VariableType
        Text
        [Variant]
        FileObject
    End Enum

    Public Enum HelpLinkType
        None
        Jump
        Popup
    End Enum

    Public Enum WebLinkType
        None
        Jump
        Popup
        Url
    End Enum

    Public Enum PrintLinkType
        None
        PageReference
    End Enum

    Public Class LibraryInformation
        Public Property Name As String
        Public Property Company As String
        Public Property Path As String
    End Class

    Public Class ObjectBrief
        Public Property ObjectId As Integer
        Public Property ObjectType As ObjectType
        Public Property Description As String
        Public Property BasedOnDescription As String
        Public Property CreatedDate As Date
        Public Property ModifiedDate As Date
        Public Property ModifiedBy As String
        Public Property Version As Integer
        Public Property ReleaseStateId As Integer
        Public Property VariantParentId As Integer = -1
    End Class

    Public Class ObjectSearchCriteria
        Public Property Field As ObjectSearchField
        Public Property Value As String
    End Class

    Public Class BookTocEntry
        Public Property ObjectId As Integer
        Public Property Children As New List(Of BookTocEntry)
    End Class

    Public Class Book
        Public Property ObjectId As Integer
        Public Property Description As String
        Public Property BasedOnId As Integer
        Public Property BasedOnDescription As String
        Public Property FolderId As Integer
        Public Property TableOfContents As New List(Of BookTocEntry)
    End Class

    Public Class Topic
        Public Property ObjectId As Integer
        Public Property Description As String
        Public Property BasedOnId As Integer
        Public Property BasedOnDescription As String
        Public Property ReleaseStateId As Integer
        Public Property PrintHeading As String
        Public Property HelpHeading As String
        Public Property WebHeading As String
        Public Property PrintHeadingStyleId As Integer
        Public Property HelpHeadingStyleId As Integer
    End Class

    Public Class ReleaseState
        Public Property ReleaseStateId As Integer
        Public Property Name As String
    End Class

    Public Class Variable
        Public Property VariableId As Integer
        Public Property Name As String
        Public Property VariableType As VariableType
        Public Property IsVariantCriteria As Boolean
        Public Property IsMultiSelect As Boolean
    End Class

    Public Class VariableAssignment
        Public Property VariableId As Integer
        Public Property Name As String
        Public Property Value As String
    End Class

    Public Class HyperlinkWebTarget
        Public Property Url As String
    End Class

    Public Class Hyperlink
        Public Property HelpLinkType As HelpLinkType
        Public Property WebLinkType As WebLinkType
        Public Property PrintLinkType As PrintLinkType
        Public Property TopicTargets As New List(Of Integer)
        Public Property WebTargets As New List(Of HyperlinkWebTarget)
    End Class

    Public Class StyleInfoItem
        Public Property Id As Integer
        Public Property Description As String
    End Class

    Public Class UserAccount
        Public Property UserId As Integer
        Public Property Name As String
    End Class

    Public Class Group
        Public Property GroupId As Integer
        Public Property Name As String
    End Class

End Namespace
