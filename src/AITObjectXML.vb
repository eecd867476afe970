Imports System.Xml

Module AITObjectXML
    ''' <summary>
    ''' Fills the three ByRef outputs from one profile's XML. ObjectReplacements must already exist,
    ''' and it is added to rather than cleared.
    ''' </summary>
    Public Sub PublishingProfileConfig(ByRef ObjectXML As String, ByRef PublishingFormat As Integer, ByRef OverrideTemplate As String, ByRef ObjectReplacements As Dictionary(Of Int64, Int64))
        '**************************************************************************************
        'Purpose:   Parse Publishing Profile XML Info
        'Inputs:    ObjectXML
        'Outputs:   Format - return value
        'Calls:
        'Called by: ProcessFiles.WalkFolders
        '           Report.GenerateReportBook
        'Date:      April 2010
        '***************************************************************************************

        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlMan As Xml.XmlNamespaceManager = New Xml.XmlNamespaceManager(xmlDoc.NameTable)
        ' Every query below uses the ns prefix, so xmlMan must map that prefix before SelectNodes
        ' runs.
        Call ProcessFiles.LoadXMLstringWithNameSpace(ObjectXML, xmlDoc, xmlMan)
        Dim nodeXPath As String

        Dim xmlList As Xml.XmlNodeList
        Dim xnode As XmlNode

        'Publishing Format - Word, FDA, HTML
        nodeXPath = "//ns:Objects//ns:PublishProfile//ns:PublishFormat"
        xmlList = xmlDoc.SelectNodes(nodeXPath, xmlMan)
        If xmlList.Count > 0 Then
            ' Only the first PublishFormat node is read. Its text converts implicitly to Integer,
            ' so non-numeric text throws. If there is no node, the format is 0.
            PublishingFormat = xmlList.Item(0).InnerText
        Else
            PublishingFormat = 0
        End If

        'Object Replacements
        nodeXPath = "//ns:Objects//ns:PublishProfile//ns:ObjectReplacements//ns:ObjectReplacement"
        xmlList = xmlDoc.SelectNodes(nodeXPath, xmlMan)
        If xmlList.Count > 0 Then
            For Each xnode In xmlList
                ' Child order matters: the first child is the key and the second is the value,
                ' both converted to Int64. A repeated key makes Add throw.
                ObjectReplacements.Add(xnode.ChildNodes(0).InnerText, xnode.ChildNodes(1).InnerText)
            Next
        End If


        'Template Location - Word Template for word.  Template for HTML
        nodeXPath = "//ns:Objects//ns:PublishProfile//ns:TemplateLocation"
        xmlList = xmlDoc.SelectNodes(nodeXPath, xmlMan)
        If xmlList.Count > 0 Then
            OverrideTemplate = xmlList.Item(0).InnerText
        Else
            ' With no TemplateLocation, the caller gets an empty string rather than Nothing.
            OverrideTemplate = ""
        End If

        xmlList = Nothing
        xmlDoc = Nothing
        xmlMan = Nothing

    End Sub

    Sub GetEmbeddedTopics(ByRef TopicTextXML As String, ByRef EmbeddedTopics As List(Of Integer))
        '**************************************************************************************
        'Purpose:   Parse Topic Text XML to get Embedded Topic Object relationships
        'Inputs:    Topic TextXML
        'Outputs:   List of Embedded Topic IDs
        '           Embedded Topic check box checked
        'Calls:
        'Called by: ProcessFiles.WalkFolders
        '           ProcessFiles.AnalyzeML
        'Date:      Sept 27 2010
        '***************************************************************************************

        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlMan As Xml.XmlNamespaceManager = New Xml.XmlNamespaceManager(xmlDoc.NameTable)
        ' This replaces the caller's list, so it ends up empty, never Nothing, when the text has
        ' no tref.
        EmbeddedTopics = New List(Of Integer)
        Call ProcessFiles.LoadXMLstring(TopicTextXML, xmlDoc, xmlMan)
        Dim nodeXPath As String

        Dim xmlList As XmlNodeList
        Dim xnode As XmlNode

        nodeXPath = "//tref"
        ' Unprefixed XPath names match only elements in no namespace.
        xmlList = xmlDoc.SelectNodes(nodeXPath, xmlMan)
        If xmlList.Count > 0 Then
            For Each xnode In xmlList
                ' A topic embedded twice is listed twice.
                EmbeddedTopics.Add(xnode.Attributes("id").InnerText)
                Logs.WriteLogDebug(2, "    Embedded Topic: " & xnode.Attributes("id").InnerText)
            Next
        End If

        xmlList = Nothing
        xmlDoc = Nothing
        xmlMan = Nothing
    End Sub

    Sub GetHyperlinkObjectTopics(ByRef hyperlinkService As AuthorIT.API.Services.Hyperlink, ByRef TopicTextXML As String, ByRef HyperlinkObjectTopics As List(Of Integer))
        '**************************************************************************************
        'Purpose:   Parse Topic Text XML to get Topic Object Summary information to verify
        '           this topic has a Object Record associated with it
        'Inputs:    Topic TextXML
        'Outputs:   Tree Control TAG Data
        'Calls:
        'Called by: ProcessFiles.WalkFolders
        '           ProcessFiles.AnalyzeML
        'Date:      April 2010
        '***************************************************************************************

        Dim xmlDoc As New Xml.XmlDocument
        Dim xmlMan As Xml.XmlNamespaceManager = New Xml.XmlNamespaceManager(xmlDoc.NameTable)
        HyperlinkObjectTopics = New List(Of Integer)
        Call ProcessFiles.LoadXMLstring(TopicTextXML, xmlDoc, xmlMan)
        Dim nodeXPath As String

        Dim xmlList As XmlNodeList
        Dim xnode As XmlNode

        'Get Popup Link topics

        nodeXPath = "//href"
        xmlList = xmlDoc.SelectNodes(nodeXPath, xmlMan)
        If xmlList.Count > 0 Then
            For Each xnode In xmlList
                ' This id names a hyperlink object, not a topic. The service supplies its target
                ' topics.
                Dim HyperlinkID As Integer = xnode.Attributes("id").InnerText
                Dim HyperlinkObject As AuthorIT.API.Dto.Hyperlink = hyperlinkService.Get(HyperlinkID)
                'Popup Link Object is checked only
                If HyperlinkObject.HelpLinkType <> AuthorIT.API.Dto.HelpLinkType.None Or HyperlinkObject.WebLinkType <> AuthorIT.API.Dto.WebLinkType.None Or HyperlinkObject.PrintLinkType <> AuthorIT.API.Dto.PrintLinkType.None Then
                    ' Duplicates are kept, so a topic reached by several links appears once per
                    ' link.
                    For Each PopupTopic As Int32 In HyperlinkObject.TopicTargets
                        HyperlinkObjectTopics.Add(PopupTopic)
                        Logs.WriteLogDebug(2, "    Popup Link Topic: " & PopupTopic)
                    Next PopupTopic
                End If
            Next
        End If

        xmlList = Nothing
        xmlDoc = Nothing
        xmlMan = Nothing

    End Sub

End Module
