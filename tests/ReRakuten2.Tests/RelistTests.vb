Imports ReRakuten2
Imports SiteStub

''' <summary>
''' Runs whole relist and copy jobs against the SiteStub site that TestSite starts on each test's
''' own item lines. It then checks each row's status and sale-type columns and the listings the site
''' received.
''' </summary>
Public Class RelistTests
    ''' <summary>
    ''' Logs in with pass1234, the password DataFile writes for the account. It waits for the
    ''' ExhibitListFin page to show the list marker, then imports its items as rows in data order.
    ''' </summary>
    Private Shared Function Import(ByVal ui As Ui) As MainForm
        Dim form As MainForm = WebTests.OpenEndedList(ui, "pass1234")
        WebTests.WaitForPage(ui, form, "ExhibitListFin", WebTests.ListMarker)
        form.btnImportItem.PerformClick()
        Return form
    End Function

    ''' <summary>Starts the run of the checked rows and waits for its completion message.</summary>
    Private Shared Sub Run(ByVal ui As Ui, ByVal form As MainForm, Optional ByVal during As Action = Nothing)
        ' Only messages after this count are searched, so the second run in a test cannot stop
        ' early on the first run's completion notice.
        Dim before As Integer = ui.Messages.Count
        form.btnStartResubmit.PerformClick()
        ' during runs right after the click, while the job is still going, so it can try actions
        ' the running job must refuse.
        If during IsNot Nothing Then during()
        ' Pump throws TimeoutException if the completion notice has not appeared within 60
        ' seconds.
        ui.Pump(Function() ui.Messages.Skip(before).Contains("一括再出品が完了しました。"), 60000)
    End Sub

    Private Shared Function BrowserMode(ByVal form As MainForm) As WebBrowserControler
        ' Reads the form's private WebBrowerCtrl field by reflection to see the download-control
        ' flags it sets on the browser.
        Return CType(GetType(MainForm).GetField("WebBrowerCtrl", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), WebBrowserControler)
    End Function

    <Fact> Public Sub RelistOfEachSaleTypeCarriesTheChosenValuesAndARerunFindsNoForm()
        Using web As New TestSite(TestSite.DataFile(
                "3001|catalog|yes|カタログ品|2026/12/01 10:00|1|1|5000|5000|1|1|",
                "3002|normal|yes|通常品|2026/12/02 11:00|3|2|1000|5000|0|1|",
                "3003|fixed|yes|固定品|2026/12/03 12:00|20|10|800|800|1|0|"))
            Ui.Run(Sub(ui)
                       Using form As MainForm = Import(ui)
                           ' Column 6 holds buy-now and column 5 start price. The catalog row gets
                           ' buy-now 4500, which the site receives as both its start and buy-now
                           ' price. The normal row gets 1200 and 6000, and the fixed row keeps its
                           ' data's 800.
                           form.ListView1.Items(0).SubItems(6).Text = "4500"
                           form.ListView1.Items(1).SubItems(5).Text = "1200"
                           form.ListView1.Items(1).SubItems(6).Text = "6000"
                           ' End day index 5, hour index 14 and resubmit index 2 reach every
                           ' listing as the first ten characters of the chosen day, hour 14 and
                           ' Times 2.
                           form.EndDay.SelectedIndex = 5
                           form.EndHour.SelectedIndex = 14
                           form.ResubmitCount.SelectedIndex = 2
                           form.checkAll.PerformClick()
                           Dim modes As New HashSet(Of DLCTL)
                           ' Records the flags in force at each page load, so the set shows the
                           ' restricted mode used during the run apart from the image-loading mode
                           ' restored after it.
                           AddHandler form.WebBrowser.DocumentCompleted, Sub() modes.Add(BrowserMode(form).DlControl)
                           Run(ui, form)
                           Assert.Equal({"再出品完了", "再出品完了", "再出品完了"}, Column(form, 8))
                           Assert.Equal({"カタログ出品", "通常出品", "固定価格出品"}, Column(form, 7))
                           Dim listings As List(Of Listing) = web.Site.Listings
                           Assert.Equal({"3001", "3002", "3003"}, listings.Select(Function(l) l.Item.Id))
                           Assert.All(listings, Sub(l)
                                                    Assert.Equal(CStr(form.EndDay.SelectedItem).Substring(0, 10), l.EndDate)
                                                    Assert.Equal(14, l.EndHour)
                                                    Assert.Equal(2, l.Times)
                                                    ' A relist neither copies the item nor deletes the
                                                    ' old one.
                                                    Assert.False(l.Copy OrElse l.DeleteOld)
                                                End Sub)
                           Assert.Equal({4500, 1200, 800}, listings.Select(Function(l) l.StartPrice))
                           Assert.Equal({4500, 6000, 800}, listings.Select(Function(l) l.BuyNow))
                           ' Every item on the site ends up marked as listed.
                           Assert.True(web.Site.Items.All(Function(i) i.Listed))
                           Assert.Contains(DLCTL.DLCTL_NO_JAVA Or DLCTL.DLCTL_NO_RUNACTIVEXCTLS Or DLCTL.DLCTL_NO_DLACTIVEXCTLS Or DLCTL.DLCTL_NO_FRAMEDOWNLOAD Or DLCTL.DLCTL_SILENT, modes)
                           Assert.Equal(DLCTL.DLCTL_DLIMAGES Or DLCTL.DLCTL_SILENT, BrowserMode(form).DlControl)
                           ' Relisted items answer without the form: each row stops at its end date.
                           Run(ui, form)
                           Assert.Equal({"日時指定エラー", "日時指定エラー", "日時指定エラー"}, Column(form, 8))
                           Assert.Equal(3, listings.Count)
                       End Using
                   End Sub)
        End Using
    End Sub

    <Fact> Public Sub CopyOfEachSaleTypeCarriesQuantitiesPricesStockTaxAndDeletesTheOldItem()
        Using web As New TestSite(TestSite.DataFile(
                "4001|catalog|no|カタログ複製|2026/12/01 10:00|5|2|3000|3000|1|1|",
                "4002|normal|no|通常複製|2026/12/02 11:00|3|2|1000|5000|1|1|携帯の説明",
                "4003|fixed|no|固定複製|2026/12/03 12:00|10|5|300|300|1|1|"))
            Ui.Run(Sub(ui)
                       Using form As MainForm = Import(ui)
                           ' Each row holds, in columns 3 to 6, quantity, max bid, start price and
                           ' buy-now. Where start stays 変更なし, as for the catalog and fixed rows,
                           ' the site receives the buy-now as the start price too.
                           Dim values As String()() = {New String() {"4", "2", "変更なし", "2800"}, New String() {"3", "1", "900", "4000"}, New String() {"8", "4", "変更なし", "350"}}
                           For row As Integer = 0 To 2
                               For c As Integer = 0 To 3
                                   form.ListView1.Items(row).SubItems(3 + c).Text = values(row)(c)
                               Next
                           Next
                           form.StockConfirm.SelectedIndex = 2
                           form.TaxCode.SelectedIndex = 2
                           form.deleteOldItemFlg.Checked = True
                           form.checkAll.PerformClick()
                           Run(ui, form)
                           Assert.Equal({"コピー完了", "コピー完了", "コピー完了"}, Column(form, 8))
                           Assert.Equal({"カタログ出品", "通常出品", "固定価格出品"}, Column(form, 7))
                           Dim listings As List(Of Listing) = web.Site.Listings
                           Assert.Equal({"catalog", "normal", "fixed"}, listings.Select(Function(l) l.SaleType))
                           Assert.Equal({4, 3, 8}, listings.Select(Function(l) l.Quantity))
                           Assert.Equal({2, 1, 4}, listings.Select(Function(l) l.MaxBid))
                           Assert.Equal({2800, 900, 350}, listings.Select(Function(l) l.StartPrice))
                           Assert.Equal({2800, 4000, 350}, listings.Select(Function(l) l.BuyNow))
                           Assert.Equal({"0", "1", "0"}, listings.Select(Function(l) l.StockConfirm))
                           Assert.Equal({"0", "0", "0"}, listings.Select(Function(l) l.TaxCode))
                           ' The normal item has a mobile description in its data line, and its
                           ' copy posts UsePCCaption 0.
                           Assert.Equal("0", listings(1).UsePCCaption)
                           ' With deleteOldItemFlg checked, every listing is a copy that deletes
                           ' the old item, and no site item ends up marked as listed.
                           Assert.True(listings.All(Function(l) l.Copy AndAlso l.DeleteOld))
                           Assert.True(web.Site.Items.All(Function(i) Not i.Listed))
                       End Using
                   End Sub)
        End Using
    End Sub

    <Fact> Public Sub RejectedAndFormlessRowsAreMarkedTheWaitCountsDownAndChecksAreLocked()
        Using web As New TestSite(TestSite.DataFile(
                "5001|normal|no|入力エラー品|2026/12/01 10:00|3|2|1000|5000|0|1|",
                "5002|fixed|done|出品済み品|2026/12/02 11:00|3|2|300|300|0|1|",
                "5003|fixed|yes|他所で再出品|2026/12/03 12:00|3|2|300|300|0|1|"))
            Ui.Run(Sub(ui)
                       Using form As MainForm = Import(ui)
                           ' Max bid 5 over the first row's quantity 3 makes that row fail as
                           ' 入力エラー.
                           form.ListView1.Items(0).SubItems(4).Text = "5"
                           form.checkAll.PerformClick()
                           ' With interval 2, Watch samples the second row's status on each Ui
                           ' tick, so a countdown text shown only briefly is still caught.
                           form.Interval.Text = "2"
                           Dim seen As New HashSet(Of String)
                           ui.Watch = Sub() seen.Add(form.ListView1.Items(1).SubItems(8).Text)
                           ' The third item is relisted elsewhere while its confirmation page shows, so the
                           ' site refuses the final post. This handler goes before the program's own, which
                           ' posts at once.
                           Dim browser As WebBrowser = form.WebBrowser
                           ' Clearing and reassigning the WithEvents field unhooks the form's own
                           ' handlers and hooks them again, so they run after the one added here.
                           form.WebBrowser = Nothing
                           AddHandler browser.DocumentCompleted, Sub() If browser.Document.Body.InnerText.Contains("以下の内容で出品します。") Then web.Site.Items(2).Done = True
                           form.WebBrowser = browser
                           ' Mono's ListView applies a change made in code even when ItemCheck sets NewValue
                           ' back, so the test takes its own change back after the refusal.
                           Run(ui, form, Sub()
                                             form.ListView1.Items(2).Checked = False
                                             Assert.Contains("再出品処理中はチェックボックスの操作ができません。", ui.Messages)
                                             form.ListView1.Items(2).Checked = True
                                         End Sub)
                           ' The first row fails on input and the second gets a form error. The
                           ' third shows the site's refusal text from the final post, and no
                           ' listing is made at all.
                           Assert.Equal({"入力エラー", "フォームエラー(CP)", "エラー(この商品はすでに再出品されています。)"}, Column(form, 8))
                           Assert.Contains("待ち時間（1秒）", seen)
                           Assert.Empty(web.Site.Listings)
                       End Using
                   End Sub)
        End Using
    End Sub
End Class
