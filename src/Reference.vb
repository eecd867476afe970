''' <summary>
''' Plain data holder pairing a topic ID and a hyperlink ID with a reference's text and URL; each
''' property reads or writes its backing field without validation, so strings stay Nothing and IDs 0
''' until assigned.
''' </summary>
Public Class Reference
    Private pTopicID As Long
    Private pHyperlinkID As Long
    Private pReferenceText As String
    Private pURL As String

    Public Property TopicID() As Long
        Get
            Return pTopicID
        End Get
        Set(ByVal value As Long)
            pTopicID = value
        End Set
    End Property

    Public Property HyperlinkID() As Long
        Get
            Return pHyperlinkID
        End Get
        Set(ByVal value As Long)
            pHyperlinkID = value
        End Set
    End Property

    Public Property ReferenceText() As String
        Get
            Return pReferenceText
        End Get
        Set(ByVal value As String)
            pReferenceText = value
        End Set
    End Property

    Public Property URL() As String
        Get
            Return pURL
        End Get
        Set(ByVal value As String)
            pURL = value
        End Set
    End Property


End Class
