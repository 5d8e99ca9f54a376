' Automates bulk relisting of ended auction items through an embedded browser: ended items are
' scraped from the closed-list page into ListView1, edited there, and a run then processes the
' checked rows one at a time. BrowserStatus and CurrentItem drive the run. A start handler or
' NextItemSubmit picks a state and navigates, and WebBrowser_DocumentCompleted fills and submits
' whatever page that state expects, advancing the state, until the result page calls
' NextItemSubmit again. Copy listings detour through SubmitTimer before posting. Login pages are
' filled from the stored credentials, with a cap on repeats, and an unlicensed copy caps how many
' rows can be imported.
Imports System.Runtime.InteropServices
Public Class MainForm
    ''' <summary>
    ''' Created lazily by the first DocumentCompleted event; until then ChangeBrowserMode does
    ''' nothing.
    ''' </summary>
    Private WebBrowerCtrl As WebBrowserControler = Nothing
    ''' <summary>
    ''' Run state read by WebBrowser_DocumentCompleted to decide what the loaded page is: empty when
    ''' idle, Resubmit(0) or Copysubmit(0) for an item's edit form, Resubmit(1) for its confirmation
    ''' page, and NextItem for its result page. Any non-empty value also makes ListView1_ItemCheck
    ''' refuse check-box changes.
    ''' </summary>
    Private BrowserStatus As String = ""
    ''' <summary>
    ''' Index into ListView1.CheckedItems, not ListView1.Items, of the row being processed; set to 0
    ''' when a run starts and advanced only by NextItemSubmit.
    ''' </summary>
    Private CurrentItem As Integer = 0
    ''' <summary>
    ''' Handed to the LicenseForm constructor together with the product name and version.
    ''' </summary>
    Private ProductID As Integer = 3
    Private License As LicenseForm
    ''' <summary>
    ''' Row cap for import while the licence is not valid: with 3, the attempt to add a fourth row
    ''' stops the import.
    ''' </summary>
    Private LimitCount As Integer = 3
    ''' <summary>
    ''' Counts automatic login submissions for the whole session; nothing here resets it, so the
    ''' fifth automatic login ends the application.
    ''' </summary>
    Private LoginCount As Integer = 0
    ''' <summary>
    ''' Keys are item URLs already imported (still with &amp;amp; escaped), used to skip duplicate
    ''' rows across imports; btnResetList clears it together with the list.
    ''' </summary>
    Private SellingList As New Hashtable

    ''' <summary>
    ''' While the SettingUpdated flag is set, Upgrade carries values over from the previous
    ''' version's settings; clearing the flag and saving keeps that from repeating on later starts.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If My.Settings.SettingUpdated = True Then
            My.Settings.Upgrade()
            My.Settings.SettingUpdated = False
            My.Settings.Save()
        End If
        InitController()
    End Sub

    Private Sub InitController()
        ' Decrypts the password box in place; MainForm_FormClosing encrypts it again, so both
        ' calls must use the same key, and an empty box is left alone in both.
        If Password.Text <> "" Then Password.Text = StringControl.DecryptString(Password.Text, "ENCRYPTION_KEY_PLACEHOLDER")
        ' Offers fourteen end days, tomorrow through fourteen days ahead, each formatted so its
        ' first 10 characters are the yyyy/MM/dd date that the edit-form branches cut out with
        ' Substring(0, 10).
        For i As Integer = 0 To 13
            EndDay.Items.Add(DateAdd(DateInterval.Day, i + 1, DateTime.Now).ToString("yyyy/MM/dd (ddd) "))
        Next
        ' Index 3 preselects four days from now, since item 0 is tomorrow.
        EndDay.SelectedIndex = 3
        ' Preselects the current hour. The index, not the text, is later copied into the page's
        ' hour select, so both lists have to be in the same order.
        EndHour.SelectedIndex = Now().Hour
        ResubmitCount.SelectedIndex = 6
        StockConfirm.SelectedIndex = 0
        TaxCode.SelectedIndex = 0
        ' Loading this page fires the first DocumentCompleted, which is where WebBrowerCtrl gets
        ' created.
        WebBrowser.Navigate("http://www.relist-tools.example/software/rerakuten/portal/")
        'ユーザー登録フォーム
        License = New LicenseForm(ProductID, Me.ProductName, Me.ProductVersion, "http://www.relist-tools.example/software/rerakuten/")
        License.Owner = Me
        ' Without a valid licence the title is marked as the trial edition, and
        ' btnImportItem_Click enforces LimitCount.
        If Not License.isValid Then Me.Text += "【お試し版】"
    End Sub

    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Reverses the decryption done in InitController, so from here on the box holds the
        ' encrypted form; an empty box is skipped.
        If Password.Text <> "" Then Password.Text = StringControl.EncryptString(Password.Text, "ENCRYPTION_KEY_PLACEHOLDER")
    End Sub

    ''' <summary>
    ''' Scrapes the ended-item rows out of the page currently shown and appends one ListView1 row
    ''' per new item URL. Columns are: 0 name, 1 end time, 2 item URL, 3 quantity, 4 max bid
    ''' quantity, 5 start price, 6 buy-it-now price, 7 listing type, 8 run status. Columns 3 to 6
    ''' start as the 変更なし (no change) sentinel that the edit handlers and the submit branches test
    ''' for.
    ''' </summary>
    Private Sub btnImportItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles チェックしたオークションを再出品リストに取り込むToolStripMenuItem.Click, btnImportItem.Click
        '取り込み対象のページかどうかをURLをチェックして判別
        If WebBrowser.Url.ToString.Contains("ExhibitListFin") = False Then
            ' Reached when the URL lacks ExhibitListFin, meaning anything other than the
            ' closed-list page whose markers are parsed below.
            MessageBox.Show("終了した商品一覧のページを表示してからクリックして下さい。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        'ページの読み込み完了を待つ
        If WebBrowser.IsBusy Then
            ' Polls every 100 ms while pumping messages, so the page can finish loading on this
            ' same UI thread; Sleep alone would block the load it is waiting for.
            While WebBrowser.IsBusy = True
                Threading.Thread.Sleep(100)
                Application.DoEvents()
            End While
        End If
        '商品取り込み開始
        Try
            'HTMLを取得してからパース
            Dim html As String = WebBrowser.Document.Body.InnerHtml
            ' Cuts out the list region between the page's top and bottom list-insert comments;
            ' everything outside it is ignored.
            Dim ListHtml As String = StringControl.GetBetween(html, "<!--出品した商品（終了分）一覧の差込htm【一覧上部】-->", "<!--出品した商品（終了分）一覧の差込html【一覧下部】-->")
            ' Each pass handles one row. The loop ends only when no row marker is left, so the
            ' DeleteHead call below has to move ListHtml past this marker or the loop never
            ' finishes.
            While ListHtml.IndexOf("<TR bgColor=#ffffff>") <> -1
                'お試し版の場合有効件数をチェック
                If (Not License.isValid) And (ListView1.Items.Count >= LimitCount) Then
                    MessageBox.Show("お試し版のためリストに取り込める商品は" & LimitCount.ToString & "件に制限されています。", "お知らせ", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                '商品情報をパースしながら取得
                StringControl.DeleteHead(ListHtml, "<TR bgColor=#ffffff>")
                ' Name: the text inside the row's font tag, then inside its link, then past the
                ' link's closing >.
                Dim objName As String = StringControl.GetBetween2(ListHtml, "<FONT size=", " </FONT>")
                objName = StringControl.GetBetween2(objName, "<A href=", " </A>")
                StringControl.DeleteHead2(objName, ">")
                ' The end time comes from the right-aligned cell and is reformatted for display. A
                ' date the current culture cannot parse throws, which jumps to the catch and ends
                ' the import there.
                Dim dateStr As String = StringControl.GetBetween2(ListHtml, "<DIV align=right>", "</DIV>")
                dateStr = StringControl.GetBetween2(dateStr, "<FONT size=-1>", "</FONT>")
                dateStr = DateTime.Parse(dateStr).ToString("yyyy年MM月dd日 (ddd) HH時mm分")
                ' The item link is taken from the first inner <TR> after the current position;
                ' itemUrl and itemType both start as that same href.
                Dim data As String = StringControl.GetBetween2(ListHtml, "<TR>", "</TR>")
                Dim itemUrl As String = StringControl.GetBetween2(data, "<A href=""", """>")
                Dim itemType As String = StringControl.GetBetween2(data, "<A href=""", """>")
                ' With forced copy off, an https link is kept as a plain relist with an empty
                ' type; otherwise the row is marked as a copy relist. For example, with
                ' forceCopyFlg checked, an https href gives the type コピー再出品 and the same URL.
                If forceCopyFlg.Checked = False And itemType.StartsWith("https://") Then
                    itemUrl = itemType
                    itemType = ""
                Else
                    itemType = "コピー再出品"
                End If
                ' Duplicates are judged on the escaped URL, so the same item met on another import
                ' or page is skipped.
                If SellingList.ContainsKey(itemUrl) = False Then
                    SellingList.Add(itemUrl, 1)
                    ' Column 2 gets the URL with &amp; unescaped, because it is later passed
                    ' straight to WebBrowser.Navigate.
                    ListView1.Items.Add(New ListViewItem(New String() {
                                objName,
                                dateStr,
                                itemUrl.Replace("&amp;", "&"),
                                "変更なし",
                                "変更なし",
                                "変更なし",
                                "変更なし",
                                itemType,
                                ""}))
                End If
            End While
        Catch ex As Exception
            ' Any parse or DOM failure lands here; rows added before the failure remain in the
            ' list.
            MessageBox.Show("商品の取り込みに失敗しました。" & vbCrLf & "一覧ページの仕様が変更された可能性があります。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the embedded browser's download-control flags. True allows images with silent mode;
    ''' False drops images, Java, running and downloading ActiveX controls, and frame downloads.
    ''' Neither set includes DLCTL_NO_SCRIPTS, so page scripts still run, which the InvokeScript
    ''' calls in the copy branch rely on.
    ''' </summary>
    Private Sub ChangeBrowserMode(ByVal useScript As Boolean)
        ' Does nothing until the first DocumentCompleted has created the controller.
        If WebBrowerCtrl Is Nothing Then Exit Sub
        If useScript Then
            WebBrowerCtrl.DlControl = (DLCTL.DLCTL_DLIMAGES Or _
                                       DLCTL.DLCTL_SILENT _
                                        )
        Else
            WebBrowerCtrl.DlControl = (DLCTL.DLCTL_NO_JAVA Or _
                                       DLCTL.DLCTL_NO_RUNACTIVEXCTLS Or _
                                       DLCTL.DLCTL_NO_DLACTIVEXCTLS Or _
                                       DLCTL.DLCTL_NO_FRAMEDOWNLOAD Or _
                                       DLCTL.DLCTL_SILENT _
                                       )
        End If
    End Sub

    ''' <summary>
    ''' Central step of a run. After any login handling it dispatches on BrowserStatus. Each branch
    ''' updates the state before submitting, so the next DocumentCompleted handles the page that the
    ''' submit leads to. Failures write a short status into column 8 of the current checked row and
    ''' call NextItemSubmit, so a failing item is skipped rather than retried.
    ''' </summary>
    Private Sub WebBrowser_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser.DocumentCompleted
        ' Created on the first completed document and reused for the rest of the session.
        If WebBrowerCtrl Is Nothing Then WebBrowerCtrl = New WebBrowserControler(WebBrowser)
        'HTML取得
        Dim html As String = WebBrowser.Document.Body.InnerHtml
        'ログインページだったら自動ログイン
        Try
            ' Login page: the stored ID and password are filled in. It returns without touching
            ' BrowserStatus, so after a successful login the page that follows is handled by the
            ' state that was already pending.
            If html.IndexOf("このサービスをご利用になるにはログインしてください。") <> -1 Then
                WebBrowser.Document.All.GetElementsByName("u")(0).SetAttribute("value", UserID.Text)
                WebBrowser.Document.All.GetElementsByName("p")(0).SetAttribute("value", Password.Text)
                ' Submits only when both credentials are present; otherwise the filled form is
                ' left for the user to finish.
                If (UserID.Text <> "") And (Password.Text <> "") Then
                    LoginCount += 1
                    ' Example: four automatic logins submit normally; the fifth shows the warning
                    ' and exits instead of submitting.
                    If LoginCount >= 5 Then
                        MessageBox.Show("楽天オークションへのログインが5回以上繰り返されています。" & vbCrLf & _
                                        "アカウントロック防止のためソフトウェアを終了します。", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Application.Exit()
                        Exit Sub
                    End If
                    WebBrowser.Document.All.GetElementsByName("submit")(0).InvokeMember("click")
                End If
                Exit Sub
            ElseIf html.IndexOf("以下の商品の出品を取消します。") <> -1 Then
                ' Cancellation confirmation page: the credentials are filled in but nothing is
                ' submitted, leaving the decision to the user.
                WebBrowser.Document.All.GetElementsByName("u")(0).SetAttribute("value", UserID.Text)
                WebBrowser.Document.All.GetElementsByName("p")(0).SetAttribute("value", Password.Text)
                Exit Sub
            End If
        Catch ex As Exception
            ' A login or cancel page without the expected fields ends handling of this page, with
            ' BrowserStatus unchanged.
            Exit Sub
        End Try

        '再出品処理中だったら再出品フォームに値をセットして送信
        If BrowserStatus = "Resubmit(0)" Then
            ' Relist edit form. The state moves to Resubmit(1) first, so the confirmation page
            ' loaded by the submit below is handled by that branch.
            BrowserStatus = "Resubmit(1)"
            Try
                ' The listing type is read from marker text in the page. Catalog and fixed-price
                ' forms use the FP-suffixed fields and take only the price in column 6, while a
                ' normal auction takes its start price from column 5 and its buy-it-now price from
                ' column 6. Quantity columns 3 and 4 are not applied on this path, matching the
                ' edit buttons that refuse them for non-copy rows.
                If WebBrowser.Document.Body.InnerText.IndexOf("【カタログ出品】") > 0 Then
                    ListView1.CheckedItems(CurrentItem).SubItems.Item(7).Text = "カタログ出品"
                    Try
                        ' Only the yyyy/MM/dd prefix of the chosen end day goes into the date
                        ' field; a missing field marks the row 日時指定エラー and skips it.
                        WebBrowser.Document.All.GetElementsByName("eDateFP")(0).SetAttribute("value", EndDay.SelectedItem.ToString.Substring(0, 10))
                    Catch ex As Exception
                        ListView1.CheckedItems(CurrentItem).SubItems.Item(8).Text = "日時指定エラー"
                        NextItemSubmit()
                        Exit Sub
                    End Try
                    ' The hour and repeat-count selects receive the combo boxes' indexes, not
                    ' their text.
                    WebBrowser.Document.All.GetElementsByName("eTimestampHH_FP")(0).SetAttribute("selectedIndex", EndHour.SelectedIndex)
                    WebBrowser.Document.All.GetElementsByName("exhibitionTimesFP")(0).SetAttribute("selectedIndex", ResubmitCount.SelectedIndex)
                    If ListView1.CheckedItems(CurrentItem).SubItems.Item(6).Text <> "変更なし" Then
                        WebBrowser.Document.All.GetElementsByName("priceFP")(0).SetAttribute("value", ListView1.CheckedItems(CurrentItem).SubItems.Item(6).Text)
                    End If
                ElseIf WebBrowser.Document.Body.InnerText.IndexOf("【通常出品】") > 0 Then
                    ListView1.CheckedItems(CurrentItem).SubItems.Item(7).Text = "通常出品"
                    Try
                        WebBrowser.Document.All.GetElementsByName("eDate")(0).SetAttribute("value", EndDay.SelectedItem.ToString.Substring(0, 10))
                    Catch ex As Exception
                        ListView1.CheckedItems(CurrentItem).SubItems.Item(8).Text = "日時指定エラー"
                        NextItemSubmit()
                        Exit Sub
                    End Try
                    WebBrowser.Document.All.GetElementsByName("eTimestampHH")(0).SetAttribute("selectedIndex", EndHour.SelectedIndex)
                    WebBrowser.Document.All.GetElementsByName("exhibitionTimes")(0).SetAttribute("selectedIndex", ResubmitCount.SelectedIndex)
                    If ListView1.CheckedItems(CurrentItem).SubItems.Item(5).Text <> "変更なし" Then
                        WebBrowser.Document.All.GetElementsByName("minPrice")(0).SetAttribute("value", ListView1.CheckedItems(CurrentItem).SubItems.Item(5).Text)
                    End If
                    If ListView1.CheckedItems(CurrentItem).SubItems.Item(6).Text <> "変更なし" Then
                        WebBrowser.Document.All.GetElementsByName("maxPrice")(0).SetAttribute("value", ListView1.CheckedItems(CurrentItem).SubItems.Item(6).Text)
                    End If
                Else
                    ' A page carrying neither marker is treated as fixed price.
                    ListView1.CheckedItems(CurrentItem).SubItems.Item(7).Text = "固定価格出品"
                    Try
                        WebBrowser.Document.All.GetElementsByName("eDateFP")(0).SetAttribute("value", EndDay.SelectedItem.ToString.Substring(0, 10))
                    Catch ex As Exception
                        ListView1.CheckedItems(CurrentItem).SubItems.Item(8).Text = "日時指定エラー"
                        NextItemSubmit()
                        Exit Sub
                    End Try
                    WebBrowser.Document.All.GetElementsByName("eTimestampHH_FP")(0).SetAttribute("selectedIndex", EndHour.SelectedIndex)
                    WebBrowser.Document.All.GetElementsByName("exhibitionTimesFP")(0).SetAttribute("selectedIndex", ResubmitCount.SelectedIndex)
                    If ListView1.CheckedItems(CurrentItem).SubItems.Item(6).Text <> "変更なし" Then
                        WebBrowser.Document.All.GetElementsByName("priceFP")(0).SetAttribute("value", ListView1.CheckedItems(CurrentItem).SubItems.Item(6).Text)
                    End If
                End If
                'フォームのスキップ処理
                Dim Hidden As HtmlElement
                ' The two hidden confirm.x and confirm.y inputs send the coordinates an image
                ' button named confirm would send, which is how this submit skips the form's own
                ' confirm click.
                Hidden = WebBrowser.Document.CreateElement("input")
                Hidden.SetAttribute("type", "hidden")
                Hidden.SetAttribute("name", "confirm.x")
                Hidden.SetAttribute("value", "0")
                WebBrowser.Document.Forms(0).AppendChild(Hidden)
                Hidden = WebBrowser.Document.CreateElement("input")
                Hidden.SetAttribute("type", "hidden")
                Hidden.SetAttribute("name", "confirm.y")
                Hidden.SetAttribute("value", "0")
                WebBrowser.Document.Forms(0).AppendChild(Hidden)
                'フォームを送信
                WebBrowser.Document.Forms(0).InvokeMember("submit")
            Catch ex As Exception
                ' Any other DOM failure on the edit form marks フォームエラー(再) and moves on.
                ListView1.CheckedItems(CurrentItem).SubItems.Item(8).Text = "フォームエラー(再)"
                NextItemSubmit()
            End Try

        ElseIf BrowserStatus = "Copysubmit(0)" Then
            ' Copy edit form. This branch also moves to Resubmit(1), so after the timed submit the
            ' confirmation page is handled by the same branch as a relist.
            BrowserStatus = "Resubmit(1)"
            '出品形式を判定してフォームに値をセット
            Try
                ' sellType decides the form. A value of 5 is a catalog listing, posted through
                ' itemCatalogActionForm. A value of 1 with the first sellType element checked is a
                ' normal auction. Anything else is fixed price. Both of the latter post through
                ' itemActionForm.
                Dim sellType As String = WebBrowser.Document.All.GetElementsByName("sellType")(0).GetAttribute("value")
                Dim formName As String = "itemActionForm"
                If sellType = "5" Then
                    ListView1.CheckedItems(CurrentItem).SubItems.Item(7).Text = "カタログ出品"
                    formName = "itemCatalogActionForm"
                    Try
                        WebBrowser.Document.All.GetElementsByName("eDateFP")(0).SetAttribute("value", EndDay.SelectedItem.ToString.Substring(0, 10))
                    Catch ex As Exception
                        ListView1.CheckedItems(CurrentItem).SubItems.Item(8).Text = "日時指定エラー"
                        NextItemSubmit()
                        Exit Sub
                    End Try
                    WebBrowser.Document.All.GetElementsByName("eTimestampHH_FP")(0).SetAttribute("selectedIndex", EndHour.SelectedIndex)
                    WebBrowser.Document.All.GetElementsByName("exhibitionTimesFP")(0).SetAttribute("selectedIndex", ResubmitCount.SelectedIndex)
                    ' Unlike the relist path, copy listings also take the quantity from column 3
                    ' and the max bid quantity from column 4.
                    If ListView1.CheckedItems(CurrentItem).SubItems.Item(3).Text <> "変更なし" Then
                        WebBrowser.Document.All.GetElementsByName("handlingNumFP")(0).SetAttribute("value", ListView1.CheckedItems(CurrentItem).SubItems.Item(3).Text)
                    End If
                    If ListView1.CheckedItems(CurrentItem).SubItems.Item(4).Text <> "変更なし" Then
                        WebBrowser.Document.All.GetElementsByName("maxBidNumFP")(0).SetAttribute("value", ListView1.CheckedItems(CurrentItem).SubItems.Item(4).Text)
                    End If
                    If ListView1.CheckedItems(CurrentItem).SubItems.Item(6).Text <> "変更なし" Then
                        WebBrowser.Document.All.GetElementsByName("priceFP")(0).SetAttribute("value", ListView1.CheckedItems(CurrentItem).SubItems.Item(6).Text)
                    End If
                    Try
                        ' Stock-confirm radios are set only when a choice other than index 0 is
                        ' made and the page has at least two of them: index 1 checks value 1, and
                        ' index 2 checks value 0.
                        If (StockConfirm.SelectedIndex > 0) And (WebBrowser.Document.All.GetElementsByName("stockConfirmFlagFP").Count >= 2) Then
                            For Each element As HtmlElement In WebBrowser.Document.All.GetElementsByName("stockConfirmFlagFP")
                                If ((CDbl(element.GetAttribute("value")) = 1 And StockConfirm.SelectedIndex = 1) Or (CDbl(element.GetAttribute("value")) = 0 And StockConfirm.SelectedIndex = 2)) Then
                                    element.SetAttribute("checked", True)
                                End If
                            Next
                        End If
                        ' Tax radios need at least three on the page: index 1 checks value 1,
                        ' index 2 checks value 0, and index 3 checks value 3. Index 0 keeps the
                        ' page's own choice.
                        If (TaxCode.SelectedIndex > 0) And (WebBrowser.Document.All.GetElementsByName("taxCodeFP").Count >= 3) Then
                            For Each element As HtmlElement In WebBrowser.Document.All.GetElementsByName("taxCodeFP")
                                If ((CDbl(element.GetAttribute("value")) = 1 And TaxCode.SelectedIndex = 1) Or (CDbl(element.GetAttribute("value")) = 0 And TaxCode.SelectedIndex = 2) Or (CDbl(element.GetAttribute("value")) = 3 And TaxCode.SelectedIndex = 3)) Then
                                    element.SetAttribute("checked", True)
                                End If
                            Next
                        End If
                    Catch ex As Exception
                        ' A non-numeric radio value makes CDbl throw; the error is only shown, and
                        ' the item still goes on to be submitted.
                        MessageBox.Show(ex.ToString)
                    End Try
                ElseIf (sellType = "1") And (WebBrowser.Document.All.GetElementsByName("sellType")(0).GetAttribute("checked")) Then
                    ListView1.CheckedItems(CurrentItem).SubItems.Item(7).Text = "通常出品"
                    ' Runs the page's own toggleToNormal script before any normal-auction field is
                    ' filled.
                    WebBrowser.Document.InvokeScript("toggleToNormal")
                    Try
                        WebBrowser.Document.All.GetElementsByName("eDate")(0).SetAttribute("value", EndDay.SelectedItem.ToString.Substring(0, 10))
                    Catch ex As Exception
                        ListView1.CheckedItems(CurrentItem).SubItems.Item(8).Text = "日時指定エラー"
                        NextItemSubmit()
                        Exit Sub
                    End Try
                    WebBrowser.Document.All.GetElementsByName("eTimestampHH")(0).SetAttribute("selectedIndex", EndHour.SelectedIndex)
                    ' Index (1) takes the second element with each of these names, so the page
                    ' must carry at least two; fewer throws into the outer catch.
                    WebBrowser.Document.All.GetElementsByName("exhibitionTimes")(1).SetAttribute("selectedIndex", ResubmitCount.SelectedIndex)
                    If ListView1.CheckedItems(CurrentItem).SubItems.Item(3).Text <> "変更なし" Then
                        WebBrowser.Document.All.GetElementsByName("handlingNum")(1).SetAttribute("value", ListView1.CheckedItems(CurrentItem).SubItems.Item(3).Text)
                    End If
                    If ListView1.CheckedItems(CurrentItem).SubItems.Item(4).Text <> "変更なし" Then
                        WebBrowser.Document.All.GetElementsByName("maxBidNum")(1).SetAttribute("value", ListView1.CheckedItems(CurrentItem).SubItems.Item(4).Text)
                    End If
                    If ListView1.CheckedItems(CurrentItem).SubItems.Item(5).Text <> "変更なし" Then
                        WebBrowser.Document.All.GetElementsByName("minPrice")(0).SetAttribute("value", ListView1.CheckedItems(CurrentItem).SubItems.Item(5).Text)
                    End If
                    If ListView1.CheckedItems(CurrentItem).SubItems.Item(6).Text <> "変更なし" Then
                        WebBrowser.Document.All.GetElementsByName("maxPrice")(0).SetAttribute("value", ListView1.CheckedItems(CurrentItem).SubItems.Item(6).Text)
                    End If
                    ' When the mobile caption has text, the isUsePCCaption box is given an empty
                    ' checked value.
                    If WebBrowser.Document.All.GetElementsByName("mobileCaption")(0).GetAttribute("value") <> "" Then
                        WebBrowser.Document.All.GetElementsByName("isUsePCCaption")(0).SetAttribute("checked", "")
                    End If
                    Try
                        If (TaxCode.SelectedIndex > 0) And (WebBrowser.Document.All.GetElementsByName("taxCode").Count >= 3) Then
                            For Each element As HtmlElement In WebBrowser.Document.All.GetElementsByName("taxCode")
                                If ((CDbl(element.GetAttribute("value")) = 1 And TaxCode.SelectedIndex = 1) Or (CDbl(element.GetAttribute("value")) = 0 And TaxCode.SelectedIndex = 2) Or (CDbl(element.GetAttribute("value")) = 3 And TaxCode.SelectedIndex = 3)) Then
                                    element.SetAttribute("checked", True)
                                End If
                            Next
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                Else
                    ListView1.CheckedItems(CurrentItem).SubItems.Item(7).Text = "固定価格出品"
                    WebBrowser.Document.InvokeScript("toggleToNormal")
                    Try
                        WebBrowser.Document.All.GetElementsByName("eDateFP")(0).SetAttribute("value", EndDay.SelectedItem.ToString.Substring(0, 10))
                    Catch ex As Exception
                        ListView1.CheckedItems(CurrentItem).SubItems.Item(8).Text = "日時指定エラー"
                        NextItemSubmit()
                        Exit Sub
                    End Try
                    WebBrowser.Document.All.GetElementsByName("eTimestampHH_FP")(0).SetAttribute("selectedIndex", EndHour.SelectedIndex)
                    WebBrowser.Document.All.GetElementsByName("exhibitionTimesFP")(0).SetAttribute("selectedIndex", ResubmitCount.SelectedIndex)
                    If ListView1.CheckedItems(CurrentItem).SubItems.Item(3).Text <> "変更なし" Then
                        WebBrowser.Document.All.GetElementsByName("handlingNumFP")(1).SetAttribute("value", ListView1.CheckedItems(CurrentItem).SubItems.Item(3).Text)
                    End If
                    If ListView1.CheckedItems(CurrentItem).SubItems.Item(4).Text <> "変更なし" Then
                        WebBrowser.Document.All.GetElementsByName("maxBidNumFP")(1).SetAttribute("value", ListView1.CheckedItems(CurrentItem).SubItems.Item(4).Text)
                    End If
                    If ListView1.CheckedItems(CurrentItem).SubItems.Item(6).Text <> "変更なし" Then
                        WebBrowser.Document.All.GetElementsByName("priceFP")(0).SetAttribute("value", ListView1.CheckedItems(CurrentItem).SubItems.Item(6).Text)
                    End If
                    Try
                        ' When the first stockConfirmFlagFP has value 1, the fixed price is
                        ' mirrored into a new hidden minPrice on the chosen form and into
                        ' maxPrice. priceFP is read after column 6 was applied above, so the
                        ' edited price is the one copied. For example, 1500 in column 6 gives
                        ' minPrice and maxPrice of 1500.
                        If WebBrowser.Document.All.GetElementsByName("stockConfirmFlagFP")(0).GetAttribute("value") = "1" Then
                            Dim PriceHidden As HtmlElement
                            PriceHidden = WebBrowser.Document.CreateElement("input")
                            PriceHidden.SetAttribute("type", "hidden")
                            PriceHidden.SetAttribute("name", "minPrice")
                            PriceHidden.SetAttribute("value", WebBrowser.Document.All.GetElementsByName("priceFP")(0).GetAttribute("value"))
                            WebBrowser.Document.Forms(formName).AppendChild(PriceHidden)
                            WebBrowser.Document.All.GetElementsByName("maxPrice")(0).SetAttribute("value", WebBrowser.Document.All.GetElementsByName("priceFP")(0).GetAttribute("value"))
                        End If
                    Catch ex As Exception
                        ' Missing stock or price fields mark the row 在庫確認エラー and skip the item.
                        ListView1.CheckedItems(CurrentItem).SubItems.Item(8).Text = "在庫確認エラー"
                        NextItemSubmit()
                        Exit Sub
                    End Try
                    If WebBrowser.Document.All.GetElementsByName("mobileCaption")(0).GetAttribute("value") <> "" Then
                        WebBrowser.Document.All.GetElementsByName("isUsePCCaption")(0).SetAttribute("checked", "")
                    End If
                    Try
                        If (StockConfirm.SelectedIndex > 0) And (WebBrowser.Document.All.GetElementsByName("stockConfirmFlagFP").Count >= 2) Then
                            For Each element As HtmlElement In WebBrowser.Document.All.GetElementsByName("stockConfirmFlagFP")
                                If ((CDbl(element.GetAttribute("value")) = 1 And StockConfirm.SelectedIndex = 1) Or (CDbl(element.GetAttribute("value")) = 0 And StockConfirm.SelectedIndex = 2)) Then
                                    element.SetAttribute("checked", True)
                                End If
                            Next
                        End If
                        If (TaxCode.SelectedIndex > 0) And (WebBrowser.Document.All.GetElementsByName("taxCodeFP").Count >= 3) Then
                            For Each element As HtmlElement In WebBrowser.Document.All.GetElementsByName("taxCodeFP")
                                If ((CDbl(element.GetAttribute("value")) = 1 And TaxCode.SelectedIndex = 1) Or (CDbl(element.GetAttribute("value")) = 0 And TaxCode.SelectedIndex = 2) Or (CDbl(element.GetAttribute("value")) = 3 And TaxCode.SelectedIndex = 3)) Then
                                    element.SetAttribute("checked", True)
                                End If
                            Next
                        End If
                    Catch ex As Exception
                        MessageBox.Show(ex.ToString)
                    End Try
                End If
                ' Cleared for every copy type; a page without bottomPrice throws and marks the row
                ' フォームエラー(CP).
                WebBrowser.Document.All.GetElementsByName("bottomPrice")(0).SetAttribute("value", "")
                'フォームのスキップ処理
                Dim Hidden As HtmlElement
                ' Same confirm.x and confirm.y skip as the relist branch, but appended to the
                ' named form chosen above. The form is not posted here: SubmitTimer_Tick posts it
                ' once the page's confirm control is enabled.
                Hidden = WebBrowser.Document.CreateElement("input")
                Hidden.SetAttribute("type", "hidden")
                Hidden.SetAttribute("name", "confirm.x")
                Hidden.SetAttribute("value", "0")
                WebBrowser.Document.Forms(formName).AppendChild(Hidden)
                Hidden = WebBrowser.Document.CreateElement("input")
                Hidden.SetAttribute("type", "hidden")
                Hidden.SetAttribute("name", "confirm.y")
                Hidden.SetAttribute("value", "0")
                WebBrowser.Document.Forms(formName).AppendChild(Hidden)
                'タイマーサブミットを開始
                SubmitTimer.Enabled = True
            Catch ex As Exception
                ' Any other failure on the copy form marks フォームエラー(CP) and moves on.
                ListView1.CheckedItems(CurrentItem).SubItems.Item(8).Text = "フォームエラー(CP)"
                NextItemSubmit()
            End Try
        ElseIf BrowserStatus = "Resubmit(1)" Then

            '入力エラーが検出されたら次の商品へ
            If WebBrowser.Document.Body.InnerHtml.IndexOf("class=errorFrame") <> -1 Then
                ' An errorFrame on the confirmation page means the submitted values were rejected,
                ' so the row is marked 入力エラー and skipped.
                ListView1.CheckedItems(CurrentItem).SubItems.Item(8).Text = "入力エラー"
                NextItemSubmit()
                Exit Sub
            Else
                BrowserStatus = "Resubmit(2)"
            End If
            Try
                Dim Hidden As HtmlElement
                ' With deleteOldItemFlg checked, the deleteOldItem_1 element is set to on before
                ' the confirmation is posted; a page without that element is left as it is.
                Hidden = WebBrowser.Document.GetElementById("deleteOldItem_1")
                If deleteOldItemFlg.Checked AndAlso Hidden IsNot Nothing Then Hidden.SetAttribute("value", "on")
                ' NextItem must be set before submitting, because the result page's
                ' DocumentCompleted reads it. The confirmation is posted through the page's second
                ' form.
                BrowserStatus = "NextItem"
                WebBrowser.Document.Forms(1).InvokeMember("submit")
            Catch ex As Exception
                MessageBox.Show(ex.ToString, "エラー情報")
                ListView1.CheckedItems(CurrentItem).SubItems.Item(8).Text = "遷移エラー(2)"
                NextItemSubmit()
            End Try

        ElseIf BrowserStatus = "NextItem" Then
            'エラーチェック
            If WebBrowser.Document.Body.InnerHtml.IndexOf("class=errorFrame") <> -1 Then
                ' Result page with an error. After DeleteHead2 trims html2 at </SPAN>, the text of
                ' the following <SPAN>…</SPAN> becomes the message shown in column 8; if that
                ' extraction fails, the row shows エラー(unknown).
                Try
                    Dim html2 As String = WebBrowser.Document.Body.InnerHtml
                    StringControl.DeleteHead2(html2, "</SPAN>")
                    Dim ErrorMsg As String = StringControl.GetBetween2(html2, "<SPAN>", "</SPAN>")
                    ListView1.CheckedItems(CurrentItem).SubItems.Item(8).Text = "エラー(" & ErrorMsg & ")"
                Catch ex As Exception
                    ListView1.CheckedItems(CurrentItem).SubItems.Item(8).Text = "エラー(unknown)"
                End Try
            ElseIf ListView1.CheckedItems(CurrentItem).SubItems.Item(2).Text.IndexOf("/copy/") > -1 Then
                ' The success text depends on whether the row's URL is a copy URL.
                ListView1.CheckedItems(CurrentItem).SubItems.Item(8).Text = "コピー完了"
            Else
                ListView1.CheckedItems(CurrentItem).SubItems.Item(8).Text = "再出品完了"
            End If
            '次の商品の処理
            NextItemSubmit()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Moves a run to the next checked row or ends it. The state is cleared first. If rows remain,
    ''' it waits for the Interval, chooses Copysubmit(0) for URLs containing /copy/ and Resubmit(0)
    ''' otherwise, and navigates. When no rows remain, it restores full browser mode and reports
    ''' completion.
    ''' </summary>
    Private Sub NextItemSubmit()
        BrowserStatus = ""
        CurrentItem += 1
        If CurrentItem < ListView1.CheckedItems.Count Then
            ' Example: an Interval of 3 shows 待ち時間（3秒）, then （2秒）, then （1秒） on the next row, one
            ' second each, pumping messages so the window keeps painting. Text that is not an
            ' integer makes Parse throw, and the wait is skipped without notice.
            If (Interval.Text <> "") And (Interval.Text <> "0") Then
                Try
                    Dim numSecond As Integer = Integer.Parse(Interval.Text)
                    For i As Integer = 0 To numSecond - 1
                        ListView1.CheckedItems(CurrentItem).SubItems.Item(8).Text = "待ち時間（" & (numSecond - i).ToString & "秒）"
                        Application.DoEvents()
                        Threading.Thread.Sleep(1000)
                    Next
                Catch ex As Exception
                End Try
            End If
            ' This test and the one in btnStartResubmit_Click must agree, since both pick the
            ' first page's handler from the row URL.
            If ListView1.CheckedItems(CurrentItem).SubItems.Item(2).Text.IndexOf("/copy/") > 0 Then
                BrowserStatus = "Copysubmit(0)"
            Else
                BrowserStatus = "Resubmit(0)"
            End If
            ListView1.CheckedItems(CurrentItem).SubItems.Item(8).Text = "出品処理中"
            WebBrowser.Navigate(ListView1.CheckedItems(CurrentItem).SubItems.Item(2).Text)
            GC.Collect()
        Else
            BrowserStatus = ""
            ' Restores the images and full loading that btnStartResubmit_Click turned off for the
            ' run.
            ChangeBrowserMode(True)
            MessageBox.Show("一括再出品が完了しました。", "報告", MessageBoxButtons.OK, MessageBoxIcon.Information)
            GC.Collect()
        End If
    End Sub

    ''' <summary>
    ''' Clears any run state, restores full browser mode and opens the closed-list page that the
    ''' import button expects.
    ''' </summary>
    Private Sub btnOpenClosedList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenClosedList.Click, 終了したオークション一覧を開くToolStripMenuItem.Click
        BrowserStatus = ""
        ChangeBrowserMode(True)
        WebBrowser.Navigate("https://my.auction.rakuten.co.jp/list/seller/ExhibitListFin?ext=3")
    End Sub

    ''' <summary>
    ''' Starts a run at the first checked row. It repeats the tail of NextItemSubmit without the
    ''' wait, and switches the browser to the lighter mode for the duration of the run.
    ''' </summary>
    Private Sub btnStartResubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartResubmit.Click, 再出品を実行するToolStripMenuItem.Click
        If ListView1.CheckedItems.Count = 0 Then
            MessageBox.Show("再出品を実行する商品を1つ以上選択して下さい。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        CurrentItem = 0
        If ListView1.CheckedItems(CurrentItem).SubItems.Item(2).Text.IndexOf("/copy/") > 0 Then
            BrowserStatus = "Copysubmit(0)"
        Else
            BrowserStatus = "Resubmit(0)"
        End If
        ListView1.CheckedItems(CurrentItem).SubItems.Item(8).Text = "出品処理中"
        ' The lighter mode takes effect only if a page has already created WebBrowerCtrl.
        ChangeBrowserMode(False)
        WebBrowser.Navigate(ListView1.CheckedItems(CurrentItem).SubItems.Item(2).Text)
    End Sub

    ''' <summary>
    ''' Both must be cleared together: leaving SellingList filled would make a later import skip the
    ''' removed rows as duplicates.
    ''' </summary>
    Private Sub btnResetList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetList.Click, 再出品リストを空にするToolStripMenuItem.Click
        SellingList.Clear()
        ListView1.Items.Clear()
    End Sub

    ''' <summary>
    ''' Polls while the copy form waits to be posted, and turns itself off once BrowserStatus is no
    ''' longer Resubmit(1). When the confirm control stops reporting disabled, the timer is stopped
    ''' first so the next tick does not post again. The form is then posted by sellType: 5 through
    ''' itemCatalogActionForm, and anything else through itemActionForm.
    ''' </summary>
    Private Sub SubmitTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubmitTimer.Tick
        Application.DoEvents()
        GC.Collect()
        If BrowserStatus = "Resubmit(1)" Then
            If WebBrowser.Document.All.GetElementsByName("confirm")(0).GetAttribute("disabled") = False Then
                SubmitTimer.Enabled = False
                Try
                    Dim sellType As String = WebBrowser.Document.All.GetElementsByName("sellType")(0).GetAttribute("value")
                    If sellType = "5" Then
                        WebBrowser.Document.Forms("itemCatalogActionForm").InvokeMember("submit")
                    Else
                        WebBrowser.Document.Forms("itemActionForm").InvokeMember("submit")
                    End If
                Catch ex As Exception
                    ' A failed post marks the row 遷移エラー(1) and moves on.
                    ListView1.CheckedItems(CurrentItem).SubItems.Item(8).Text = "遷移エラー(1)"
                    NextItemSubmit()
                    Exit Sub
                End Try
            End If
        Else
            SubmitTimer.Enabled = False
        End If
    End Sub

    Private Sub ソフトウェアを終了するToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ソフトウェアを終了するToolStripMenuItem.Click
        Application.Exit()
    End Sub

    Private Sub オンラインマニュアルを開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles オンラインマニュアルを開くToolStripMenuItem.Click
        System.Diagnostics.Process.Start("http://www.relist-tools.example/prog/rerak/manual/index.html")
    End Sub

    ''' <summary>
    ''' Both menu items open the same licence dialog created in InitController.
    ''' </summary>
    Private Sub 有効期限を確認するToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 有効期限を確認するToolStripMenuItem.Click, ライセンスキーを登録するToolStripMenuItem.Click
        License.ShowDialog()
    End Sub

    ''' <summary>
    ''' Sets the quantity (column 3) on the selected rows. Only copy rows, whose URL contains
    ''' /copy/, can change; any other row raises one notice after the loop. Input outside 1 to 10000
    ''' aborts, and input that does not convert resets the column to 変更なし.
    ''' </summary>
    Private Sub btnUpdateHandlingNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateHandlingNum.Click
        If ListView1.SelectedItems.Count < 1 Then
            MessageBox.Show("出品個数を変更するオークションを選択して下さい。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim intNowVal As Integer
        Dim strNowVal As String
        Try
            ' Int throws on non-numeric text, which lands in the catch. Integer.MaxValue then
            ' keeps the comparison below false, so every copy row is reset to 変更なし.
            intNowVal = Int(handlingNum.Text)
            If (intNowVal < 1) Or (intNowVal > 10000) Then
                MessageBox.Show("出品個数には、1～10000の有効な値を入力して下さい。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            strNowVal = intNowVal.ToString
        Catch ex As Exception
            strNowVal = "変更なし"
            intNowVal = Integer.MaxValue
        End Try
        Dim AlertFlag As Boolean = False
        For Each item As ListViewItem In ListView1.SelectedItems
            If item.SubItems.Item(2).Text.IndexOf("/copy/") = -1 Then
                AlertFlag = True
            ElseIf (item.SubItems.Item(4).Text <> "変更なし") AndAlso (Integer.Parse(item.SubItems.Item(4).Text) > intNowVal) Then
                If MessageBox.Show("出品個数に最大入札個数よりも小さい数が設定されました。" & vbCrLf & _
                                   "出品個数を最大入札個数と同じ数に設定しますか？", "出品個数変更の確認", _
                                   MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    item.SubItems.Item(3).Text = item.SubItems.Item(4).Text
                End If
            Else
                item.SubItems.Item(3).Text = strNowVal
            End If
        Next
        If AlertFlag Then
            MessageBox.Show("一部のオークションで出品個数の変更ができません。" & vbCrLf & _
                            "表示が「変更なし」のままのオークションは、コピー出品を使用して個別に出品個数を変更してください。")
        End If
    End Sub

    ''' <summary>
    ''' Mirror of btnUpdateHandlingNum_Click for the max bid quantity (column 4), checked against
    ''' the quantity in column 3.
    ''' </summary>
    Private Sub btnUpdateMaxBidNum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateMaxBidNum.Click
        If ListView1.SelectedItems.Count < 1 Then
            MessageBox.Show("最大入札個数を変更するオークションを選択して下さい。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim intNowVal As Integer
        Dim strNowVal As String
        Try
            intNowVal = Int(maxBidNum.Text)
            If (intNowVal < 1) Or (intNowVal > 10000) Then
                MessageBox.Show("最大入札個数には、1～10000の有効な値を入力して下さい。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            strNowVal = intNowVal.ToString
        Catch ex As Exception
            strNowVal = "変更なし"
            ' Integer.MinValue keeps the comparison below false, so input that does not convert
            ' resets copy rows to 変更なし.
            intNowVal = Integer.MinValue
        End Try
        Dim AlertFlag As Boolean = False
        For Each item As ListViewItem In ListView1.SelectedItems
            If item.SubItems.Item(2).Text.IndexOf("/copy/") = -1 Then
                AlertFlag = True
            ElseIf (item.SubItems.Item(3).Text <> "変更なし") AndAlso (Integer.Parse(item.SubItems.Item(3).Text) < intNowVal) Then
                If MessageBox.Show("最大入札個数に出品個数よりも大きい数が設定されました。" & vbCrLf & _
                                   "最大入札個数を出品個数と同じ値に設定しますか？", "最大入札個数変更の確認", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    item.SubItems.Item(4).Text = item.SubItems.Item(3).Text
                End If
            Else
                item.SubItems.Item(4).Text = strNowVal
            End If
        Next
        If AlertFlag Then
            MessageBox.Show("一部のオークションで最大入札個数の変更ができません。" & vbCrLf & _
                            "表示が「変更なし」のままのオークションは、コピー出品を使用して個別に最大入札個数を変更してください。")
        End If
    End Sub

    ''' <summary>
    ''' Sets the start price (column 5) on every selected row, relist or copy alike, since both
    ''' submit paths apply prices.
    ''' </summary>
    Private Sub btnUpdateMinPrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateMinPrice.Click
        If ListView1.SelectedItems.Count < 1 Then
            MessageBox.Show("開始価格を変更するオークションを選択して下さい。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim intNowVal As Integer
        Dim strNowVal As String
        Try
            ' Thousands separators are stripped first, so 1,200 becomes 1200. Unparseable input
            ' shows the message and then still resets the column to 変更なし through the MinValue
            ' sentinel.
            intNowVal = Integer.Parse(minPrice.Text.Replace(",", ""))
            If intNowVal < 1 Then
                MessageBox.Show("開始価格には、1円以上の有効な値を入力して下さい。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            strNowVal = intNowVal.ToString
        Catch ex As Exception
            MessageBox.Show("開始価格には、1円以上の有効な値を入力して下さい。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            strNowVal = "変更なし"
            intNowVal = Integer.MinValue
        End Try
        For Each item As ListViewItem In ListView1.SelectedItems
            ' The start price may not exceed the buy-it-now price in column 6. For example, a
            ' buy-it-now of 1000 and a start of 1500 asks; Yes makes both 1000, and No leaves
            ' column 5 unchanged.
            If (item.SubItems.Item(6).Text <> "変更なし") AndAlso (Integer.Parse(item.SubItems.Item(6).Text) < intNowVal) Then
                If MessageBox.Show("開始価格に即落価格よりも高い価格が設定されました。" & vbCrLf & _
                                   "開始価格を即落価格と同じ価格に設定しますか？", "開始価格変更の確認", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    item.SubItems.Item(5).Text = item.SubItems.Item(6).Text
                End If
            Else
                item.SubItems.Item(5).Text = strNowVal
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirror of the start-price handler for column 6, with MaxValue as the sentinel so that
    ''' unparseable input resets the column.
    ''' </summary>
    Private Sub btnUpdateMaxPrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateMaxPrice.Click
        If ListView1.SelectedItems.Count < 1 Then
            MessageBox.Show("即落価格を変更するオークションを選択して下さい。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim intNowVal As Integer
        Dim strNowVal As String
        Try
            intNowVal = Integer.Parse(maxPrice.Text.Replace(",", ""))
            If intNowVal < 1 Then
                MessageBox.Show("即落価格には、1円以上の有効な値を入力して下さい。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            strNowVal = intNowVal.ToString
        Catch ex As Exception
            MessageBox.Show("即落価格には、1円以上の有効な値を入力して下さい。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            strNowVal = "変更なし"
            intNowVal = Integer.MaxValue
        End Try
        For Each item As ListViewItem In ListView1.SelectedItems
            ' Example: a start price of 1500 and a new buy-it-now of 1000 asks; Yes sets column 6
            ' to 1500.
            If (item.SubItems.Item(5).Text <> "変更なし") AndAlso (Integer.Parse(item.SubItems.Item(5).Text) > intNowVal) Then
                If MessageBox.Show("即落価格に開始価格よりも低い価格が設定されました。" & vbCrLf & _
                                   "即落価格を開始価格と同じ価格に設定しますか？", "即落価格変更の確認", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    item.SubItems.Item(6).Text = item.SubItems.Item(5).Text
                End If
            Else
                item.SubItems.Item(6).Text = strNowVal
            End If
        Next
    End Sub

    ''' <summary>
    ''' One sort-direction flag per column, allocated on the first header click; ReDim with
    ''' Columns.Count as the upper bound leaves one spare slot.
    ''' </summary>
    Private ColState As Boolean()
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        SyncLock Me
            If ColState Is Nothing Then ReDim ColState(ListView1.Columns.Count)
        End SyncLock
        Try
            ' The first click on a column passes False, and each click after that flips that
            ' column's flag; any failure leaves the previous sort in place.
            ListView1.ListViewItemSorter = New ListViewItemComparer(e.Column, ColState(e.Column))
            ColState(e.Column) = Not ColState(e.Column)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' While a run is active, check changes are undone, keeping ListView1.CheckedItems and
    ''' CurrentItem aligned.
    ''' </summary>
    Private Sub ListView1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck
        If BrowserStatus <> "" Then
            e.NewValue = e.CurrentValue
            MessageBox.Show("再出品処理中はチェックボックスの操作ができません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' During a run, ListView1_ItemCheck refuses each of these changes, with one message per row;
    ''' clearAll behaves the same way.
    ''' </summary>
    Private Sub checkAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkAll.Click
        For Each Item As ListViewItem In ListView1.Items
            Item.Checked = True
        Next
    End Sub

    Private Sub clearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clearAll.Click
        For Each Item As ListViewItem In ListView1.Items
            Item.Checked = False
        Next
    End Sub

    ''' <summary>
    ''' Builds a plain-text diagnostic report and copies it to the clipboard. It holds the time, the
    ''' app version, the OS, the browser engine version from the registry and the runtime version.
    ''' It also holds every row's columns joined with |, plus the current URL and the full body
    ''' HTML.
    ''' </summary>
    Private Sub エラーレポートを生成するToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles エラーレポートを生成するToolStripMenuItem.Click
        Dim strErrorReport As String = Now.ToString & vbCrLf
        strErrorReport += vbCrLf & "-- Environment --" & vbCrLf
        strErrorReport += "Version: " & My.Application.Info.Version.ToString & vbCrLf
        strErrorReport += "Windows: " & Environment.OSVersion.ToString & vbCrLf
        Try
            ' A missing key or Version value is ignored, and that line is left out of the report.
            Using regkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Internet Explorer")
                strErrorReport += "InternetExplorer: " & regkey.GetValue("Version").ToString & vbCrLf
            End Using
        Catch ex As Exception
        End Try
        strErrorReport += ".NET Framework: " & RuntimeEnvironment.GetSystemVersion.ToString & vbCrLf
        strErrorReport += vbCrLf & "-- Status --" & vbCrLf
        For Each item As ListViewItem In ListView1.Items
            ' Each subitem is followed by |, so a row of nine columns ends with a trailing |.
            For Each subitem As ListViewItem.ListViewSubItem In item.SubItems
                strErrorReport += subitem.Text & "|"
            Next
            strErrorReport += vbCrLf
        Next
        strErrorReport += vbCrLf & "-- Browser status --" & vbCrLf
        strErrorReport += "Current URL: " & WebBrowser.Url.ToString & vbCrLf & vbCrLf
        ' The report includes the whole page, so it carries whatever the browser is showing at
        ' that moment.
        strErrorReport += "Html Source: " & WebBrowser.Document.Body.OuterHtml
        Clipboard.SetText(strErrorReport)
        MessageBox.Show("エラーレポートを生成しました。" & vbCrLf & "メール本文に貼り付けて送信して下さい。" & vbCrLf & "メーラー上で右クリック→貼り付けで貼り付けられます。" & vbCrLf & vbCrLf & "【メールの宛先】support@relist-tools.example", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Class
