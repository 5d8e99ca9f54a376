Imports ReRakuten2

''' <summary>
''' Exercises MainForm's bulk-edit buttons, column sorting and check buttons without any site. Each
''' test opens the form through Ui.Run and OpenMainForm, then adds rows in the import's nine-column
''' shape with AddRow. It selects rows, fills an input box, clicks a button and reads the row texts
''' and the message boxes that Ui records. A prompt offering a related value is answered by queuing
''' DialogResult.Yes before the click; Ui's ticker dequeues answers in the order the modal boxes
''' appear and otherwise answers OK.
''' </summary>
Public Class ListTests
    ''' <summary>
    ''' Rows with this URL take the quantity and max-bid edits, while rows with RelistUrl keep 変更なし
    ''' in those two columns, as the first two tests assert.
    ''' </summary>
    Private Const CopyUrl As String = "http://auction.example/item/copy/1"
    Private Const RelistUrl As String = "https://auction.example/item/relist/2"

    ''' <summary>
    ''' Selects rather than checks every row; these update buttons act on the selection, while
    ''' checkAll and clearAll work on CheckedItems.
    ''' </summary>
    Private Shared Sub SelectAll(ByVal form As MainForm)
        For Each item As ListViewItem In form.ListView1.Items
            item.Selected = True
        Next
    End Sub

    <Fact> Public Sub QuantityChangesCopyRowsOnlyWithinRangeAndOffersTheMaxBidQuantity()
        Ui.Run(Sub(ui)
                   Using form As MainForm = OpenMainForm(ui)
                       form.btnUpdateHandlingNum.PerformClick()
                       Assert.Equal("出品個数を変更するオークションを選択して下さい。", ui.LastMessage)
                       Dim copyRow As ListViewItem = AddRow(form, "copy", CopyUrl)
                       Dim relistRow As ListViewItem = AddRow(form, "relist", RelistUrl)
                       SelectAll(form)
                       ' 10001 is one past the 1～10000 range, so the value is refused and the copy
                       ' row keeps 変更なし.
                       form.handlingNum.Text = "10001"
                       form.btnUpdateHandlingNum.PerformClick()
                       Assert.Equal("出品個数には、1～10000の有効な値を入力して下さい。", ui.LastMessage)
                       Assert.Equal("変更なし", copyRow.SubItems(3).Text)
                       ' A valid 5 reaches the copy row, the relist row stays 変更なし, and the
                       ' closing notice says some auctions could not be changed.
                       form.handlingNum.Text = "5"
                       form.btnUpdateHandlingNum.PerformClick()
                       Assert.Equal("5", copyRow.SubItems(3).Text)
                       Assert.Equal("変更なし", relistRow.SubItems(3).Text)
                       Assert.StartsWith("一部のオークションで出品個数の変更ができません。", ui.LastMessage)
                       ' With max bid 8 on the copy row and the relist row deselected, quantity 5
                       ' is below the max bid, and the queued Yes adopts 8 as the quantity.
                       copyRow.SubItems(4).Text = "8"
                       relistRow.Selected = False
                       ui.Answers.Enqueue(DialogResult.Yes)
                       form.btnUpdateHandlingNum.PerformClick()
                       Assert.StartsWith("出品個数に最大入札個数よりも小さい数が設定されました。", ui.LastMessage)
                       Assert.Equal("8", copyRow.SubItems(3).Text)
                       ' An empty box puts the selected rows back to 変更なし.
                       form.handlingNum.Text = ""
                       form.btnUpdateHandlingNum.PerformClick()
                       Assert.Equal("変更なし", copyRow.SubItems(3).Text)
                   End Using
               End Sub)
    End Sub

    <Fact> Public Sub MaxBidQuantityFollowsTheSameRulesAndOffersTheQuantity()
        Ui.Run(Sub(ui)
                   Using form As MainForm = OpenMainForm(ui)
                       Dim copyRow As ListViewItem = AddRow(form, "copy", CopyUrl, quantity:="5")
                       Dim relistRow As ListViewItem = AddRow(form, "relist", RelistUrl)
                       SelectAll(form)
                       ' Max bid 0 is refused; 9 exceeds the copy row's quantity 5, so the
                       ' prompt's Yes sets 5 instead, while 3 fits and is taken as typed.
                       form.maxBidNum.Text = "0"
                       form.btnUpdateMaxBidNum.PerformClick()
                       Assert.Equal("最大入札個数には、1～10000の有効な値を入力して下さい。", ui.LastMessage)
                       form.maxBidNum.Text = "9"
                       ui.Answers.Enqueue(DialogResult.Yes)
                       form.btnUpdateMaxBidNum.PerformClick()
                       ' Searches all messages rather than LastMessage, because the relist row's
                       ' partial-failure notice comes after the prompt.
                       Assert.Contains(ui.Messages, Function(m) m.StartsWith("最大入札個数に出品個数よりも大きい数が設定されました。"))
                       Assert.StartsWith("一部のオークションで最大入札個数の変更ができません。", ui.LastMessage)
                       Assert.Equal("5", copyRow.SubItems(4).Text)
                       Assert.Equal("変更なし", relistRow.SubItems(4).Text)
                       form.maxBidNum.Text = "3"
                       form.btnUpdateMaxBidNum.PerformClick()
                       Assert.Equal("3", copyRow.SubItems(4).Text)
                   End Using
               End Sub)
    End Sub

    <Fact> Public Sub StartPriceTakesCommasRefusesBadInputAndOffersTheBuyNowPrice()
        Ui.Run(Sub(ui)
                   Using form As MainForm = OpenMainForm(ui)
                       Dim first As ListViewItem = AddRow(form, "a", RelistUrl)
                       Dim second As ListViewItem = AddRow(form, "b", CopyUrl, buyNow:="1000")
                       SelectAll(form)
                       ' 0 is refused. "1,200" is read as 1200 for the row without a buy-now
                       ' price, while the row whose buy-now is 1000 prompts, and Yes caps its
                       ' start price at 1000.
                       form.minPrice.Text = "0"
                       form.btnUpdateMinPrice.PerformClick()
                       Assert.Equal("開始価格には、1円以上の有効な値を入力して下さい。", ui.LastMessage)
                       form.minPrice.Text = "1,200"
                       ui.Answers.Enqueue(DialogResult.Yes)
                       form.btnUpdateMinPrice.PerformClick()
                       Assert.Equal("1200", first.SubItems(5).Text)
                       Assert.StartsWith("開始価格に即落価格よりも高い価格が設定されました。", ui.LastMessage)
                       Assert.Equal("1000", second.SubItems(5).Text)
                       ' The refusal also clears the earlier 1200 back to 変更なし.
                       form.minPrice.Text = "abc"
                       form.btnUpdateMinPrice.PerformClick()
                       Assert.Equal("開始価格には、1円以上の有効な値を入力して下さい。", ui.LastMessage)
                       Assert.Equal("変更なし", first.SubItems(5).Text)
                   End Using
               End Sub)
    End Sub

    <Fact> Public Sub BuyNowPriceOffersTheStartPriceWhenBelowIt()
        Ui.Run(Sub(ui)
                   Using form As MainForm = OpenMainForm(ui)
                       form.btnUpdateMaxPrice.PerformClick()
                       Assert.Equal("即落価格を変更するオークションを選択して下さい。", ui.LastMessage)
                       Dim row As ListViewItem = AddRow(form, "a", RelistUrl, startPrice:="1000")
                       SelectAll(form)
                       ' A buy-now of 800 under the row's start price 1000 prompts, and Yes raises
                       ' it to 1000; "2,500" then passes with its comma removed.
                       form.maxPrice.Text = "800"
                       ui.Answers.Enqueue(DialogResult.Yes)
                       form.btnUpdateMaxPrice.PerformClick()
                       Assert.StartsWith("即落価格に開始価格よりも低い価格が設定されました。", ui.LastMessage)
                       Assert.Equal("1000", row.SubItems(6).Text)
                       form.maxPrice.Text = "2,500"
                       form.btnUpdateMaxPrice.PerformClick()
                       Assert.Equal("2500", row.SubItems(6).Text)
                   End Using
               End Sub)
    End Sub

    <Fact> Public Sub ColumnClickSortsNumbersAsNumbersAndFlipsTheDirection()
        Ui.Run(Sub(ui)
                   Using form As MainForm = OpenMainForm(ui)
                       ' Sorted as text, quantities 10, 9 and 100 would give 10,100,9; the
                       ' assertion expects numeric order 9,10,100.
                       AddRow(form, "b", CopyUrl & "0", quantity:="10")
                       AddRow(form, "c", CopyUrl & "1", quantity:="9")
                       AddRow(form, "a", CopyUrl & "2", quantity:="100")
                       Ui.ClickColumn(form.ListView1, 3)
                       Assert.Equal("9,10,100", String.Join(",", Column(form, 3)))
                       ' A second click on the same column reverses the order; a click on another
                       ' column sorts its text ascending.
                       Ui.ClickColumn(form.ListView1, 3)
                       Assert.Equal("100,10,9", String.Join(",", Column(form, 3)))
                       Ui.ClickColumn(form.ListView1, 0)
                       Assert.Equal("a,b,c", String.Join(",", Column(form, 0)))
                   End Using
               End Sub)
    End Sub

    <Fact> Public Sub CheckAllClearAllAndEmptyTheList()
        Ui.Run(Sub(ui)
                   Using form As MainForm = OpenMainForm(ui)
                       AddRow(form, "a", CopyUrl)
                       AddRow(form, "b", RelistUrl)
                       ' checkAll checks both rows and clearAll unchecks them; btnResetList then
                       ' removes the rows themselves.
                       form.checkAll.PerformClick()
                       Assert.Equal(2, form.ListView1.CheckedItems.Count)
                       form.clearAll.PerformClick()
                       Assert.Equal(0, form.ListView1.CheckedItems.Count)
                       form.btnResetList.PerformClick()
                       Assert.Equal(0, form.ListView1.Items.Count)
                   End Using
               End Sub)
    End Sub
End Class
