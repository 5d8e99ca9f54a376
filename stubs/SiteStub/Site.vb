' Stand-in for the auction site, the program's portal and the licence server, which can't be had
' here. A small HTTP server on 127.0.0.1 (HttpListener) that serves, by host and path, the pages
' the program reads, written from its data file. The browser engine stand-in sends it a request
' for scheme://host/path?query as /host/path?query. Each request is printed on standard output,
' and so is each listing it creates.
'   SiteStub.exe PORT [DATA FILE]      (the data file defaults to site-data.txt beside it)

Public Class Item
    Public Id, SaleType, Title, Ended, StockConfirm, TaxCode, MobileCaption As String
    Public Relistable As Boolean
    Public Quantity, MaxBid, StartPrice, BuyNow As Integer
    ''' <summary>True once relisted or copied; False for Listed once the old item was deleted.</summary>
    Public Done As Boolean
    Public Listed As Boolean = True
End Class

Public Class Listing
    Public Item As Item
    Public Copy As Boolean
    Public SaleType, EndDate, StockConfirm, TaxCode, UsePCCaption As String
    Public EndHour, Times, Quantity, MaxBid, StartPrice, BuyNow As Integer
    Public DeleteOld As Boolean

    Public Overrides Function ToString() As String
        Return String.Format("LISTING item={0} {1} type={2} end={3} {4}時 times={5} quantity={6} maxBid={7} start={8} buyNow={9} stockConfirm={10} taxCode={11} usePCCaption={12} deleteOld={13}",
                             Item.Id, If(Copy, "copy", "relist"), SaleType, EndDate, EndHour, Times, Quantity, MaxBid, StartPrice, BuyNow, StockConfirm, TaxCode, UsePCCaption, DeleteOld)
    End Function
End Class

Partial Public Class Site
    Public ReadOnly Items As New List(Of Item)
    Public ReadOnly Listings As New List(Of Listing)
    Public UserId, Password As String
    Private ReadOnly News As New List(Of String)
    Private ReadOnly Sessions As New HashSet(Of String)
    Private ReadOnly Drafts As New Dictionary(Of String, Listing)
    Private ReadOnly Listener As New HttpListener()

    Public Shared Sub Main(ByVal args() As String)
        Dim dataFile As String = If(args.Length > 1, args(1), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "site-data.txt"))
        Dim site As New Site(dataFile)
        site.Start(Integer.Parse(args(0)))
        Console.WriteLine("Site stand-in on http://127.0.0.1:" & args(0) & "/ with " & dataFile)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Sub New(ByVal dataFile As String)
        For Each line As String In IO.File.ReadAllLines(dataFile, Encoding.UTF8)
            Dim f() As String = line.Split("|"c)
            Select Case f(0)
                Case "news"
                    News.Add(f(1))
                Case "user"
                    UserId = f(1)
                    Password = f(2)
                Case "item"
                    Items.Add(New Item With {.Id = f(1), .SaleType = f(2), .Relistable = f(3) = "yes", .Done = f(3) = "done", .Title = f(4), .Ended = f(5),
                              .Quantity = CInt(f(6)), .MaxBid = CInt(f(7)), .StartPrice = CInt(f(8)), .BuyNow = CInt(f(9)),
                              .StockConfirm = f(10), .TaxCode = f(11), .MobileCaption = f(12)})
            End Select
        Next
    End Sub

    Public Sub Start(ByVal port As Integer)
        Listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        Listener.Start()
        Dim worker As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        worker.Start()
    End Sub

    Public Sub [Stop]()
        Listener.Close()
    End Sub

    Private Sub Serve()
        While Listener.IsListening
            Dim context As HttpListenerContext
            Try
                context = Listener.GetContext()
            Catch ex As Exception
                Return
            End Try
            Try
                SyncLock Items
                    Handle(context)
                End SyncLock
            Catch ex As Exception
                Console.WriteLine("ERROR " & ex.ToString())
                Answer(context, 500, "text/plain", ex.Message)
            End Try
        End While
    End Sub

    Private Shared Sub Answer(ByVal context As HttpListenerContext, ByVal status As Integer, ByVal contentType As String, ByVal body As String)
        Dim bytes() As Byte = Encoding.UTF8.GetBytes(body)
        context.Response.StatusCode = status
        context.Response.ContentType = contentType & "; charset=utf-8"
        context.Response.ContentLength64 = bytes.Length
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

    Private Shared Function Page(ByVal body As String) As String
        Return "<html><head><meta charset=""utf-8""></head><body>" & body & "</body></html>"
    End Function

    ' Escapes only the HTML marks: the page keeps its Japanese text as it is (Mono's HtmlEncode
    ' would turn it into character references).
    Private Shared Function Html(ByVal text As Object) As String
        Return CStr(text).Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
    End Function

    ''' <summary>The fields of a form post (the last of same-named fields counts).</summary>
    Private Shared Function ReadForm(ByVal request As HttpListenerRequest) As Dictionary(Of String, String)
        Dim fields As New Dictionary(Of String, String)
        If Not request.HasEntityBody Then Return fields
        Using reader As New IO.StreamReader(request.InputStream, Encoding.UTF8)
            For Each pair As String In reader.ReadToEnd().Split("&"c)
                If pair = "" Then Continue For
                Dim parts() As String = pair.Split(New Char() {"="c}, 2)
                fields(WebUtility.UrlDecode(parts(0))) = WebUtility.UrlDecode(If(parts.Length > 1, parts(1), ""))
            Next
        End Using
        Return fields
    End Function

    Private Sub Handle(ByVal context As HttpListenerContext)
        Dim request As HttpListenerRequest = context.Request
        Console.WriteLine(request.HttpMethod & " " & request.RawUrl)
        Dim segments() As String = request.Url.AbsolutePath.Split(New Char() {"/"c}, 3)
        Dim host As String = segments(1)
        Dim path As String = "/" & If(segments.Length > 2, segments(2), "")
        Dim form As Dictionary(Of String, String) = ReadForm(request)
        Select Case host
            Case "www.relist-tools.example"
                If path.StartsWith("/software/rerakuten/portal/") Then
                    Answer(context, 200, "text/html", Page("<h1>ReRakuten2</h1>" & String.Concat(News.Select(Function(n) "<p>" & Html(n) & "</p>"))))
                    Return
                End If
            Case "www.licensevendor.example"
                If path = "/license/check.php" Then
                    ' The licence server's stand-in holds no registered users: it always refuses.
                    Answer(context, 200, "text/plain", "<result><status>3</status></result>")
                    Return
                End If
            Case "my.auction.rakuten.co.jp"
                Auction(context, path, form)
                Return
        End Select
        Answer(context, 404, "text/html", Page("<p>Not found</p>"))
    End Sub

    Private Sub Auction(ByVal context As HttpListenerContext, ByVal path As String, ByVal form As Dictionary(Of String, String))
        Dim parts() As String = path.Split("/"c)
        If parts(1) = "cancel" Then
            Cancel(context, FindItem(parts(2)), form)
            Return
        End If
        Dim session As Cookie = context.Request.Cookies("stub_session")
        If session Is Nothing OrElse Not Sessions.Contains(session.Value) Then
            If path = "/login" AndAlso SignsIn(form) Then
                Dim token As String = Guid.NewGuid().ToString("N")
                Sessions.Add(token)
                context.Response.AppendHeader("Set-Cookie", "stub_session=" & token & "; Path=/")
                context.Response.AppendHeader("Location", form("return"))
                Answer(context, 302, "text/html", "")
            Else
                Dim back As String = If(path = "/login" AndAlso form.ContainsKey("return"), form("return"), context.Request.RawUrl.Substring(context.Request.RawUrl.IndexOf("/"c, 1)))
                Answer(context, 200, "text/html", Page("<p>このサービスをご利用になるにはログインしてください。</p>" &
                    "<form method=""post"" action=""/login""><input type=""hidden"" name=""return"" value=""" & Html(back) & """>" &
                    "ユーザーID <input type=""text"" name=""u""> パスワード <input type=""password"" name=""p""> <input type=""submit"" name=""submit"" value=""ログイン""></form>"))
            End If
            Return
        End If
        Select Case parts(1)
            Case "list"
                If path = "/list/seller/ExhibitListFin" Then
                    Answer(context, 200, "text/html", Page(EndedList()))
                    Return
                End If
            Case "relist", "copy"
                Dim item As Item = FindItem(parts(2))
                If item IsNot Nothing Then
                    Relist(context, item, parts(1) = "copy", parts.Length > 3 AndAlso parts(3) = "complete", form)
                    Return
                End If
        End Select
        Answer(context, 404, "text/html", Page("<p>Not found</p>"))
    End Sub

    ''' <summary>True when the form's fields u and p hold the seller's ID and password.</summary>
    Private Function SignsIn(ByVal form As Dictionary(Of String, String)) As Boolean
        Return form.ContainsKey("u") AndAlso form("u") = UserId AndAlso form.ContainsKey("p") AndAlso form("p") = Password
    End Function

    Private Function FindItem(ByVal id As String) As Item
        Return Items.FirstOrDefault(Function(i) i.Id = id)
    End Function

    ''' <summary>The seller's ended auctions, between the markers the program's import looks for.</summary>
    Private Function EndedList() As String
        Dim list As New StringBuilder("<h1>出品した商品（終了分）</h1><!--出品した商品（終了分）一覧の差込htm【一覧上部】--><TABLE>")
        For Each item As Item In Items.Where(Function(i) i.Listed)
            Dim action As String = If(item.Relistable, "https://my.auction.rakuten.co.jp/relist/" & item.Id, "http://my.auction.rakuten.co.jp/copy/" & item.Id)
            list.Append("<TR bgColor=#ffffff><TD><FONT size=-1><A href=""http://item.auction.rakuten.co.jp/" & item.Id & """>" & Html(item.Title) & " </A> </FONT></TD>")
            list.Append("<TD><DIV align=right><FONT size=-1>" & item.Ended & "</FONT></DIV></TD></TR>")
            list.Append("<TR><TD><A href=""" & action & """>" & If(item.Relistable, "再出品", "コピーして出品") & "</A> <A href=""https://my.auction.rakuten.co.jp/cancel/" & item.Id & """>出品取消</A></TD></TR>")
        Next
        Return list.Append("</TABLE><!--出品した商品（終了分）一覧の差込html【一覧下部】-->").ToString()
    End Function

    Private Sub Cancel(ByVal context As HttpListenerContext, ByVal item As Item, ByVal form As Dictionary(Of String, String))
        If item Is Nothing OrElse Not item.Listed Then
            Answer(context, 404, "text/html", Page("<p>Not found</p>"))
        ElseIf SignsIn(form) Then
            item.Listed = False
            Answer(context, 200, "text/html", Page("<p>出品を取り消しました。</p>"))
        Else
            Answer(context, 200, "text/html", Page("<p>以下の商品の出品を取消します。</p><p>" & Html(item.Title) & "</p>" &
                "<form method=""post"" action=""/cancel/" & item.Id & """>ユーザーID <input type=""text"" name=""u""> パスワード <input type=""password"" name=""p""> <input type=""submit"" name=""submit"" value=""取消""></form>"))
        End If
    End Sub
End Class
