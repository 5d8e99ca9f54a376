' Part of the browser engine stand-in (see WebBrowser.vb): a loaded page. An answer that is not
' HTML shows as text. Page scripts are not run: InvokeScript of a page function does nothing,
' while an element's click or submit (Mono sends them here through the element's Owner) is done.

Public Class Document
    Inherits Node
    Implements IDocument

    Private ReadOnly Browser As Engine
    Private ReadOnly PageUrl As String
    Private ReadOnly ScriptTarget As Element

    Shared Sub New()
        ' A form holds its fields, so that submitting it finds them.
        HtmlNode.ElementsFlags.Remove("form")
    End Sub

    Friend Sub New(ByVal browser As Engine, ByVal url As String, ByVal source As String, ByVal contentType As String)
        MyBase.New(Nothing, Parse(source, contentType))
        Page = Me
        Me.Browser = browser
        PageUrl = url
    End Sub

    ''' <summary>The page as the owner of one element, which runs that element's members.</summary>
    Friend Sub New(ByVal page As Document, ByVal target As Element)
        MyBase.New(page, page.Html)
        Browser = page.Browser
        PageUrl = page.PageUrl
        ScriptTarget = target
    End Sub

    ''' <summary>Escapes only the HTML marks (Mono's HtmlEncode also encodes Japanese text).</summary>
    Friend Shared Function Escape(ByVal text As String) As String
        Return text.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
    End Function

    Private Shared Function Parse(ByVal source As String, ByVal contentType As String) As HtmlNode
        Dim parsed As New HtmlAgilityPack.HtmlDocument With {.OptionOutputOriginalCase = True}
        If String.IsNullOrEmpty(contentType) OrElse contentType.ToLowerInvariant().Contains("html") Then
            parsed.LoadHtml(source)
        Else
            parsed.LoadHtml("<html><body>" & Escape(source) & "</body></html>")
        End If
        Return parsed.DocumentNode
    End Function

    Public Overrides ReadOnly Property Type() As NodeType
        Get
            Return NodeType.Document
        End Get
    End Property

    Public Overrides ReadOnly Property Owner() As IDocument
        Get
            Return Page
        End Get
    End Property

    Public ReadOnly Property Url() As String Implements IDocument.Url
        Get
            Return PageUrl
        End Get
    End Property

    Public ReadOnly Property DocumentElement() As IElement Implements IDocument.DocumentElement
        Get
            Return New Element(Page, If(Html.SelectSingleNode("//html"), Html))
        End Get
    End Property

    Public ReadOnly Property Body() As IElement Implements IDocument.Body
        Get
            Return New Element(Page, If(Html.SelectSingleNode("//body"), Html))
        End Get
    End Property

    Public ReadOnly Property Forms() As IElementCollection Implements IDocument.Forms
        Get
            Return New ElementCollection(Page, Html.Descendants("form"))
        End Get
    End Property

    Public Property Title() As String Implements IDocument.Title
        Get
            Dim node As HtmlNode = Html.SelectSingleNode("//title")
            Return If(node Is Nothing, "", WebUtility.HtmlDecode(node.InnerText))
        End Get
        Set(ByVal value As String)
            ' Setting the title throws here, while a browser lets the document title be assigned
            ' and changes the page.
            Throw New NotSupportedException()
        End Set
    End Property

    Public Function GetElementById(ByVal id As String) As IElement Implements IDocument.GetElementById
        Dim found As HtmlNode = Html.Descendants().FirstOrDefault(Function(n) n.GetAttributeValue("id", "") = id)
        Return If(found Is Nothing, Nothing, New Element(Page, found))
    End Function

    Public Function GetElementsByTagName(ByVal name As String) As IElementCollection Implements IDocument.GetElementsByTagName
        Return New ElementCollection(Page, Html.Descendants(name.ToLowerInvariant()))
    End Function

    Public Function CreateElement(ByVal tagName As String) As IElement Implements IDocument.CreateElement
        Return New Element(Page, Html.OwnerDocument.CreateElement(tagName.ToLowerInvariant()))
    End Function

    Public Function InvokeScript(ByVal script As String) As String Implements IDocument.InvokeScript
        Dim invoked As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(script, "^eval \('(\w+)\(")
        If ScriptTarget IsNot Nothing AndAlso invoked.Success Then ScriptTarget.Invoke(invoked.Groups(1).Value)
        Return Nothing
    End Function

    Friend Function FormOf(ByVal field As HtmlNode) As HtmlNode
        Dim node As HtmlNode = field
        While node IsNot Nothing AndAlso node.Name <> "form"
            node = node.ParentNode
        End While
        If node Is Nothing Then Throw New InvalidOperationException("The element is not in a form.")
        Return node
    End Function

    ''' <summary>
    ''' Submits a form as a browser does: named fields that are not disabled, checked radios and
    ''' check boxes only, the selected option, and the button that was clicked; GET or POST to the
    ''' action resolved against the page's address. The answer loads as the next page.
    ''' </summary>
    Friend Sub Submit(ByVal form As HtmlNode, ByVal submitter As HtmlNode)
        Dim fields As New List(Of String)
        ' Names and values are escaped with Uri.EscapeDataString, so a space goes out as %20 where
        ' a browser's form encoding sends +. The body is always URL-encoded whatever the form's
        ' enctype says, so a multipart form is not sent as a browser would send it.
        Dim add As Action(Of String, String) = Sub(name, value) fields.Add(Uri.EscapeDataString(name) & "=" & Uri.EscapeDataString(value))
        For Each field As HtmlNode In form.Descendants()
            Dim name As String = WebUtility.HtmlDecode(field.GetAttributeValue("name", ""))
            If name = "" OrElse field.Attributes.Contains("disabled") Then Continue For
            Dim kind As String = Element.KindOf(field)
            Select Case field.Name
                Case "select", "textarea"
                    add(name, Element.FieldValue(field))
                Case "input", "button"
                    Select Case kind
                        Case "radio", "checkbox"
                            If field.Attributes.Contains("checked") Then add(name, Element.FieldValue(field))
                        Case "image"
                            If field Is submitter Then
                                ' An image button sends 0 for both coordinates, while a browser
                                ' sends the point that was clicked.
                                add(name & ".x", "0")
                                add(name & ".y", "0")
                            End If
                        Case "submit"
                            If field Is submitter Then add(name, Element.FieldValue(field))
                        ' These send nothing. A browser also leaves out button and reset fields,
                        ' but it does send a file field as its file name, or as an empty value.
                        Case "button", "reset", "file"
                        Case Else
                            add(name, Element.FieldValue(field))
                    End Select
            End Select
        Next
        Dim action As String = WebUtility.HtmlDecode(form.GetAttributeValue("action", ""))
        ' The action is resolved against the page address only, while a browser uses a base
        ' element's href when the page has one.
        Dim target As New Uri(New Uri(PageUrl), If(action = "", PageUrl, action))
        Dim query As String = String.Join("&", fields)
        If form.GetAttributeValue("method", "get").ToLowerInvariant() = "post" Then
            Browser.Start(target.AbsoluteUri, query)
        Else
            Browser.Start(New UriBuilder(target) With {.Query = query}.Uri.AbsoluteUri, Nothing)
        End If
    End Sub

    ' What follows is the rest of the document interface, which Mono's WebBrowser does not use here.
    Public ReadOnly Property Active() As IElement Implements IDocument.Active
    Public Property ActiveLinkColor() As String Implements IDocument.ActiveLinkColor
    Public ReadOnly Property Anchors() As IElementCollection Implements IDocument.Anchors
    Public ReadOnly Property Applets() As IElementCollection Implements IDocument.Applets
    Public Property Background() As String Implements IDocument.Background
    Public Property BackColor() As String Implements IDocument.BackColor
    Public Property Charset() As String = "utf-8" Implements IDocument.Charset
    Public Property Cookie() As String Implements IDocument.Cookie
    Public ReadOnly Property DocType() As IDocumentType Implements IDocument.DocType
    Public ReadOnly Property Domain() As String Implements IDocument.Domain
    Public Property ForeColor() As String Implements IDocument.ForeColor
    Public ReadOnly Property Images() As IElementCollection Implements IDocument.Images
    Public ReadOnly Property Implementation() As IDOMImplementation Implements IDocument.Implementation
    Public Property LinkColor() As String Implements IDocument.LinkColor
    Public ReadOnly Property Links() As IElementCollection Implements IDocument.Links
    Public ReadOnly Property Stylesheets() As IStylesheetList Implements IDocument.Stylesheets
    Public Property VisitedLinkColor() As String Implements IDocument.VisitedLinkColor
    Public ReadOnly Property Window() As IWindow Implements IDocument.Window
    Public Function CreateAttribute(ByVal name As String) As IAttribute Implements IDocument.CreateAttribute
        Throw New NotSupportedException()
    End Function
    Public Function GetElement(ByVal x As Integer, ByVal y As Integer) As IElement Implements IDocument.GetElement
        Return Nothing
    End Function
    ''' <summary>
    ''' Write ignores its text, while a browser's document.write adds it to the page.
    ''' </summary>
    Public Sub Write(ByVal text As String) Implements IDocument.Write
    End Sub
    Public Function GetDocumentHashCode() As Integer Implements IDocument.GetHashCode
        Return GetHashCode()
    End Function
    Public Event LoadStopped As EventHandler Implements IDocument.LoadStopped
End Class
