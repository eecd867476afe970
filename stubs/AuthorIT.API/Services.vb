' Stand-in for the host's AuthorIT.API.Services: each service reads (and Book writes) the library
' XML file that the context opened at login. Every call made while logged out throws an
' AuthenticationException, as the host's services do.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Linq
Imports System.Xml
Imports System.Xml.Linq
Imports AuthorIT.API.Dto

Namespace Global.AuthorIT.API.Services

    Public MustInherit Class ServiceBase
        Friend Context As ApplicationContext

        Protected Function Elements(name As String) As IEnumerable(Of XmlElement)
            Return Context.Library().SelectNodes(name).Cast(Of XmlElement)()
        End Function

        Protected Function Find(name As String, id As Integer) As XmlElement
            Dim found = Elements(name).FirstOrDefault(Function(e) Number(e, "id") = id)
            If found Is Nothing Then Throw New ArgumentException(name & " " & id & " is not in the library.")
            Return found
        End Function

        Protected Shared Function Number(e As XmlElement, attribute As String, Optional missing As Integer = 0) As Integer
            Return If(e.HasAttribute(attribute), CInt(e.GetAttribute(attribute)), missing)
        End Function

        Protected Shared Function Stamp(e As XmlElement, attribute As String) As Date
            Return If(e.HasAttribute(attribute), Date.Parse(e.GetAttribute(attribute), CultureInfo.InvariantCulture), Date.MinValue)
        End Function

        Protected Function Brief(e As XmlElement) As ObjectBrief
            Dim basedOn = Number(e, "basedOn")
            Return New ObjectBrief With {
                .ObjectId = Number(e, "id"),
                .ObjectType = [Enum].Parse(GetType(Dto.ObjectType), e.GetAttribute("type")),
                .Description = e.GetAttribute("description"),
                .BasedOnDescription = If(basedOn > 0, Find("Object", basedOn).GetAttribute("description"), ""),
                .CreatedDate = Stamp(e, "created"),
                .ModifiedDate = Stamp(e, "modified"),
                .ModifiedBy = e.GetAttribute("modifiedBy"),
                .Version = Number(e, "version"),
                .ReleaseStateId = Number(e, "state"),
                .VariantParentId = Number(e, "parent", -1)}
        End Function
    End Class

    Public Class Authentication
        Inherits ServiceBase

        Public Function Login(libraryAlias As String, user As String, password As String) As LoginResponse
            Return New LoginResponse With {.Result = Context.Open(libraryAlias, user, password)}
        End Function

        Public Sub Logout()
            Context.Close()
        End Sub

        Public Sub RefreshToken()
            Context.Library()
        End Sub
    End Class

    Public Class Library
        Inherits ServiceBase

        Public Function GetInformation() As LibraryInformation
            Dim root = Context.Library()
            Return New LibraryInformation With {.Name = root.GetAttribute("name"), .Company = root.GetAttribute("company"), .Path = Context.LibraryPath}
        End Function
    End Class

    Public Class UserAccount
        Inherits ServiceBase

        Public Function GetUsers() As List(Of Dto.UserAccount)
            Return Elements("User").Select(Function(u) New Dto.UserAccount With {.UserId = Number(u, "id"), .Name = u.GetAttribute("name")}).ToList()
        End Function

        Public Function GetGroups() As List(Of Group)
            Return Elements("Group").Select(Function(g) New Group With {.GroupId = Number(g, "id"), .Name = g.GetAttribute("name")}).ToList()
        End Function

        Public Function GetGroupMembers(groupId As Integer) As List(Of Dto.UserAccount)
            Dim members = Find("Group", groupId).SelectNodes("Member").Cast(Of XmlElement)().Select(Function(m) Number(m, "user")).ToList()
            Return GetUsers().Where(Function(u) members.Contains(u.UserId)).ToList()
        End Function
    End Class

    Public Class ObjectCommon
        Inherits ServiceBase

        Public Function GetObjectBriefs(ids As IEnumerable(Of Integer)) As IList(Of ObjectBrief)
            Return ids.Select(Function(id) GetObjectBrief(id)).ToList()
        End Function

        Public Function GetObjectBrief(id As Integer) As ObjectBrief
            Return Brief(Find("Object", id))
        End Function

        ''' <summary>Objects meeting every criterion, ordered by the sort field.</summary>
        Public Function Search(criteria As List(Of ObjectSearchCriteria), sort As ObjectListSort, direction As SortDirection) As List(Of ObjectBrief)
            Dim found = Elements("Object").Where(Function(e) criteria.All(Function(c) Number(e, If(c.Field = ObjectSearchField.BasedOn, "basedOn", "state")) = CInt(c.Value)))
            Return found.Select(Function(e) Brief(e)).OrderBy(Function(b) b.CreatedDate).ToList()
        End Function

        ''' <summary>The objects related to this one: its variants.</summary>
        Public Function GetRelated(id As Integer, relationship As ObjectRelationship) As List(Of ObjectBrief)
            Return Elements("Object").Where(Function(e) Number(e, "parent", -1) = id).Select(Function(e) Brief(e)).ToList()
        End Function

        ''' <summary>The templates of a type. The library keeps no folder tree, so the folder flag narrows nothing.</summary>
        Public Function GetTemplates(type As Dto.ObjectType, includeSubFolders As Boolean) As List(Of ObjectBrief)
            Return Elements("Object").Where(Function(e) e.GetAttribute("template") = "true" AndAlso e.GetAttribute("type") = type.ToString()).Select(Function(e) Brief(e)).ToList()
        End Function

        ''' <summary>The object as host XML: its type's element under Objects, in the host's namespace.</summary>
        Public Function GetXml(id As Integer) As String
            Dim ns As XNamespace = "http://www.authorit.com/xml/authorit"
            Dim e = Find("Object", id)
            Dim item As New XElement(ns + e.GetAttribute("type"), New XElement(ns + "ObjectID", id), New XElement(ns + "Description", e.GetAttribute("description")))
            If e.HasAttribute("format") Then item.Add(New XElement(ns + "PublishFormat", e.GetAttribute("format")))
            Dim replacements = e.SelectNodes("Replace").Cast(Of XmlElement)().ToList()
            If replacements.Count > 0 Then
                item.Add(New XElement(ns + "ObjectReplacements", replacements.Select(Function(r) New XElement(ns + "ObjectReplacement",
                    New XElement(ns + "From", r.GetAttribute("from")), New XElement(ns + "To", r.GetAttribute("to"))))))
            End If
            If e.HasAttribute("templateLocation") Then item.Add(New XElement(ns + "TemplateLocation", e.GetAttribute("templateLocation")))
            Return New XElement(ns + "Objects", item).ToString(SaveOptions.DisableFormatting)
        End Function
    End Class

    Public Class Variable
        Inherits ServiceBase

        Private Function ToVariable(v As XmlElement) As Dto.Variable
            Return New Dto.Variable With {
                .VariableId = Number(v, "id"),
                .Name = v.GetAttribute("name"),
                .VariableType = [Enum].Parse(GetType(VariableType), v.GetAttribute("type")),
                .IsVariantCriteria = v.GetAttribute("criteria") = "true",
                .IsMultiSelect = v.GetAttribute("multi") = "true"}
        End Function

        ''' <summary>The variables that are variant criteria.</summary>
        Public Function GetAllVariants() As List(Of Dto.Variable)
            Return Elements("Variable").Select(Function(v) ToVariable(v)).Where(Function(v) v.IsVariantCriteria).ToList()
        End Function

        Public Function GetAssignments(objectId As Integer) As List(Of VariableAssignment)
            Return Find("Object", objectId).SelectNodes("Assign").Cast(Of XmlElement)().Select(Function(a) New VariableAssignment With {
                .VariableId = Number(a, "variable"),
                .Name = Find("Variable", Number(a, "variable")).GetAttribute("name"),
                .Value = a.GetAttribute("value")}).ToList()
        End Function

        ''' <summary>Nothing when the object has no value for the variable.</summary>
        Public Function GetAssignment(objectId As Integer, variableId As Integer) As VariableAssignment
            Return GetAssignments(objectId).FirstOrDefault(Function(a) a.VariableId = variableId)
        End Function

        ''' <summary>Variables whose name equals, or with partialMatch contains, the given name, in any case.</summary>
        Public Function SearchByName(name As String, partialMatch As Boolean) As IList(Of Dto.Variable)
            Return Elements("Variable").Select(Function(v) ToVariable(v)).Where(Function(v) If(partialMatch, v.Name.IndexOf(name, StringComparison.OrdinalIgnoreCase) >= 0, String.Equals(v.Name, name, StringComparison.OrdinalIgnoreCase))).ToList()
        End Function

        Public Function GetByName(name As String) As Dto.Variable
            Return SearchByName(name, False).FirstOrDefault()
        End Function
    End Class

    Public Class ReleaseState
        Inherits ServiceBase

        Public Function GetAll() As List(Of Dto.ReleaseState)
            Return Elements("ReleaseState").Select(Function(s) New Dto.ReleaseState With {.ReleaseStateId = Number(s, "id"), .Name = s.GetAttribute("name")}).ToList()
        End Function
    End Class

    Public Class Publishing
        Inherits ServiceBase

        ''' <summary>The publishing profiles that the book can be published with.</summary>
        Public Function GetProfilesForBook(bookId As Integer) As List(Of ObjectBrief)
            Return Find("Object", bookId).SelectNodes("Profile").Cast(Of XmlElement)().Select(Function(p) Brief(Find("Object", Number(p, "object")))).ToList()
        End Function
    End Class

    Public Class Style
        Inherits ServiceBase

        ''' <summary>Paragraph styles for kind 1, character styles for kind 2.</summary>
        Public Function GetStyleList(kind As Integer) As IList(Of StyleInfoItem)
            Return Elements("Style").Where(Function(s) Number(s, "kind") = kind).Select(Function(s) New StyleInfoItem With {.Id = Number(s, "id"), .Description = s.GetAttribute("name")}).ToList()
        End Function
    End Class

    Public Class Hyperlink
        Inherits ServiceBase

        Public Function [Get](id As Integer) As Dto.Hyperlink
            Dim e = Find("Object", id)
            Dim link As New Dto.Hyperlink With {
                .HelpLinkType = [Enum].Parse(GetType(HelpLinkType), If(e.HasAttribute("help"), e.GetAttribute("help"), "None")),
                .WebLinkType = [Enum].Parse(GetType(WebLinkType), If(e.HasAttribute("web"), e.GetAttribute("web"), "None")),
                .PrintLinkType = [Enum].Parse(GetType(PrintLinkType), If(e.HasAttribute("print"), e.GetAttribute("print"), "None"))}
            For Each target As XmlElement In e.SelectNodes("Target")
                link.TopicTargets.Add(Number(target, "object"))
            Next
            For Each url As XmlElement In e.SelectNodes("Url")
                link.WebTargets.Add(New HyperlinkWebTarget With {.Url = url.InnerText})
            Next
            Return link
        End Function
    End Class

    Public Class Topic
        Inherits ServiceBase

        Public Function [Get](id As Integer) As Dto.Topic
            Dim e = Find("Object", id)
            Dim b = Brief(e)
            Return New Dto.Topic With {
                .ObjectId = id, .Description = b.Description, .BasedOnId = Number(e, "basedOn"), .BasedOnDescription = b.BasedOnDescription,
                .ReleaseStateId = b.ReleaseStateId,
                .PrintHeading = e.GetAttribute("printHeading"), .HelpHeading = e.GetAttribute("helpHeading"), .WebHeading = e.GetAttribute("webHeading"),
                .PrintHeadingStyleId = Number(e, "printStyle"), .HelpHeadingStyleId = Number(e, "helpStyle")}
        End Function

        ''' <summary>The topic's Text element; an empty one when the topic has no text.</summary>
        Public Function GetTopicTextXml(id As Integer) As String
            Dim text = Find("Object", id).SelectSingleNode("Text")
            Return If(text Is Nothing, "<Text />", text.OuterXml)
        End Function
    End Class

    Public Class Book
        Inherits ServiceBase

        Public Function [Get](id As Integer) As Dto.Book
            Dim e = Find("Object", id)
            Dim b = Brief(e)
            Dim book As New Dto.Book With {.ObjectId = id, .Description = b.Description, .BasedOnId = Number(e, "basedOn"), .BasedOnDescription = b.BasedOnDescription, .FolderId = Number(e, "folder")}
            ReadEntries(e, book.TableOfContents)
            Return book
        End Function

        Private Shared Sub ReadEntries(parent As XmlElement, entries As List(Of BookTocEntry))
            For Each e As XmlElement In parent.SelectNodes("Entry")
                Dim entry As New BookTocEntry With {.ObjectId = Number(e, "object")}
                ReadEntries(e, entry.Children)
                entries.Add(entry)
            Next
        End Sub

        ''' <summary>Stores the book under a new id in the library file and returns it as stored.</summary>
        Public Function Create(book As Dto.Book) As Dto.Book
            Dim newId = Elements("Object").Select(Function(e) Number(e, "id")).DefaultIfEmpty(0).Max() + 1
            Dim element = Context.Document.CreateElement("Object")
            Dim now = Date.Now.ToString("s", CultureInfo.InvariantCulture)
            element.SetAttribute("id", newId)
            element.SetAttribute("type", Dto.ObjectType.Book.ToString())
            element.SetAttribute("description", book.Description)
            If book.BasedOnId > 0 Then element.SetAttribute("basedOn", book.BasedOnId)
            element.SetAttribute("folder", book.FolderId)
            element.SetAttribute("created", now)
            element.SetAttribute("modified", now)
            element.SetAttribute("modifiedBy", Context.UserName)
            element.SetAttribute("version", "1")
            Context.Library().AppendChild(element)
            WriteEntries(element, book.TableOfContents)
            Context.Save()
            Return [Get](newId)
        End Function

        ''' <summary>Stores the book's table of contents in the library file.</summary>
        Public Sub Update(book As Dto.Book)
            Dim element = Find("Object", book.ObjectId)
            For Each old As XmlNode In element.SelectNodes("Entry")
                element.RemoveChild(old)
            Next
            WriteEntries(element, book.TableOfContents)
            element.SetAttribute("modified", Date.Now.ToString("s", CultureInfo.InvariantCulture))
            element.SetAttribute("modifiedBy", Context.UserName)
            Context.Save()
        End Sub

        Private Shared Sub WriteEntries(parent As XmlElement, entries As IEnumerable(Of BookTocEntry))
            For Each entry In entries
                Dim e = parent.OwnerDocument.CreateElement("Entry")
                e.SetAttribute("object", entry.ObjectId)
                parent.AppendChild(e)
                WriteEntries(e, entry.Children)
            Next
        End Sub
    End Class

End Namespace
