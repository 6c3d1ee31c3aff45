' Stand-in for IE's WebBrowser control, which has no engine on this machine. It loads a page over
' HTTP through the shared session (EqslHttp), parses it with HtmlAgilityPack, shows its text, and
' raises DocumentCompleted. Document offers the members the program calls: GetElementById,
' GetElementsByTagName, Forms, All.GetElementsByName, Body (InnerText, ScrollTop), Window.ScrollTo;
' an element's GetAttribute / SetAttribute (value, selectedIndex) and InvokeMember: "submit" on a
' form posts its fields to its action, "click" follows a link or presses a submit button, and on a
' file input opens the small window IE opens to choose the file.
Imports System.IO
Imports System.Net
Imports System.Text

Public Class WebBrowser
    Inherits Control

    Public Event DocumentCompleted As WebBrowserDocumentCompletedEventHandler
    Private ReadOnly view As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill}
    Private page As HtmlDocument
    Private address As Uri
    Private source As String = ""

    ''' <summary>
    ''' ScriptErrorsSuppressed and ScrollBarsEnabled only store their values in this stub and
    ''' nothing reads them, while on the real control they change how script errors and scroll bars
    ''' are shown.
    ''' </summary>
    Public Property ScriptErrorsSuppressed As Boolean
    Public Property ScrollBarsEnabled As Boolean = True

    Public Sub New()
        Controls.Add(view)
    End Sub

    Public ReadOnly Property Document As HtmlDocument
        Get
            Return page
        End Get
    End Property

    ''' <summary>
    ''' DocumentText is read-only here and holds the last fetched text, while the real property can
    ''' also be set to load an HTML string.
    ''' </summary>
    Public ReadOnly Property DocumentText As String
        Get
            Return source
        End Get
    End Property

    ''' <summary>
    ''' IsBusy is always False and ReadyState always Complete in this stub, because Load has
    ''' finished before it returns; the real control reports its loading progress through both.
    ''' </summary>
    Public ReadOnly Property IsBusy As Boolean
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property ReadyState As WebBrowserReadyState
        Get
            Return WebBrowserReadyState.Complete
        End Get
    End Property

    Public Property Url As Uri
        Get
            Return address
        End Get
        Set(ByVal value As Uri)
            Navigate(value)
        End Set
    End Property

    Public Overloads Sub Navigate(ByVal url As Uri)
        Load(url, "GET", Nothing, Nothing)
    End Sub

    Public Overloads Sub Navigate(ByVal url As String)
        Load(New Uri(url), "GET", Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Loads the page now, so Document is there when Navigate returns; DocumentCompleted follows
    ''' through the message loop, as IE raises it.
    ''' </summary>
    Friend Sub Load(ByVal url As Uri, ByVal method As String, ByVal body As Byte(), ByVal contentType As String)
        address = url
        Try
            Dim answered As Uri = Nothing
            ' The response is always decoded as UTF-8 here, whatever charset the page declares,
            ' unlike the real control.
            source = Encoding.UTF8.GetString(EqslHttp.Fetch(url.ToString, answered, method, body, contentType))
        Catch ex As WebException
            source = "<html><body>" & WebUtility.HtmlEncode(ex.Message) & "</body></html>"
        End Try
        Dim doc As New HtmlAgilityPack.HtmlDocument
        doc.LoadHtml(source)
        page = New HtmlDocument(Me, doc)
        view.Text = page.Body.InnerText
        Dim e As New WebBrowserDocumentCompletedEventArgs(address)
        If IsHandleCreated Then
            BeginInvoke(New Action(Sub() RaiseEvent DocumentCompleted(Me, e)))
        Else
            RaiseEvent DocumentCompleted(Me, e)
        End If
    End Sub
End Class

Public Class HtmlDocument
    Private ReadOnly browser As WebBrowser
    Private ReadOnly doc As HtmlAgilityPack.HtmlDocument
    Private ReadOnly wrapped As New Dictionary(Of HtmlAgilityPack.HtmlNode, HtmlElement)

    Friend Sub New(ByVal browser As WebBrowser, ByVal doc As HtmlAgilityPack.HtmlDocument)
        Me.browser = browser
        Me.doc = doc
    End Sub

    Friend Function Wrap(ByVal node As HtmlAgilityPack.HtmlNode) As HtmlElement
        If node Is Nothing Then Return Nothing
        If Not wrapped.ContainsKey(node) Then wrapped(node) = New HtmlElement(browser, Me, node)
        Return wrapped(node)
    End Function

    Private Function Elements() As IEnumerable(Of HtmlAgilityPack.HtmlNode)
        Return doc.DocumentNode.Descendants().Where(Function(n) n.NodeType = HtmlAgilityPack.HtmlNodeType.Element)
    End Function

    Public Function GetElementById(ByVal id As String) As HtmlElement
        Return Wrap(Elements().FirstOrDefault(Function(n) String.Equals(n.GetAttributeValue("id", ""), id, StringComparison.OrdinalIgnoreCase)))
    End Function

    Public Function GetElementsByTagName(ByVal tagName As String) As HtmlElementCollection
        Return New HtmlElementCollection(Elements().Where(Function(n) String.Equals(n.Name, tagName, StringComparison.OrdinalIgnoreCase)).Select(AddressOf Wrap))
    End Function

    Public ReadOnly Property All As HtmlElementCollection
        Get
            Return New HtmlElementCollection(Elements().Select(AddressOf Wrap))
        End Get
    End Property

    Public ReadOnly Property Forms As HtmlElementCollection
        Get
            Return GetElementsByTagName("form")
        End Get
    End Property

    Public ReadOnly Property Body As HtmlElement
        Get
            Return Wrap(If(doc.DocumentNode.Descendants("body").FirstOrDefault, doc.DocumentNode))
        End Get
    End Property

    Public ReadOnly Property Window As New HtmlWindow

    ''' <summary>
    ''' The late-bound DOM document: Body and documentElement (scroll position and height).
    ''' </summary>
    Public ReadOnly Property DomDocument As Object
        Get
            ' ScrollLeft is always 0 and the other values come from the stub's own Body, while the
            ' real DomDocument is the browser's late-bound document object.
            Return New With {.Body = Body, .documentElement = New With {.ScrollLeft = 0, .ScrollTop = Body.ScrollTop, .scrollHeight = Body.ScrollRectangle.Height}}
        End Get
    End Property
End Class

Public Class HtmlWindow
    ''' <summary>
    ''' ScrollTo does nothing in this stub, while the real HtmlWindow.ScrollTo scrolls the page.
    ''' </summary>
    Public Sub ScrollTo(ByVal x As Integer, ByVal y As Integer)
    End Sub
End Class

Public Class HtmlElementCollection
    Implements IEnumerable(Of HtmlElement)
    Private ReadOnly items As List(Of HtmlElement)

    Friend Sub New(ByVal items As IEnumerable(Of HtmlElement))
        Me.items = items.ToList
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As HtmlElement
        Get
            Return items(index)
        End Get
    End Property

    Public Function GetElementsByName(ByVal name As String) As HtmlElementCollection
        Return New HtmlElementCollection(items.Where(Function(e) String.Equals(e.GetAttribute("name"), name, StringComparison.OrdinalIgnoreCase)))
    End Function

    Public Function GetEnumerator() As IEnumerator(Of HtmlElement) Implements IEnumerable(Of HtmlElement).GetEnumerator
        Return items.GetEnumerator
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return items.GetEnumerator
    End Function
End Class

Public Class HtmlElement
    Private ReadOnly browser As WebBrowser
    Private ReadOnly owner As HtmlDocument
    Private ReadOnly node As HtmlAgilityPack.HtmlNode
    Public Property ScrollTop As Integer

    Friend Sub New(ByVal browser As WebBrowser, ByVal owner As HtmlDocument, ByVal node As HtmlAgilityPack.HtmlNode)
        Me.browser = browser
        Me.owner = owner
        Me.node = node
    End Sub

    Public ReadOnly Property TagName As String
        Get
            Return node.Name.ToUpperInvariant
        End Get
    End Property

    Public ReadOnly Property InnerText As String
        Get
            Return HtmlAgilityPack.HtmlEntity.DeEntitize(node.InnerText)
        End Get
    End Property

    ''' <summary>
    ''' ScrollTop is only a stored number here, and the height is estimated as 20 pixels per line of
    ''' InnerText (three lines give 60), while the real control measures the laid-out page.
    ''' </summary>
    Public ReadOnly Property ScrollRectangle As Rectangle
        Get
            Return New Rectangle(0, ScrollTop, browser.Width, 20 * InnerText.Split(ControlChars.Lf).Length)
        End Get
    End Property

    Private Function Options() As List(Of HtmlAgilityPack.HtmlNode)
        Return node.Descendants("option").ToList
    End Function

    Public Function GetAttribute(ByVal name As String) As String
        If String.Equals(name, "selectedIndex", StringComparison.OrdinalIgnoreCase) Then
            Return Math.Max(Options.FindIndex(Function(o) o.Attributes.Contains("selected")), 0).ToString
        End If
        Return HtmlAgilityPack.HtmlEntity.DeEntitize(node.GetAttributeValue(name.ToLowerInvariant, ""))
    End Function

    Public Sub SetAttribute(ByVal name As String, ByVal value As String)
        If String.Equals(name, "selectedIndex", StringComparison.OrdinalIgnoreCase) Then
            Dim opts = Options()
            For i As Integer = 0 To opts.Count - 1
                opts(i).Attributes.Remove("selected")
                If i = CInt(Val(value)) Then opts(i).SetAttributeValue("selected", "selected")
            Next
            Exit Sub
        End If
        node.SetAttributeValue(name.ToLowerInvariant, value)
    End Sub

    ''' <summary>
    ''' "submit" on a form, or "click" on a link, a submit button or a file input.
    ''' </summary>
    Public Function InvokeMember(ByVal name As String) As Object
        ' Any other member name, and a click on a javascript: link or on any other element, is
        ' ignored here and Nothing is returned, unlike the real InvokeMember, which calls the
        ' named method of the DOM element.
        Dim kind As String = GetAttribute("type").ToLowerInvariant
        If name.Equals("submit", StringComparison.OrdinalIgnoreCase) AndAlso TagName = "FORM" Then
            Submit(Nothing)
        ElseIf name.Equals("click", StringComparison.OrdinalIgnoreCase) Then
            If TagName = "A" AndAlso Not GetAttribute("href").StartsWith("javascript:", StringComparison.OrdinalIgnoreCase) Then
                browser.Navigate(New Uri(browser.Url, GetAttribute("href")))
            ElseIf TagName = "INPUT" AndAlso (kind = "submit" OrElse kind = "image") Then
                Dim form As HtmlAgilityPack.HtmlNode = node.Ancestors("form").FirstOrDefault
                If form IsNot Nothing Then owner.Wrap(form).Submit(node)
            ElseIf TagName = "INPUT" AndAlso kind = "file" Then
                ChooseFile()
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' IE's file-choosing window: a file-name box; Enter (its 開く button) takes the name into the input.
    ''' </summary>
    Private Sub ChooseFile()
        Using f As New Form With {.Text = "アップロードするファイルの選択", .Width = 520, .Height = 90}
            Dim box As New TextBox With {.Dock = DockStyle.Top}
            Dim ok As New Button With {.Text = "開く", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}
            f.Controls.Add(box)
            f.Controls.Add(ok)
            f.AcceptButton = ok
            AddHandler f.Shown, Sub() box.Focus()
            If f.ShowDialog() = DialogResult.OK Then SetAttribute("value", box.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Sends this form's fields (and the pressed button's) to its action.
    ''' </summary>
    Friend Sub Submit(ByVal pressed As HtmlAgilityPack.HtmlNode)
        Dim fields As New List(Of KeyValuePair(Of String, String))
        Dim files As New List(Of KeyValuePair(Of String, String))
        For Each n In node.Descendants().Where(Function(d) d.Name = "input" OrElse d.Name = "select" OrElse d.Name = "textarea")
            Dim fieldName As String = n.GetAttributeValue("name", "")
            If fieldName = "" Then Continue For
            Dim kind As String = n.GetAttributeValue("type", "text").ToLowerInvariant
            Dim el As HtmlElement = owner.Wrap(n)
            Select Case True
                Case n.Name = "select"
                    Dim opts = el.Options()
                    If opts.Count > 0 Then
                        Dim o = opts(CInt(el.GetAttribute("selectedIndex")))
                        fields.Add(New KeyValuePair(Of String, String)(fieldName, HtmlAgilityPack.HtmlEntity.DeEntitize(o.GetAttributeValue("value", o.InnerText))))
                    End If
                Case n.Name = "textarea"
                    fields.Add(New KeyValuePair(Of String, String)(fieldName, HtmlAgilityPack.HtmlEntity.DeEntitize(n.InnerText)))
                Case kind = "submit" OrElse kind = "image" OrElse kind = "button" OrElse kind = "reset"
                    If n Is pressed Then fields.Add(New KeyValuePair(Of String, String)(fieldName, el.GetAttribute("value")))
                Case kind = "checkbox" OrElse kind = "radio"
                    If n.Attributes.Contains("checked") Then fields.Add(New KeyValuePair(Of String, String)(fieldName, el.GetAttribute("value")))
                Case kind = "file"
                    files.Add(New KeyValuePair(Of String, String)(fieldName, el.GetAttribute("value")))
                Case Else
                    fields.Add(New KeyValuePair(Of String, String)(fieldName, el.GetAttribute("value")))
            End Select
        Next
        Dim action As New Uri(browser.Url, If(GetAttribute("action") = "", browser.Url.ToString, GetAttribute("action")))
        Dim query As String = String.Join("&", fields.Select(Function(kv) Uri.EscapeDataString(kv.Key) & "=" & Uri.EscapeDataString(kv.Value)))
        If Not GetAttribute("method").Equals("post", StringComparison.OrdinalIgnoreCase) Then
            browser.Load(New Uri(action.GetLeftPart(UriPartial.Path) & "?" & query), "GET", Nothing, Nothing)
        ElseIf GetAttribute("enctype").Equals("multipart/form-data", StringComparison.OrdinalIgnoreCase) Then
            Dim boundary As String = "----stand-in" & Guid.NewGuid.ToString("N")
            Using ms As New MemoryStream
                Dim put As Action(Of String) = Sub(s)
                                                   Dim b = Encoding.UTF8.GetBytes(s)
                                                   ms.Write(b, 0, b.Length)
                                               End Sub
                For Each kv In fields
                    put("--" & boundary & vbCrLf & "Content-Disposition: form-data; name=""" & kv.Key & """" & vbCrLf & vbCrLf & kv.Value & vbCrLf)
                Next
                For Each kv In files
                    put("--" & boundary & vbCrLf & "Content-Disposition: form-data; name=""" & kv.Key & """; filename=""" & Path.GetFileName(kv.Value.Replace("\", "/")) & """" & vbCrLf & "Content-Type: application/octet-stream" & vbCrLf & vbCrLf)
                    If kv.Value <> "" AndAlso File.Exists(kv.Value) Then
                        Dim b = File.ReadAllBytes(kv.Value)
                        ms.Write(b, 0, b.Length)
                    End If
                    put(vbCrLf)
                Next
                put("--" & boundary & "--" & vbCrLf)
                browser.Load(action, "POST", ms.ToArray, "multipart/form-data; boundary=" & boundary)
            End Using
        Else
            browser.Load(action, "POST", Encoding.UTF8.GetBytes(query), "application/x-www-form-urlencoded")
        End If
    End Sub
End Class
