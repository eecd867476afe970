' Finds paragraph or character styles in a topic's XML text and optionally replaces or removes
' them, and loads the library's style lists into dictionaries. FindAndReplaceStyles parses the
' input string, selects p or cs elements by id and filters them by their text. It then either
' stops at the first hit or rewrites the matches, repeating passes until the number of matching
' nodes stops changing, and returns the serialized document.
Imports System.Collections.Generic
Imports AuthorIT.API.Services
Imports AuthorIT.API.Dto


Module Styles

    Sub FindAndReplaceStyles(PerformReplace As Boolean, strInputTopicText As String, ByRef strOutputTopicText As String, StyleType As String, FindStyle As String, RemoveStyle As Boolean, ReplaceStyle As String, FindText As String, ExactMatch As Boolean, MatchCase As Boolean, ByRef StyleFound As Boolean, ByRef ReplaceCount As Integer)
        Try
            StyleFound = False
            ' An empty replacement means removal. For CHAR this unwraps the cs element and keeps
            ' its content.
            If RemoveStyle = True Then ReplaceStyle = ""

            WriteLogDebug(3, "Inside Styles.ReplaceStyles()")
            WriteLogDebug(3, "Style Type: " + StyleType)
            WriteLogDebug(3, "Input XML: " + strInputTopicText)
            WriteLogDebug(3, "Finding Style:" + FindStyle)
            WriteLogDebug(3, "Replacing with Style: " + ReplaceStyle)
            WriteLogDebug(3, "Match Text: " + FindText)
            WriteLogDebug(3, "Exact Match: " + CStr(ExactMatch))
            WriteLogDebug(3, "Match Case: " + CStr(MatchCase))
            Dim oDoc As New Xml.XmlDocument
            Dim nsmgr As New Xml.XmlNamespaceManager(oDoc.NameTable)
            ' No namespace is registered here, so the queries below match only elements that have
            ' no namespace.
            LoadXMLstring(strInputTopicText, oDoc, nsmgr)
            Dim TextNodeList As Xml.XmlNodeList
            Dim TextNode As Xml.XmlNode
            Dim FindString As String

            If StyleType = "PARA" Then
                ' With FindStyle "12" the query is Text//p[@id = "12"]. It runs relative to the
                ' document, so nothing matches unless the root element is Text.
                FindString = "Text//p[@id = " + Chr(34) + FindStyle + Chr(34) + "]"
            Else
                FindString = "Text//cs[@id = " + Chr(34) + FindStyle + Chr(34) + "]"
            End If
            WriteLogDebug(2, "Find String: " + FindString)
            TextNodeList = oDoc.SelectNodes(FindString, nsmgr)

            Dim totalTextNodes As Integer
            totalTextNodes = TextNodeList.Count
            WriteLogDebug(3, "Processing " + CStr(totalTextNodes) + " items with style...")
            Dim counter As Integer = 1

            '********* Process each record *********
            ReplaceCount = 0
            Dim LastTotalSize As Long = -1
            ' Each pass re-queries after its edits, and the loop ends when a pass leaves the match
            ' count unchanged. For example, three removable cs matches give counts 3, then 0, then
            ' 0, for two passes. Matches that are filtered out by text keep the count the same, so
            ' the loop ends after one pass.
            While totalTextNodes <> LastTotalSize
                LastTotalSize = totalTextNodes

                counter = 1
                For Each TextNode In TextNodeList
                    WriteLogDebug(12, "    TextNode.InnerText.ToString: " + TextNode.InnerText)

                    'Find matching text
                    Dim FoundMatch As Boolean
                    ' Exact mode compares the whole inner text with StrComp, and otherwise InStr
                    ' tests containment. CompareMethod.Text ignores case, so "note" matches "Note:
                    ' see" only when neither ExactMatch nor MatchCase is set.
                    If FindText <> "" Then
                        'Matching is required
                        If ExactMatch = True Then
                            If MatchCase = True Then
                                If StrComp(TextNode.InnerText, FindText, CompareMethod.Binary) = 0 Then
                                    FoundMatch = True
                                Else
                                    FoundMatch = False
                                End If
                            Else
                                If StrComp(TextNode.InnerText, FindText, CompareMethod.Text) = 0 Then
                                    FoundMatch = True
                                Else
                                    FoundMatch = False
                                End If
                            End If
                        Else
                            If MatchCase = True Then
                                If InStr(TextNode.InnerText, FindText, CompareMethod.Binary) > 0 Then
                                    FoundMatch = True
                                Else
                                    FoundMatch = False
                                End If
                            Else
                                If InStr(TextNode.InnerText, FindText, CompareMethod.Text) > 0 Then
                                    FoundMatch = True
                                Else
                                    FoundMatch = False
                                End If
                            End If
                        End If

                    Else
                        ' An empty FindText treats every styled node as a match.
                        FoundMatch = True
                    End If




                    ' In find-only mode the sub returns at the first match, before
                    ' strOutputTopicText is assigned, with ReplaceCount still 0.
                    If FoundMatch = True And PerformReplace = False Then
                        WriteLogDebug(2, "Style found, but not replacing. Exiting sub.")
                        StyleFound = True
                        Return
                    End If

                    If FoundMatch = True Then
                        StyleFound = True
                        'check if replacing character style for nothing, if so use InnerXML of character style
                        If StyleType = "CHAR" And ReplaceStyle = "" Then
                            Dim prevNode As Xml.XmlNode
                            prevNode = TextNode.ParentNode
                            If Not prevNode Is Nothing Then
                                'replace PrevNode with PrevNode.InnerXML
                                Dim strRemoveText As String
                                Dim strNewText As String
                                Dim TextNodeInnerXML As String = TextNode.InnerXml
                                WriteLogDebug(2, "Char Style Text: " + TextNodeInnerXML)
                                WriteLogDebug(2, "PrevNode - PrevNode.InnerXML: " + prevNode.InnerXml)
                                strRemoveText = "<cs id=" + Chr(34) + FindStyle + Chr(34) + ">" + TextNodeInnerXML + "</cs>"
                                WriteLogDebug(2, "Replace Match: '" + strRemoveText + "'")
                                strNewText = Replace(prevNode.InnerXml, strRemoveText, TextNodeInnerXML)
                                WriteLogDebug(2, "Replace Text:                 " + strNewText)

                                ' Setting InnerXml rebuilds the parent's children, so later list
                                ' entries under it may be detached. The fresh query after the pass
                                ' finds those nodes again.
                                prevNode.InnerXml = strNewText

                                ReplaceCount += 1
                            Else
                                WriteLogDebug(2, "ERROR: PrevNode is NOTHING")
                            End If
                        Else
                            '*** Replaces character or paragraph style id with new style
                            TextNode.Attributes(0).Value = ReplaceStyle
                            ReplaceCount += 1
                        End If

                    End If
                    counter += 1
                Next
                TextNodeList = oDoc.SelectNodes(FindString, nsmgr)
                totalTextNodes = TextNodeList.Count
            End While

            ' ReplaceCount totals the edits across all passes, not just the last pass.
            WriteLogDebug(2, CStr(ReplaceCount) + " styles replaced.")


            '********* Write XML *********
            strOutputTopicText = oDoc.OuterXml
            WriteLogDebug(3, "Output XML: " + strOutputTopicText)
            TextNodeList = Nothing
        Catch ex As Exception
            ' Any exception, such as unparsable input XML, is shown and swallowed. The ByRef
            ' outputs keep whatever values they held at that point.
            MsgBox("Plugin error: " + ex.Message, MsgBoxStyle.Exclamation, APP_NAME)
        End Try
    End Sub

    ''' <summary>
    ''' Paragraph styles come from GetStyleList(1) and character styles from GetStyleList(2), and
    ''' both are keyed by style Id. Dictionary.Add throws if an Id is already present, so both
    ''' dictionaries should start empty.
    ''' </summary>
    Sub GetStyles(ByRef styleService As Style, ParaStyles As Dictionary(Of Integer, String), ByRef CharStyles As Dictionary(Of Integer, String), ByRef TestMode As Boolean)
        Dim listParaStyles As IList(Of StyleInfoItem) = styleService.GetStyleList(1)
        For Each item As StyleInfoItem In listParaStyles
            WriteLogDebug(2, "    Paragraph Style: " + item.Description + " (" + CStr(item.Id) + ")")
            ParaStyles.Add(item.Id, item.Description)
        Next

        Dim listCharStyles As IList(Of StyleInfoItem) = styleService.GetStyleList(2)
        For Each item As StyleInfoItem In listCharStyles
            WriteLogDebug(2, "    Character Style: " + item.Description + " (" + CStr(item.Id) + ")")
            CharStyles.Add(item.Id, item.Description)
        Next
        WriteLogDebug(1, "Finished loading styles.")
    End Sub

End Module
