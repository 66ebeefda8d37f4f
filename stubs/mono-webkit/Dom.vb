' The DOM objects of the browser-engine stand-in: nodes, elements, element lists and documents over
' an HtmlAgilityPack tree. Form fields keep their current value and checked state as attributes.
Imports System.Collections
Imports System.Collections.Specialized
Imports HtmlAgilityPack
Imports Mono.WebBrowser
Imports Mono.WebBrowser.DOM

Namespace Mono.WebKit

    ''' <summary> What every node has; members that PConf and Mono's wrappers do not call do nothing. </summary>
    Public MustInherit Class Node
        Implements INode

        Public MustOverride ReadOnly Property Owner As IDocument Implements INode.Owner
        Public ReadOnly Property Attributes As IAttributeCollection Implements INode.Attributes
        Public ReadOnly Property ChildNodes As INodeList Implements INode.ChildNodes
        Public ReadOnly Property FirstChild As INode Implements INode.FirstChild
        Public ReadOnly Property LastChild As INode Implements INode.LastChild
        Public ReadOnly Property LocalName As String Implements INode.LocalName
        Public ReadOnly Property [Next] As INode Implements INode.Next
        Public ReadOnly Property Parent As INode Implements INode.Parent
        Public ReadOnly Property Previous As INode Implements INode.Previous
        Public ReadOnly Property Type As NodeType Implements INode.Type
        Public Property Value As String Implements INode.Value
        Public ReadOnly Property AccessibleObject As IntPtr Implements INode.AccessibleObject
        Public Function InsertBefore(child As INode, refChild As INode) As INode Implements INode.InsertBefore
            Return Nothing
        End Function
        Public Function ReplaceChild(child As INode, oldChild As INode) As INode Implements INode.ReplaceChild
            Return Nothing
        End Function
        Public Function RemoveChild(child As INode) As INode Implements INode.RemoveChild
            Return Nothing
        End Function
        Public Function AppendChild(child As INode) As INode Implements INode.AppendChild
            Return Nothing
        End Function
        Public Sub FireEvent(name As String) Implements INode.FireEvent : End Sub
        Public Overrides Function GetHashCode() As Integer Implements INode.GetHashCode
            Return MyBase.GetHashCode()
        End Function
        Public Overrides Function Equals(other As Object) As Boolean Implements INode.Equals
            Return MyBase.Equals(other)
        End Function
        Public Sub AttachEventHandler(name As String, handler As EventHandler) Implements INode.AttachEventHandler : End Sub
        Public Sub DetachEventHandler(name As String, handler As EventHandler) Implements INode.DetachEventHandler : End Sub
        Public Sub AttachEventHandler(name As String, handler As [Delegate]) Implements INode.AttachEventHandler : End Sub
        Public Sub DetachEventHandler(name As String, handler As [Delegate]) Implements INode.DetachEventHandler : End Sub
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

    ''' <summary> A list of elements, counted and indexed in document order. </summary>
    Public Class ElementList
        Inherits ArrayList
        Implements IElementCollection

        Public Sub New(items As IEnumerable(Of Element))
            MyBase.New(items.ToList())
        End Sub

        Public Property ElementAt(index As Integer) As IElement Implements IElementCollection.Item
            Get
                Return CType(MyBase.Item(index), IElement)
            End Get
            Set(value As IElement)
                MyBase.Item(index) = value
            End Set
        End Property

        Public Property NodeAt(index As Integer) As INode Implements INodeList.Item
            Get
                Return CType(MyBase.Item(index), INode)
            End Get
            Set(value As INode)
                MyBase.Item(index) = value
            End Set
        End Property

        Public Overrides Function GetHashCode() As Integer Implements IElementCollection.GetHashCode, INodeList.GetHashCode
            Return MyBase.GetHashCode()
        End Function
    End Class

    Public Class Element
        Inherits Node
        Implements IElement

        Friend ReadOnly HtmlNode As HtmlNode
        Private ReadOnly Page As Document

        Friend Sub New(page As Document, node As HtmlNode)
            Me.Page = page
            HtmlNode = node
        End Sub

        ''' <summary> Mono's HtmlElement.InvokeMember scripts through the owner, so the owner knows this element. </summary>
        Public Overrides ReadOnly Property Owner As IDocument
            Get
                Return New Document(Page, Me)
            End Get
        End Property

        Public Function GetAttribute(name As String) As String Implements IElement.GetAttribute
            If name.Equals("checked", StringComparison.OrdinalIgnoreCase) Then Return HtmlNode.Attributes.Contains("checked").ToString()
            Return HtmlNode.GetAttributeValue(name, "")
        End Function

        Public Sub SetAttribute(name As String, value As String) Implements IElement.SetAttribute
            If name.Equals("checked", StringComparison.OrdinalIgnoreCase) Then
                HtmlNode.Attributes.Remove("checked")
                If value.Equals("True", StringComparison.OrdinalIgnoreCase) Then HtmlNode.SetAttributeValue("checked", "checked")
            Else
                HtmlNode.SetAttributeValue(name.ToLowerInvariant(), value)
            End If
        End Sub

        Public Function HasAttribute(name As String) As Boolean Implements IElement.HasAttribute
            Return HtmlNode.Attributes.Contains(name)
        End Function

        Public Function GetElementsByTagName(name As String) As IElementCollection Implements IElement.GetElementsByTagName
            Return Page.Wrap(HtmlNode.Descendants().Where(Function(n) n.NodeType = HtmlNodeType.Element AndAlso n.Name.Equals(name, StringComparison.OrdinalIgnoreCase)))
        End Function

        Public ReadOnly Property All As IElementCollection Implements IElement.All
            Get
                Return Page.Wrap(HtmlNode.Descendants().Where(Function(n) n.NodeType = HtmlNodeType.Element))
            End Get
        End Property

        Public ReadOnly Property Children As IElementCollection Implements IElement.Children
            Get
                Return Page.Wrap(HtmlNode.ChildNodes.Where(Function(n) n.NodeType = HtmlNodeType.Element))
            End Get
        End Property

        Public Property InnerText As String Implements IElement.InnerText
            Get
                Return HtmlEntity.DeEntitize(HtmlNode.InnerText)
            End Get
            Set(value As String)
                HtmlNode.InnerHtml = Web.HttpUtility.HtmlEncode(value)
            End Set
        End Property

        Public Property OuterText As String Implements IElement.OuterText
            Get
                Return InnerText
            End Get
            Set(value As String)
                InnerText = value
            End Set
        End Property

        Public Property InnerHTML As String Implements IElement.InnerHTML
            Get
                Return HtmlNode.InnerHtml
            End Get
            Set(value As String)
                HtmlNode.InnerHtml = value
            End Set
        End Property

        Public Property OuterHTML As String Implements IElement.OuterHTML
            Get
                Return HtmlNode.OuterHtml
            End Get
            Set(value As String)
            End Set
        End Property

        Public ReadOnly Property TagName As String Implements IElement.TagName
            Get
                Return HtmlNode.Name.ToUpperInvariant()
            End Get
        End Property

        ''' <summary> A click on a submit input submits its form: fields, checked boxes and the clicked button. </summary>
        Friend Sub Click()
            Dim kind = GetAttribute("type").ToLowerInvariant()
            If HtmlNode.Name <> "button" AndAlso Not (HtmlNode.Name = "input" AndAlso (kind = "submit" OrElse kind = "image")) Then Return
            Dim form = HtmlNode.Ancestors("form").FirstOrDefault()
            If form Is Nothing Then Return
            Dim fields As New NameValueCollection
            For Each field In form.Descendants("input")
                Dim name = field.GetAttributeValue("name", "")
                Dim fieldKind = field.GetAttributeValue("type", "text").ToLowerInvariant()
                If name = "" OrElse field.Attributes.Contains("disabled") Then Continue For
                Select Case fieldKind
                    Case "checkbox", "radio"
                        If field.Attributes.Contains("checked") Then fields.Add(name, field.GetAttributeValue("value", "on"))
                    Case "submit", "image", "button", "reset"
                        If field Is HtmlNode Then fields.Add(name, field.GetAttributeValue("value", ""))
                    Case Else
                        fields.Add(name, field.GetAttributeValue("value", ""))
                End Select
            Next
            Dim action = New Uri(New Uri(Page.Url), HtmlEntity.DeEntitize(form.GetAttributeValue("action", Page.Url))).ToString()
            Page.Browser.Request(action, fields, form.GetAttributeValue("method", "GET"))
        End Sub

        Public Overrides Function GetHashCode() As Integer Implements IElement.GetHashCode
            Return MyBase.GetHashCode()
        End Function
        Public Function AppendChild(child As IElement) As IElement Implements IElement.AppendChild
            Return Nothing
        End Function
        Public Sub Blur() Implements IElement.Blur : End Sub
        Public Sub Focus() Implements IElement.Focus : End Sub
        Public Sub ScrollIntoView(alignWithTop As Boolean) Implements IElement.ScrollIntoView : End Sub
        Public ReadOnly Property ClientWidth As Integer Implements IElement.ClientWidth
        Public ReadOnly Property ClientHeight As Integer Implements IElement.ClientHeight
        Public ReadOnly Property ScrollHeight As Integer Implements IElement.ScrollHeight
        Public ReadOnly Property ScrollWidth As Integer Implements IElement.ScrollWidth
        Public Property ScrollLeft As Integer Implements IElement.ScrollLeft
        Public Property ScrollTop As Integer Implements IElement.ScrollTop
        Public ReadOnly Property OffsetHeight As Integer Implements IElement.OffsetHeight
        Public ReadOnly Property OffsetWidth As Integer Implements IElement.OffsetWidth
        Public ReadOnly Property OffsetLeft As Integer Implements IElement.OffsetLeft
        Public ReadOnly Property OffsetTop As Integer Implements IElement.OffsetTop
        Public ReadOnly Property OffsetParent As IElement Implements IElement.OffsetParent
        Public Property Style As String Implements IElement.Style
        Public Property TabIndex As Integer Implements IElement.TabIndex
        Public Property Disabled As Boolean Implements IElement.Disabled
        Public ReadOnly Property ContentStream As IO.Stream Implements IElement.ContentStream
    End Class

    Public Class Document
        Inherits Node
        Implements IDocument

        Friend ReadOnly Browser As Engine
        Private ReadOnly Html As HtmlDocument
        Private ReadOnly Target As Element

        Shared Sub New()
            HtmlNode.ElementsFlags.Remove("form")
        End Sub

        Friend Sub New(browser As Engine, url As String, source As String)
            Me.Browser = browser
            Me.Url = url
            Html = New HtmlDocument()
            Html.LoadHtml(source)
        End Sub

        ''' <summary> The same page, seen from one of its elements (the target of InvokeScript). </summary>
        Friend Sub New(page As Document, target As Element)
            Browser = page.Browser
            Url = page.Url
            Html = page.Html
            Me.Target = target
        End Sub

        Friend Function Wrap(nodes As IEnumerable(Of HtmlNode)) As ElementList
            Return New ElementList(nodes.Select(Function(n) New Element(Me, n)))
        End Function

        Public ReadOnly Property Url As String Implements IDocument.Url

        Public Property Title As String Implements IDocument.Title
            Get
                Dim node = Html.DocumentNode.Descendants("title").FirstOrDefault()
                Return If(node Is Nothing, "", HtmlEntity.DeEntitize(node.InnerText))
            End Get
            Set(value As String)
            End Set
        End Property

        Public Overrides ReadOnly Property Owner As IDocument
            Get
                Return Me
            End Get
        End Property

        Public Function GetElementsByTagName(name As String) As IElementCollection Implements IDocument.GetElementsByTagName
            Return New Element(Me, Html.DocumentNode).GetElementsByTagName(name)
        End Function

        Public Function GetElementById(id As String) As IElement Implements IDocument.GetElementById
            Dim node = Html.GetElementbyId(id)
            Return If(node Is Nothing, Nothing, New Element(Me, node))
        End Function

        Public ReadOnly Property DocumentElement As IElement Implements IDocument.DocumentElement
            Get
                Dim node = Html.DocumentNode.Element("html")
                Return New Element(Me, If(node, Html.DocumentNode))
            End Get
        End Property

        ''' <summary> Mono's HtmlElement.InvokeMember sends "eval ('click()');": the target element is clicked. </summary>
        Public Function InvokeScript(script As String) As String Implements IDocument.InvokeScript
            If Target IsNot Nothing AndAlso script.Contains("click()") Then Target.Click()
            Return ""
        End Function

        Public ReadOnly Property Body As IElement Implements IDocument.Body
        Public ReadOnly Property Active As IElement Implements IDocument.Active
        Public Property ActiveLinkColor As String Implements IDocument.ActiveLinkColor
        Public ReadOnly Property Anchors As IElementCollection Implements IDocument.Anchors
        Public ReadOnly Property Applets As IElementCollection Implements IDocument.Applets
        Public Property Background As String Implements IDocument.Background
        Public Property BackColor As String Implements IDocument.BackColor
        Public Property Charset As String = "UTF-8" Implements IDocument.Charset
        Public Property Cookie As String Implements IDocument.Cookie
        Public ReadOnly Property DocType As IDocumentType Implements IDocument.DocType
        Public ReadOnly Property Domain As String Implements IDocument.Domain
        Public Property ForeColor As String Implements IDocument.ForeColor
        Public ReadOnly Property Forms As IElementCollection Implements IDocument.Forms
        Public ReadOnly Property Images As IElementCollection Implements IDocument.Images
        Public ReadOnly Property Implementation As IDOMImplementation Implements IDocument.Implementation
        Public Property LinkColor As String Implements IDocument.LinkColor
        Public ReadOnly Property Links As IElementCollection Implements IDocument.Links
        Public ReadOnly Property Stylesheets As IStylesheetList Implements IDocument.Stylesheets
        Public Property VisitedLinkColor As String Implements IDocument.VisitedLinkColor
        Public ReadOnly Property Window As IWindow Implements IDocument.Window
        Public Function CreateAttribute(name As String) As IAttribute Implements IDocument.CreateAttribute
            Return Nothing
        End Function
        Public Function CreateElement(name As String) As IElement Implements IDocument.CreateElement
            Return Nothing
        End Function
        Public Function GetElement(x As Integer, y As Integer) As IElement Implements IDocument.GetElement
            Return Nothing
        End Function
        Public Sub Write(text As String) Implements IDocument.Write : End Sub
        Public Overrides Function GetHashCode() As Integer Implements IDocument.GetHashCode
            Return MyBase.GetHashCode()
        End Function
        Public Event LoadStopped As EventHandler Implements IDocument.LoadStopped
    End Class

End Namespace
