Imports ReRakuten2

Public Class WebTests
    ''' <summary>
    ''' Text of an HTML comment on the ended-list page; tests wait for it in the body HTML so that
    ''' the list has loaded before they click import.
    ''' </summary>
    Public Const ListMarker As String = "<!--出品した商品（終了分）一覧の差込htm【一覧上部】-->"

    Public Shared Sub WaitForPage(ByVal ui As Ui, ByVal form As MainForm, ByVal urlPart As String, Optional ByVal text As String = "")
        ' AndAlso short-circuits, so Document.Body is only read once the browser is idle and
        ' Document exists. The optional text narrows the match to pages whose body HTML holds it.
        ui.Pump(Function() Not form.WebBrowser.IsBusy AndAlso form.WebBrowser.Document IsNot Nothing AndAlso
                    form.WebBrowser.Url.ToString().Contains(urlPart) AndAlso form.WebBrowser.Document.Body.InnerHtml.Contains(text))
    End Sub

    ''' <summary>Opens the main window, enters the seller's ID and password and opens the ended list.</summary>
    Public Shared Function OpenEndedList(ByVal ui As Ui, ByVal password As String) As MainForm
        ' The portal must finish loading before the credentials are typed and the ended-list
        ' button is clicked.
        Dim form As MainForm = OpenMainForm(ui)
        WaitForPage(ui, form, "/portal/")
        form.UserID.Text = "seller@example.jp"
        form.Password.Text = password
        form.btnOpenClosedList.PerformClick()
        ' Returns without waiting for the list page, so each caller waits for the URL or message
        ' it expects.
        Return form
    End Function

    <Fact> Public Sub PortalLoadsAtStartAndImportThereIsRefused()
        Ui.Run(Sub(ui)
                   Using form As MainForm = OpenMainForm(ui)
                       ' The portal is the start page; importing from it must show a message and
                       ' leave the list empty.
                       WaitForPage(ui, form, "http://www.relist-tools.example/software/rerakuten/portal/")
                       Assert.Contains("再出品ツールのポータルへようこそ。", form.WebBrowser.Document.Body.InnerText)
                       form.btnImportItem.PerformClick()
                       Assert.Equal("終了した商品一覧のページを表示してからクリックして下さい。", ui.LastMessage)
                       Assert.Equal(0, form.ListView1.Items.Count)
                   End Using
               End Sub)
    End Sub

    <Fact> Public Sub LoginOpensTheEndedListAndImportStopsAtTheTrialLimit()
        Ui.Run(Sub(ui)
                   ' The ended list has more items than the trial allows, so import stops at three
                   ' rows and reports the limit.
                   Using form As MainForm = OpenEndedList(ui, "pass1234")
                       WaitForPage(ui, form, "https://my.auction.rakuten.co.jp/list/seller/ExhibitListFin?ext=3", ListMarker)
                       form.btnImportItem.PerformClick()
                       Assert.Equal("お試し版のためリストに取り込める商品は3件に制限されています。", ui.LastMessage)
                       Assert.Equal({"カタログ商品 デジタルカメラ", "通常出品 腕時計", "固定価格 ノートセット"}, Column(form, 0))
                       ' Column 1 holds a date with a weekday in parentheses; only the parts
                       ' around the weekday are checked.
                       Assert.StartsWith("2026年12月02日 (", Column(form, 1)(1))
                       Assert.EndsWith(") 21時30分", Column(form, 1)(1))
                       ' The third row's URL uses the copy path over http, and column 7 marks that
                       ' row as a copy relist.
                       Assert.Equal({"https://my.auction.rakuten.co.jp/relist/1001", "https://my.auction.rakuten.co.jp/relist/1002", "http://my.auction.rakuten.co.jp/copy/1003"}, Column(form, 2))
                       Assert.Equal({"", "", "コピー再出品"}, Column(form, 7))
                       Assert.Equal({"変更なし", "変更なし", "変更なし"}, Column(form, 5))
                   End Using
               End Sub)
    End Sub

    <Fact> Public Sub SecondImportSkipsDuplicatesEmptyingAllowsThemAgainAndForcedCopyMarksCopies()
        ' The site is built from a two-item data file, so the expected rows are known exactly.
        Using site As New TestSite(TestSite.DataFile("2001|normal|yes|時計|2026/12/01 10:00|1|1|100|200|0|1|", "2002|fixed|no|財布|2026/12/02 11:00|1|1|100|100|1|1|"))
            Ui.Run(Sub(ui)
                       Using form As MainForm = OpenEndedList(ui, "pass1234")
                           WaitForPage(ui, form, "ExhibitListFin", ListMarker)
                           form.btnImportItem.PerformClick()
                           ' The second click finds only items already listed, so the rows stay
                           ' the same and no message is shown.
                           form.btnImportItem.PerformClick()
                           Assert.Equal({"時計", "財布"}, Column(form, 0))
                           Assert.Empty(ui.Messages)
                           ' After the list is emptied, the same items import again, and the
                           ' forced-copy box marks every row as a copy relist.
                           form.btnResetList.PerformClick()
                           form.forceCopyFlg.Checked = True
                           form.btnImportItem.PerformClick()
                           Assert.Equal({"コピー再出品", "コピー再出品"}, Column(form, 7))
                       End Using
                   End Sub)
        End Using
    End Sub

    <Fact> Public Sub FiveLoginsInOneRunEndTheProgram()
        Ui.Run(Sub(ui)
                   ' The wrong password makes the login repeat until the program shows a message
                   ' and closes. No Using block is needed, because the program ends the form
                   ' itself.
                   Dim form As MainForm = OpenEndedList(ui, "wrong-password")
                   ui.Pump(Function() ui.Messages.Count > 0)
                   Assert.StartsWith("楽天オークションへのログインが5回以上繰り返されています。", ui.LastMessage)
                   ui.Pump(Function() form.IsDisposed OrElse Not form.Visible)
               End Sub)
    End Sub

    <Fact> Public Sub ImportFailsOnAPageWithoutTheListAndTheCancelPageGetsTheLogin()
        Ui.Run(Sub(ui)
                   Using form As MainForm = OpenMainForm(ui)
                       WaitForPage(ui, form, "/portal/")
                       form.btnOpenClosedList.PerformClick()
                       ' Without a login, the ended-list URL shows a login prompt instead of the
                       ' list, so import reports a failure.
                       WaitForPage(ui, form, "ExhibitListFin", "このサービスをご利用になるにはログインしてください。")
                       form.btnImportItem.PerformClick()
                       Assert.StartsWith("商品の取り込みに失敗しました。", ui.LastMessage)
                       form.UserID.Text = "seller@example.jp"
                       form.Password.Text = "pass1234"
                       form.WebBrowser.Navigate("https://my.auction.rakuten.co.jp/cancel/1001")
                       WaitForPage(ui, form, "/cancel/1001", "以下の商品の出品を取消します。")
                       ' A short extra wait follows the load, so the login fields are read after
                       ' the form's values are filled in.
                       ui.Pump(milliseconds:=200)
                       ' The cancel page gets the typed ID and password in its fields named u and
                       ' p.
                       Assert.Equal("seller@example.jp", form.WebBrowser.Document.All.GetElementsByName("u")(0).GetAttribute("value"))
                       Assert.Equal("pass1234", form.WebBrowser.Document.All.GetElementsByName("p")(0).GetAttribute("value"))
                   End Using
               End Sub)
    End Sub
End Class
