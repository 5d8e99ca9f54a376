' Stand-in for a browser engine of Mono's System.Windows.Forms.WebBrowser: no drawing and no page
' scripts. Mono loads it as "mono-webkit" when MONO_BROWSER_ENGINE=webkit. It loads pages over
' HTTP (cookies kept), parses them with HtmlAgilityPack and submits forms as a browser does.
' When SITE_STUB_ADDRESS is set (for example http://127.0.0.1:8123), a request for
' scheme://host/path?query goes to that address as /host/path?query; the page keeps its own URL.

''' <summary>
''' The class Mono creates. Visual Basic cannot declare IWebBrowser's CreateNewWindow event (its
''' delegate returns a value), so the object Mono gets is a proxy for IWebBrowser that hands each
''' call to an Engine by the member's name; CreateNewWindow, which nothing raises, is dropped.
''' </summary>
<EngineProxy()> Public Class WebBrowser
    Inherits ContextBoundObject
End Class

Public Class EngineProxyAttribute
    Inherits Runtime.Remoting.Proxies.ProxyAttribute

    Public Overrides Function CreateInstance(ByVal serverType As Type) As MarshalByRefObject
        Return CType(New EngineProxy().GetTransparentProxy(), MarshalByRefObject)
    End Function
End Class

Public Class EngineProxy
    Inherits Runtime.Remoting.Proxies.RealProxy

    Private ReadOnly Target As New Engine()

    Public Sub New()
        MyBase.New(GetType(IWebBrowser))
    End Sub

    Public Overrides Function Invoke(ByVal message As Runtime.Remoting.Messaging.IMessage) As Runtime.Remoting.Messaging.IMessage
        If TypeOf message Is Runtime.Remoting.Activation.IConstructionCallMessage Then
            Return Runtime.Remoting.Services.EnterpriseServicesHelper.CreateConstructionReturnMessage(CType(message, Runtime.Remoting.Activation.IConstructionCallMessage), CType(GetTransparentProxy(), MarshalByRefObject))
        End If
        Dim request As Runtime.Remoting.Messaging.IMethodCallMessage = CType(message, Runtime.Remoting.Messaging.IMethodCallMessage)
        Dim member As Reflection.MethodInfo = GetType(Engine).GetMethod(request.MethodName, CType(request.MethodSignature, Type()))
        Dim result As Object = Nothing
        If member IsNot Nothing Then
            Try
                result = member.Invoke(Target, request.Args)
            Catch ex As Reflection.TargetInvocationException
                Return New Runtime.Remoting.Messaging.ReturnMessage(ex.InnerException, request)
            End Try
        End If
        Return New Runtime.Remoting.Messaging.ReturnMessage(result, Nothing, 0, request.LogicalCallContext, request)
    End Function
End Class

''' <summary>The engine behind the proxy, with IWebBrowser's members under their own names.</summary>
Public Class Engine
    Implements INavigation

    Private Current As Document
    Private Host As Windows.Forms.Control
    Private Ticket As Integer
    ' The ticket of the page shown last: while it differs from Ticket, a page is loading.
    Private Loaded As Integer
    Private ReadOnly Cookies As New CookieContainer()

    Public Function Load(ByVal handle As IntPtr, ByVal width As Integer, ByVal height As Integer) As Boolean
        Host = Windows.Forms.Control.FromHandle(handle)
        Return True
    End Function

    Public Sub Shutdown()
        Threading.Interlocked.Increment(Ticket)
    End Sub

    Public ReadOnly Property Document() As IDocument
        Get
            Return Current
        End Get
    End Property

    Public ReadOnly Property Navigation() As INavigation
        Get
            Return Me
        End Get
    End Property

    Public Sub Go(ByVal url As String) Implements INavigation.Go
        Start(url, Nothing)
    End Sub

    Public Sub Go(ByVal url As String, ByVal flags As LoadFlags) Implements INavigation.Go
        Start(url, Nothing)
    End Sub

    ''' <summary>
    ''' Loads the address (posting the body when there is one) on a worker thread, then shows the
    ''' page on the thread of the browser control. Only the newest request is shown.
    ''' </summary>
    Friend Sub Start(ByVal url As String, ByVal postBody As String)
        Dim mine As Integer = Threading.Interlocked.Increment(Ticket)
        Dim worker As New Threading.Thread(
            Sub()
                Dim page As Document
                Try
                    page = Fetch(url, postBody)
                Catch ex As System.Exception
                    page = New Document(Me, url, ex.Message, "text/plain")
                End Try
                Try
                    Host.BeginInvoke(New Action(Sub() Show(mine, page)))
                Catch ex As InvalidOperationException
                    ' The browser control was closed meanwhile.
                End Try
            End Sub) With {.IsBackground = True}
        worker.Start()
    End Sub

    Private Sub Show(ByVal mine As Integer, ByVal page As Document)
        If mine <> Ticket Then Return
        Loaded = mine
        Dim starting As New LoadStartedEventArgs(page.Url, "")
        RaiseEvent LoadStarted(Me, starting)
        If starting.Cancel Then Return
        Current = page
        RaiseEvent LoadCommited(Me, New LoadCommitedEventArgs(page.Url))
        RaiseEvent LoadFinished(Me, New LoadFinishedEventArgs(page.Url))
    End Sub

    Private Function Fetch(ByVal url As String, ByVal postBody As String) As Document
        Dim target As New Uri(url)
        For redirects As Integer = 0 To 10
            Dim request As HttpWebRequest = CType(WebRequest.Create(MapAddress(target)), HttpWebRequest)
            request.AllowAutoRedirect = False
            request.KeepAlive = False
            request.Headers(HttpRequestHeader.Cookie) = Cookies.GetCookieHeader(target)
            If postBody IsNot Nothing Then
                request.Method = "POST"
                request.ContentType = "application/x-www-form-urlencoded"
                Dim body() As Byte = Text.Encoding.UTF8.GetBytes(postBody)
                Using stream As IO.Stream = request.GetRequestStream()
                    stream.Write(body, 0, body.Length)
                End Using
            End If
            Dim response As HttpWebResponse
            Try
                response = CType(request.GetResponse(), HttpWebResponse)
            Catch ex As WebException When ex.Response IsNot Nothing
                response = CType(ex.Response, HttpWebResponse)
            End Try
            Using response
                If response.Headers("Set-Cookie") IsNot Nothing Then Cookies.SetCookies(target, response.Headers("Set-Cookie"))
                Dim location As String = response.Headers("Location")
                If CInt(response.StatusCode) \ 100 = 3 AndAlso location IsNot Nothing Then
                    target = New Uri(target, location)
                    postBody = Nothing
                    Continue For
                End If
                Dim charset As String = If(String.IsNullOrEmpty(response.CharacterSet), "utf-8", response.CharacterSet)
                Using reader As New IO.StreamReader(response.GetResponseStream(), Text.Encoding.GetEncoding(charset))
                    Return New Document(Me, target.ToString(), reader.ReadToEnd(), response.ContentType)
                End Using
            End Using
        Next
        Throw New WebException("Too many redirects: " & url)
    End Function

    Private Shared Function MapAddress(ByVal target As Uri) As Uri
        Dim site As String = Environment.GetEnvironmentVariable("SITE_STUB_ADDRESS")
        If String.IsNullOrEmpty(site) Then Return target
        Return New Uri(site.TrimEnd("/"c) & "/" & target.Host & target.PathAndQuery)
    End Function

    ' What follows is the rest of the engine's interface, which Mono's WebBrowser does not use here.
    Public ReadOnly Property Initialized() As Boolean = True
    Public ReadOnly Property Window() As IWindow
    Public Property Offline() As Boolean
    Public Sub FocusIn(ByVal focus As FocusOption)
    End Sub
    Public Sub FocusOut()
    End Sub
    Public Sub Activate()
    End Sub
    Public Sub Deactivate()
    End Sub
    Public Sub Resize(ByVal width As Integer, ByVal height As Integer)
    End Sub
    Public Sub Render(ByVal content() As Byte)
    End Sub
    Public Sub Render(ByVal html As String)
    End Sub
    Public Sub Render(ByVal html As String, ByVal uri As String, ByVal contentType As String)
    End Sub
    Public Sub ExecuteScript(ByVal script As String)
    End Sub
    Public ReadOnly Property CanGoBack() As Boolean Implements INavigation.CanGoBack
    Public ReadOnly Property CanGoForward() As Boolean Implements INavigation.CanGoForward
    Public ReadOnly Property HistoryCount() As Integer Implements INavigation.HistoryCount
    Public Function Back() As Boolean Implements INavigation.Back
        Return False
    End Function
    Public Function Forward() As Boolean Implements INavigation.Forward
        Return False
    End Function
    Public Sub Home() Implements INavigation.Home
    End Sub
    Public Sub Reload() Implements INavigation.Reload
        If Current IsNot Nothing Then Go(Current.Url)
    End Sub
    ''' <summary>
    ''' Mono's WebBrowser.Refresh() marks its document as not ready and asks for ReloadOption.None
    ''' (reload if expired) each time the control is enabled again, as when a message box closes.
    ''' Pages here never expire: a loaded page stays, and is marked ready again. The other options
    ''' reload it.
    ''' </summary>
    Public Sub Reload(ByVal options As ReloadOption) Implements INavigation.Reload
        If options <> ReloadOption.None Then
            Reload()
        ElseIf Current IsNot Nothing AndAlso Loaded = Ticket Then
            GetType(Windows.Forms.WebBrowserBase).GetField("documentReady", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Host, True)
        End If
    End Sub
    Public Sub [Stop]() Implements INavigation.Stop
        Threading.Interlocked.Increment(Ticket)
    End Sub
    Public Sub Go(ByVal offset As Integer) Implements INavigation.Go
    End Sub
    Public Sub Go(ByVal offset As Integer, ByVal relative As Boolean) Implements INavigation.Go
    End Sub

    Public Event KeyDown As NodeEventHandler
    Public Event KeyPress As NodeEventHandler
    Public Event KeyUp As NodeEventHandler
    Public Event MouseClick As NodeEventHandler
    Public Event MouseDoubleClick As NodeEventHandler
    Public Event MouseDown As NodeEventHandler
    Public Event MouseEnter As NodeEventHandler
    Public Event MouseLeave As NodeEventHandler
    Public Event MouseMove As NodeEventHandler
    Public Event MouseUp As NodeEventHandler
    Public Event Focus As EventHandler
    Public Event Alert As AlertEventHandler
    Public Event LoadStarted As LoadStartedEventHandler
    Public Event LoadCommited As LoadCommitedEventHandler
    Public Event ProgressChanged As ProgressChangedEventHandler
    Public Event LoadFinished As LoadFinishedEventHandler
    Public Event StatusChanged As StatusChangedEventHandler
    Public Event SecurityChanged As SecurityChangedEventHandler
    Public Event ContextMenuShown As ContextMenuEventHandler
    Public Event NavigationRequested As NavigationRequestedEventHandler
End Class
