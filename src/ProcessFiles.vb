''' <summary>
''' Loads XML from a file or a string into a caller-supplied XmlDocument, preserving whitespace and
''' with no XmlResolver. The file loader and LoadXMLstringWithNameSpace also register the Authorit
''' namespace under the prefix "ns", but LoadXMLstring does not. The nsmgr passed in should be built
''' from that document's NameTable. SaveXMLFile logs before and after writing.
''' </summary>
Module ProcessFiles
    Sub LoadXMLFile(ByVal strFileName As String, ByRef oDoc As System.Xml.XmlDocument, ByRef nsmgr As Xml.XmlNamespaceManager)
        oDoc.PreserveWhitespace = True
        oDoc.XmlResolver = Nothing
        oDoc.Load(strFileName)
        SetNameSpace(nsmgr)
    End Sub

    Sub LoadXMLstring(ByVal strXML As String, ByRef oDoc As System.Xml.XmlDocument, ByRef nsmgr As Xml.XmlNamespaceManager)
        oDoc.PreserveWhitespace = True
        oDoc.XmlResolver = Nothing
        oDoc.LoadXml(strXML)
    End Sub

    Sub LoadXMLstringWithNameSpace(ByVal strXML As String, ByRef oDoc As System.Xml.XmlDocument, ByRef nsmgr As Xml.XmlNamespaceManager)
        oDoc.PreserveWhitespace = True
        oDoc.XmlResolver = Nothing
        oDoc.LoadXml(strXML)
        SetNameSpace(nsmgr)
    End Sub

    Sub SaveXMLFile(ByVal oDoc As Xml.XmlDocument, ByVal strOutputFile As String)
        Logs.WriteLog("Outputting XML file...")
        oDoc.Save(strOutputFile)
        Logs.WriteLog("Output complete.")
    End Sub

    Sub SetNameSpace(ByRef nsmgr As Xml.XmlNamespaceManager)
        nsmgr.AddNamespace("ns", "http://www.authorit.com/xml/authorit")
    End Sub
End Module
