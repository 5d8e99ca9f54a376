' Part of the browser engine stand-in (see WebBrowser.vb): an element of a page, with the
' attribute behaviour of the browser the program was written for (checked and disabled read as
' "True"/"False", selectedIndex picks an option) and click/submit as a browser does them.

Public Class Element
    Inherits Node
    Implements IElement

    Public Sub New(ByVal page As Document, ByVal html As HtmlNode)
        MyBase.New(page, html)
    End Sub

    Public Overrides ReadOnly Property Type() As NodeType
        Get
            Return NodeType.Element
        End Get
    End Property

    ''' <summary>
    ''' Mono's HtmlElement.InvokeMember runs its member as a script of the element's Owner, so the
    ''' owner handed out here knows this element.
    ''' </summary>
    Public Overrides ReadOnly Property Owner() As IDocument
        Get
            Return New Document(Page, Me)
        End Get
    End Property

    ' A field's type; a button submits unless it says otherwise.
    Friend Shared Function KindOf(ByVal field As HtmlNode) As String
        Return field.GetAttributeValue("type", If(field.Name = "button", "submit", "text")).ToLowerInvariant()
    End Function

    Public ReadOnly Property All() As IElementCollection Implements IElement.All
        Get
            Return New ElementCollection(Page, Html.Descendants())
        End Get
    End Property

    Public ReadOnly Property Children() As IElementCollection Implements IElement.Children
        Get
            Return New ElementCollection(Page, Html.ChildNodes)
        End Get
    End Property

    Public Function GetElementsByTagName(ByVal name As String) As IElementCollection Implements IElement.GetElementsByTagName
        Return New ElementCollection(Page, Html.Descendants(name.ToLowerInvariant()))
    End Function

    Public Property InnerHTML() As String Implements IElement.InnerHTML
        Get
            Return Html.InnerHtml
        End Get
        Set(ByVal value As String)
            Html.InnerHtml = value
        End Set
    End Property

    Public Property InnerText() As String Implements IElement.InnerText
        Get
            Return WebUtility.HtmlDecode(Html.InnerText)
        End Get
        Set(ByVal value As String)
            Html.InnerHtml = Document.Escape(value)
        End Set
    End Property

    Public Property OuterHTML() As String Implements IElement.OuterHTML
        Get
            Return Html.OuterHtml
        End Get
        Set(ByVal value As String)
            ' Setting OuterHTML or OuterText throws here, while a browser replaces the element in
            ' the page.
            Throw New NotSupportedException()
        End Set
    End Property

    Public Property OuterText() As String Implements IElement.OuterText
        Get
            Return InnerText
        End Get
        Set(ByVal value As String)
            Throw New NotSupportedException()
        End Set
    End Property

    Public ReadOnly Property TagName() As String Implements IElement.TagName
        Get
            Return Html.Name.ToUpperInvariant()
        End Get
    End Property

    Public Property Disabled() As Boolean Implements IElement.Disabled
        Get
            Return Html.Attributes.Contains("disabled")
        End Get
        Set(ByVal value As Boolean)
            SetAttribute("disabled", value.ToString())
        End Set
    End Property

    Public Function HasAttribute(ByVal name As String) As Boolean Implements IElement.HasAttribute
        Return Html.Attributes.Contains(name.ToLowerInvariant())
    End Function

    Public Function GetAttribute(ByVal name As String) As String Implements IElement.GetAttribute
        name = name.ToLowerInvariant()
        Select Case name
            Case "checked", "disabled", "selected"
                Return Html.Attributes.Contains(name).ToString()
            Case "value"
                Return FieldValue(Html)
            Case Else
                Return WebUtility.HtmlDecode(Html.GetAttributeValue(name, ""))
        End Select
    End Function

    ''' <summary>The value a field shows and submits.</summary>
    Friend Shared Function FieldValue(ByVal field As HtmlNode) As String
        Select Case field.Name
            Case "select"
                Dim options As List(Of HtmlNode) = field.Descendants("option").ToList()
                ' Only the first selected option counts, so a multiple select gives one value
                ' where a browser gives every selected one.
                Dim chosen As HtmlNode = If(options.FirstOrDefault(Function(o) o.Attributes.Contains("selected")), options.FirstOrDefault())
                If chosen Is Nothing Then Return ""
                Return WebUtility.HtmlDecode(chosen.GetAttributeValue("value", chosen.InnerText.Trim()))
            Case "textarea"
                Return WebUtility.HtmlDecode(field.InnerText)
            Case Else
                Dim fallback As String = If(field.GetAttributeValue("type", "") = "checkbox" OrElse field.GetAttributeValue("type", "") = "radio", "on", "")
                Return WebUtility.HtmlDecode(field.GetAttributeValue("value", fallback))
        End Select
    End Function

    Public Sub SetAttribute(ByVal name As String, ByVal value As String) Implements IElement.SetAttribute
        name = name.ToLowerInvariant()
        Select Case name
            Case "checked", "disabled"
                Dim turnedOn As Boolean = value <> "" AndAlso Not String.Equals(value, "False", StringComparison.OrdinalIgnoreCase)
                If Not turnedOn Then
                    Html.Attributes.Remove(name)
                    Return
                End If
                If name = "checked" AndAlso KindOf(Html) = "radio" Then
                    For Each other As HtmlNode In Page.FormOf(Html).Descendants("input")
                        If other.GetAttributeValue("type", "") = "radio" AndAlso other.GetAttributeValue("name", "") = Html.GetAttributeValue("name", "") Then other.Attributes.Remove("checked")
                    Next
                End If
                Html.SetAttributeValue(name, name)
            Case "selectedindex"
                Dim options As List(Of HtmlNode) = Html.Descendants("option").ToList()
                Dim index As Integer = Integer.Parse(value)
                If index < 0 OrElse index >= options.Count Then Throw New ArgumentOutOfRangeException(NameOf(value))
                For i As Integer = 0 To options.Count - 1
                    If i = index Then options(i).SetAttributeValue("selected", "selected") Else options(i).Attributes.Remove("selected")
                Next
            Case "value"
                If Html.Name = "textarea" Then
                    Html.InnerHtml = Document.Escape(value)
                ElseIf Html.Name = "select" Then
                    For Each item As HtmlNode In Html.Descendants("option")
                        If FieldValue(item) = value Then item.SetAttributeValue("selected", "selected") Else item.Attributes.Remove("selected")
                    Next
                Else
                    Html.SetAttributeValue("value", Document.Escape(value))
                End If
            Case Else
                Html.SetAttributeValue(name, Document.Escape(value))
        End Select
    End Sub

    Public Function AppendChild(ByVal child As IElement) As IElement Implements IElement.AppendChild
        Html.AppendChild(CType(child, Element).Html)
        Return child
    End Function

    ''' <summary>Runs a member named in a script: click and submit, as a browser does them.</summary>
    Friend Sub Invoke(ByVal member As String)
        Select Case member.ToLowerInvariant()
            Case "click"
                If Html.Attributes.Contains("disabled") Then Return
                ' Clicking anything else does nothing here. A reset button does not reset its form
                ' and a link is not followed, unlike a browser's click.
                Select Case KindOf(Html)
                    Case "submit", "image"
                        If Html.Name = "input" OrElse Html.Name = "button" Then Page.Submit(Page.FormOf(Html), Html)
                    Case "radio"
                        SetAttribute("checked", "True")
                    Case "checkbox"
                        SetAttribute("checked", (Not Html.Attributes.Contains("checked")).ToString())
                End Select
            Case "submit"
                If Html.Name = "form" Then Page.Submit(Html, Nothing)
        End Select
    End Sub

    ' What follows is the rest of the element interface, which Mono's WebBrowser does not use here.
    Public ReadOnly Property ClientWidth() As Integer Implements IElement.ClientWidth
    ''' <summary>
    ''' Sizes, scroll and offset values read 0 unless set, and setting them only stores the number,
    ''' because nothing is laid out. A browser reports the element's layout.
    ''' </summary>
    Public ReadOnly Property ClientHeight() As Integer Implements IElement.ClientHeight
    Public ReadOnly Property ScrollHeight() As Integer Implements IElement.ScrollHeight
    Public ReadOnly Property ScrollWidth() As Integer Implements IElement.ScrollWidth
    Public Property ScrollLeft() As Integer Implements IElement.ScrollLeft
    Public Property ScrollTop() As Integer Implements IElement.ScrollTop
    Public ReadOnly Property OffsetHeight() As Integer Implements IElement.OffsetHeight
    Public ReadOnly Property OffsetWidth() As Integer Implements IElement.OffsetWidth
    Public ReadOnly Property OffsetLeft() As Integer Implements IElement.OffsetLeft
    Public ReadOnly Property OffsetTop() As Integer Implements IElement.OffsetTop
    Public ReadOnly Property OffsetParent() As IElement Implements IElement.OffsetParent
    Public Property Style() As String Implements IElement.Style
    Public Property TabIndex() As Integer Implements IElement.TabIndex
    Public ReadOnly Property ContentStream() As IO.Stream Implements IElement.ContentStream
    ''' <summary>
    ''' Blur, Focus and ScrollIntoView do nothing, so focus never moves as it would in a browser.
    ''' </summary>
    Public Sub Blur() Implements IElement.Blur
    End Sub
    Public Sub Focus() Implements IElement.Focus
    End Sub
    Public Sub ScrollIntoView(ByVal alignWithTop As Boolean) Implements IElement.ScrollIntoView
    End Sub
    Public Function GetElementHashCode() As Integer Implements IElement.GetHashCode
        Return GetHashCode()
    End Function
End Class
