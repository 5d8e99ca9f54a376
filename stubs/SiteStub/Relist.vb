' Part of the site stand-in (see Site.vb): the relist and copy pages, their confirmation and the
' final post that creates the new listing.

Partial Public Class Site

    Private Sub Relist(ByVal context As HttpListenerContext, ByVal item As Item, ByVal copy As Boolean, ByVal complete As Boolean, ByVal form As Dictionary(Of String, String))
        Dim address As String = If(copy, "/copy/", "/relist/") & item.Id
        If complete Then
            Dim draft As Listing = Nothing
            If Not form.ContainsKey("draft") OrElse Not Drafts.TryGetValue(form("draft"), draft) Then
                Answer(context, 200, "text/html", ErrorPage("出品内容が見つかりません。"))
            ElseIf item.Done Then
                Answer(context, 200, "text/html", ErrorPage("この商品はすでに再出品されています。"))
            Else
                draft.DeleteOld = form.ContainsKey("deleteOldItem") AndAlso form("deleteOldItem") = "on"
                item.Done = True
                If draft.DeleteOld Then item.Listed = False
                Listings.Add(draft)
                Console.WriteLine(draft.ToString())
                Answer(context, 200, "text/html", Page("<p>出品が完了しました。</p><p>" & Html(item.Title) & "</p>"))
            End If
            Return
        End If
        If item.Done OrElse Not item.Listed OrElse Not (copy OrElse item.Relistable) Then
            Answer(context, 200, "text/html", Page("<p>この商品は再出品できません。</p><p>" & Html(item.Title) & "</p>"))
            Return
        End If
        If Not form.ContainsKey("confirm.x") Then
            Answer(context, 200, "text/html", Page(If(copy, CopyForm(item), RelistForm(item))))
            Return
        End If
        Dim problem As String = Nothing
        Dim listing As Listing = ReadListing(item, copy, form, problem)
        If problem IsNot Nothing Then
            Answer(context, 200, "text/html", ErrorPage(problem))
            Return
        End If
        Dim token As String = Guid.NewGuid().ToString("N")
        Drafts(token) = listing
        Answer(context, 200, "text/html", Page("<p>以下の内容で出品します。</p><p>" & Html(item.Title) & "</p><p>" &
            Html(String.Format("終了日時 {0} {1}時 / 再出品 {2}回 / 個数 {3} / 最大入札個数 {4} / 開始価格 {5} / 即落価格 {6}", listing.EndDate, listing.EndHour, listing.Times, listing.Quantity, listing.MaxBid, listing.StartPrice, listing.BuyNow)) & "</p>" &
            "<form method=""post"" action=""" & address & """><input type=""submit"" value=""修正する""></form>" &
            "<form method=""post"" action=""" & address & "/complete""><input type=""hidden"" name=""draft"" value=""" & token & """>" &
            "<input type=""hidden"" id=""deleteOldItem_1"" name=""deleteOldItem"" value=""""><input type=""submit"" name=""submit"" value=""出品する""></form>"))
    End Sub

    Private Shared Function ErrorPage(ByVal message As String) As String
        Return Page("<DIV class=errorFrame><SPAN>エラー</SPAN><SPAN>" & Html(message) & "</SPAN></DIV>")
    End Function

    ''' <summary>
    ''' The new listing from the posted form, or the problem with it. The sale mode decides which
    ''' fields count: catalog and fixed price use the ...FP fields, a normal auction the others.
    ''' Fields that are not posted keep the item's stored values.
    ''' </summary>
    Private Function ReadListing(ByVal item As Item, ByVal copy As Boolean, ByVal form As Dictionary(Of String, String), ByRef problem As String) As Listing
        Dim mode As String = item.SaleType
        If copy Then mode = If(form.ContainsKey("sellType") AndAlso form("sellType") = "5", "catalog", If(form.ContainsKey("sellType") AndAlso form("sellType") = "1", "normal", "fixed"))
        Dim fp As String = If(mode = "normal", "", "FP")
        Dim posted As Func(Of String, String, String) = Function(name, stored) If(form.ContainsKey(name), form(name), stored)
        Dim number As Func(Of String, Integer, Integer) =
            Function(name, stored)
                Dim parsed As Integer
                If Integer.TryParse(posted(name, stored.ToString()), Globalization.NumberStyles.None, Nothing, parsed) Then Return parsed
                Return -1
            End Function
        Dim listing As New Listing With {.Item = item, .Copy = copy, .SaleType = mode,
            .EndDate = posted("eDate" & fp, ""), .EndHour = number(If(fp = "", "eTimestampHH", "eTimestampHH_FP"), -1), .Times = number("exhibitionTimes" & fp, -1),
            .Quantity = number("handlingNum" & fp, item.Quantity), .MaxBid = number("maxBidNum" & fp, item.MaxBid),
            .StockConfirm = If(fp = "", item.StockConfirm, posted("stockConfirmFlagFP", item.StockConfirm)),
            .TaxCode = posted("taxCode" & fp, item.TaxCode), .UsePCCaption = If(Not copy, "-", If(form.ContainsKey("isUsePCCaption"), "1", "0"))}
        If fp = "" Then
            listing.StartPrice = number("minPrice", item.StartPrice)
            listing.BuyNow = number("maxPrice", item.BuyNow)
        Else
            listing.StartPrice = number("priceFP", item.BuyNow)
            listing.BuyNow = listing.StartPrice
        End If
        Dim endDate As DateTime
        If Not DateTime.TryParseExact(listing.EndDate, "yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, endDate) OrElse endDate <= DateTime.Today OrElse endDate > DateTime.Today.AddDays(14) Then
            problem = "終了日は明日から14日後までの日付を指定してください。"
        ElseIf listing.EndHour < 0 OrElse listing.EndHour > 23 Then
            problem = "終了時刻の指定が正しくありません。"
        ElseIf listing.Times < 0 OrElse listing.Times > 6 Then
            problem = "自動再出品回数の指定が正しくありません。"
        ElseIf listing.Quantity < 1 OrElse listing.Quantity > 10000 OrElse listing.MaxBid < 1 OrElse listing.MaxBid > 10000 Then
            problem = "個数は1～10000の範囲で指定してください。"
        ElseIf listing.MaxBid > listing.Quantity Then
            problem = "最大入札個数は出品個数以下にしてください。"
        ElseIf listing.StartPrice < 1 OrElse listing.BuyNow < 1 Then
            problem = "価格は1円以上の整数で指定してください。"
        ElseIf listing.StartPrice > listing.BuyNow Then
            problem = "開始価格は即落価格以下にしてください。"
        End If
        Return listing
    End Function

    Private Shared Function Options(ByVal name As String, ByVal last As Integer, ByVal chosen As Integer, Optional ByVal disabled As Boolean = False) As String
        Dim list As New StringBuilder("<select name=""" & name & """" & If(disabled, " disabled", "") & ">")
        For i As Integer = 0 To last
            list.Append("<option value=""" & i & """" & If(i = chosen, " selected", "") & ">" & i & "</option>")
        Next
        Return list.Append("</select>").ToString()
    End Function

    Private Shared Function Field(ByVal name As String, ByVal value As Object, Optional ByVal disabled As Boolean = False) As String
        Return "<input type=""text"" name=""" & name & """ value=""" & Html(value) & """" & If(disabled, " disabled", "") & ">"
    End Function

    Private Shared Function Radios(ByVal name As String, ByVal chosen As String, ParamArray values() As String) As String
        Return String.Concat(values.Select(Function(v) "<input type=""radio"" name=""" & name & """ value=""" & v & """" & If(v = chosen, " checked", "") & ">"))
    End Function

    Private Shared Function EndFields(ByVal item As Item, ByVal fp As String) As String
        Return "終了日 " & Field("eDate" & fp, "") & " 終了時刻 " & Options(If(fp = "", "eTimestampHH", "eTimestampHH_FP"), 23, CInt(item.Ended.Substring(11, 2))) &
            " 自動再出品 " & Options("exhibitionTimes" & fp, 6, 0)
    End Function

    Private Const ConfirmButton As String = "<input type=""image"" name=""confirm"" src=""/img/confirm.gif"" alt=""確認する"">"

    Private Shared Function RelistForm(ByVal item As Item) As String
        Dim marker As String = If(item.SaleType = "catalog", "【カタログ出品】", If(item.SaleType = "normal", "【通常出品】", "固定価格出品"))
        Dim fields As String
        If item.SaleType = "normal" Then
            fields = EndFields(item, "") & " 開始価格 " & Field("minPrice", item.StartPrice) & " 即落価格 " & Field("maxPrice", item.BuyNow)
        Else
            fields = EndFields(item, "FP") & " 価格 " & Field("priceFP", item.BuyNow)
        End If
        Return "<h1>再出品</h1><p>" & Html(item.Title) & " " & marker & "</p><form method=""post"" action=""/relist/" & item.Id & """>" & fields & ConfirmButton & "</form>"
    End Function

    ''' <summary>
    ''' The copy page. A catalog item has its own form; normal auction and fixed price share one
    ''' form holding both modes' fields, where the unused copy of a doubled field is disabled.
    ''' </summary>
    Private Shared Function CopyForm(ByVal item As Item) As String
        Dim stock As String = " 在庫確認 " & Radios("stockConfirmFlagFP", item.StockConfirm, "1", "0")
        Dim tail As String = " 最低落札価格 " & Field("bottomPrice", "") & ConfirmButton & "</form>"
        If item.SaleType = "catalog" Then
            Return "<h1>コピーして出品</h1><p>" & Html(item.Title) & "</p><form id=""itemCatalogActionForm"" method=""post"" action=""/copy/" & item.Id & """>" &
                "<input type=""hidden"" name=""sellType"" value=""5"">" & EndFields(item, "FP") &
                " 個数 " & Field("handlingNumFP", item.Quantity) & " 最大入札個数 " & Field("maxBidNumFP", item.MaxBid) & " 価格 " & Field("priceFP", item.BuyNow) &
                stock & " 税 " & Radios("taxCodeFP", item.TaxCode, "1", "0", "3") & tail
        End If
        Return "<h1>コピーして出品</h1><p>" & Html(item.Title) & "</p><form id=""itemActionForm"" method=""post"" action=""/copy/" & item.Id & """>" &
            Radios("sellType", If(item.SaleType = "normal", "1", "2"), "1", "2") &
            "<div>" & EndFields(item, "").Replace("<select name=""exhibitionTimes"">", Options("exhibitionTimes", 6, 0, True) & "<select name=""exhibitionTimes"">") &
            " 個数 " & Field("handlingNum", item.Quantity, True) & Field("handlingNum", item.Quantity) &
            " 最大入札個数 " & Field("maxBidNum", item.MaxBid, True) & Field("maxBidNum", item.MaxBid) &
            " 開始価格 " & Field("minPrice", item.StartPrice) & " 即落価格 " & Field("maxPrice", item.BuyNow) & " 税 " & Radios("taxCode", item.TaxCode, "1", "0", "3") & "</div>" &
            "<div>" & EndFields(item, "FP") &
            " 個数 " & Field("handlingNumFP", item.Quantity, True) & Field("handlingNumFP", item.Quantity) &
            " 最大入札個数 " & Field("maxBidNumFP", item.MaxBid, True) & Field("maxBidNumFP", item.MaxBid) &
            " 価格 " & Field("priceFP", item.BuyNow) & stock & " 税 " & Radios("taxCodeFP", item.TaxCode, "1", "0", "3") & "</div>" &
            "携帯向け説明 <textarea name=""mobileCaption"">" & Html(item.MobileCaption) & "</textarea> <input type=""checkbox"" name=""isUsePCCaption"" value=""1"" checked> PC用の説明を使う" & tail
    End Function
End Class
