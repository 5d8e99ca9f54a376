' Part of the browser engine stand-in (see WebBrowser.vb): what Element and Document share.
' A node wraps an HtmlAgilityPack node; the page's state (values, checks, selections) lives in
' that node's attributes.

Public MustInherit Class Node
    Implements INode

    Friend Page As Document
    Friend ReadOnly Html As HtmlNode

    Protected Sub New(ByVal page As Document, ByVal html As HtmlNode)
        Me.Page = page
        Me.Html = html
    End Sub

    Public Overridable ReadOnly Property Owner() As IDocument Implements INode.Owner
        Get
            Return Page
        End Get
    End Property

    Public ReadOnly Property LocalName() As String Implements INode.LocalName
        Get
            Return Html.Name
        End Get
    End Property

    Public MustOverride ReadOnly Property Type() As NodeType Implements INode.Type

    Public Overrides Function Equals(ByVal other As Object) As Boolean Implements INode.Equals
        Return TypeOf other Is Node AndAlso CType(other, Node).Html Is Html
    End Function

    Public Overrides Function GetHashCode() As Integer Implements INode.GetHashCode
        Return Html.GetHashCode()
    End Function

    ' What follows is the rest of the node interface, which Mono's WebBrowser does not use here.
    Public ReadOnly Property Attributes() As IAttributeCollection Implements INode.Attributes
    ''' <summary>
    ''' These read Nothing (Value only until it is set), where a browser gives the node's
    ''' attributes, children, neighbours, parent and value.
    ''' </summary>
    Public ReadOnly Property ChildNodes() As INodeList Implements INode.ChildNodes
    Public ReadOnly Property FirstChild() As INode Implements INode.FirstChild
    Public ReadOnly Property LastChild() As INode Implements INode.LastChild
    Public ReadOnly Property [Next]() As INode Implements INode.Next
    Public ReadOnly Property Parent() As INode Implements INode.Parent
    Public ReadOnly Property Previous() As INode Implements INode.Previous
    Public Property Value() As String Implements INode.Value
    Public ReadOnly Property AccessibleObject() As IntPtr Implements INode.AccessibleObject
    ''' <summary>
    ''' InsertBefore, ReplaceChild, RemoveChild and AppendChild throw here, where a browser changes
    ''' the tree.
    ''' </summary>
    Public Function InsertBefore(ByVal child As INode, ByVal reference As INode) As INode Implements INode.InsertBefore
        Throw New NotSupportedException()
    End Function
    Public Function ReplaceChild(ByVal child As INode, ByVal old As INode) As INode Implements INode.ReplaceChild
        Throw New NotSupportedException()
    End Function
    Public Function RemoveChild(ByVal child As INode) As INode Implements INode.RemoveChild
        Throw New NotSupportedException()
    End Function
    Private Function AppendNode(ByVal child As INode) As INode Implements INode.AppendChild
        Throw New NotSupportedException()
    End Function
    ''' <summary>
    ''' FireEvent and the handler methods ignore their arguments, and no event below is ever raised,
    ''' unlike in a browser.
    ''' </summary>
    Public Sub FireEvent(ByVal name As String) Implements INode.FireEvent
    End Sub
    Public Sub AttachEventHandler(ByVal name As String, ByVal handler As EventHandler) Implements INode.AttachEventHandler
    End Sub
    Public Sub DetachEventHandler(ByVal name As String, ByVal handler As EventHandler) Implements INode.DetachEventHandler
    End Sub
    Public Sub AttachEventHandler(ByVal name As String, ByVal handler As [Delegate]) Implements INode.AttachEventHandler
    End Sub
    Public Sub DetachEventHandler(ByVal name As String, ByVal handler As [Delegate]) Implements INode.DetachEventHandler
    End Sub
    Public Event Click As NodeEventHandler Implements INode.Click
    Public Event DoubleClick As NodeEventHandler Implements INode.DoubleClick
    Public Event KeyDown As NodeEventHandler Implements INode.KeyDown
    Public Event KeyPress As NodeEventHandler Implements INode.KeyPress
    Public Event KeyUp As NodeEventHandler Implements INode.KeyUp
    Public Event MouseDown As NodeEventHandler Implements INode.MouseDown
    Public Event MouseEnter As NodeEventHandler Implements INode.MouseEnter
    Public Event MouseLeave As NodeEventHandler Implements INode.MouseLeave
    Public Event MouseMove As NodeEventHandler Implements INode.MouseMove
    Public Event MouseOver As NodeEventHandler Implements INode.MouseOver
    Public Event MouseUp As NodeEventHandler Implements INode.MouseUp
    Public Event OnFocus As NodeEventHandler Implements INode.OnFocus
    Public Event OnBlur As NodeEventHandler Implements INode.OnBlur
End Class

''' <summary>A list of elements, as Mono's HtmlElementCollection reads it.</summary>
Public Class ElementCollection
    Inherits ArrayList
    Implements IElementCollection

    Public Sub New(ByVal page As Document, ByVal nodes As IEnumerable(Of HtmlNode))
        For Each html As HtmlNode In nodes
            ' The list is filled once, so elements added or removed later do not show in it,
            ' unlike a browser's live collections from getElementsByTagName or forms.
            If html.NodeType = HtmlNodeType.Element Then Add(New Element(page, html))
        Next
    End Sub

    Private Property ElementItem(ByVal index As Integer) As IElement Implements IElementCollection.Item
        Get
            Return CType(Me(index), IElement)
        End Get
        Set(ByVal value As IElement)
            Me(index) = value
        End Set
    End Property

    Private Property NodeItem(ByVal index As Integer) As INode Implements INodeList.Item
        Get
            Return CType(Me(index), INode)
        End Get
        Set(ByVal value As INode)
            Me(index) = value
        End Set
    End Property

    Public Overrides Function GetHashCode() As Integer Implements IElementCollection.GetHashCode, INodeList.GetHashCode
        Return MyBase.GetHashCode()
    End Function
End Class
