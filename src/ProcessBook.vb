' Holds the settings for one book run as plain auto-properties with no logic of their own: the
' book, the style and text-matching options, a publishing profile, whether to create a new book,
' and the variant criteria.
Imports System.Collections.Generic
Imports AuthorIT.API.Services
Imports AuthorIT.API.Dto

Public Class ProcessBook

    Public Property BookObject As AuthorIT.API.Dto.Book
    Public Property MatchStyles As Boolean
    Public Property StyleType As String
    Public Property MatchText As String
    Public Property ExactMatch As Boolean
    Public Property MatchCase As Boolean
    Public Property FindStyleID As Integer
    Public Property PublishingProfile As AuthorIT.API.Dto.ObjectBrief
    Public Property CreateNewBook As Boolean
    Public Property NewBook As AuthorIT.API.Dto.Book
    Public Property VariantCriteria As List(Of VariableAssignment)
    Public Property IncludeVariantTopics As Boolean
    Public Property IncludeTopicText As Boolean


End Class
