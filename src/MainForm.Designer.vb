<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ListViewMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.checkAll = New System.Windows.Forms.ToolStripMenuItem
        Me.clearAll = New System.Windows.Forms.ToolStripMenuItem
        Me.MainMenu = New System.Windows.Forms.MenuStrip
        Me.基本操作ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.終了したオークション一覧を開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.チェックしたオークションを再出品リストに取り込むToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.再出品を実行するToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.再出品リストを空にするToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.ソフトウェアを終了するToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ライセンス管理ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.有効期限を確認するToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ライセンスキーを登録するToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ヘルプToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.オンラインマニュアルを開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.エラーレポートを生成するToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.btnResetList = New System.Windows.Forms.Button
        Me.btnStartResubmit = New System.Windows.Forms.Button
        Me.btnOpenClosedList = New System.Windows.Forms.Button
        Me.btnImportItem = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.StockConfirm = New System.Windows.Forms.ComboBox
        Me.TaxCode = New System.Windows.Forms.ComboBox
        Me.deleteOldItemFlg = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Interval = New System.Windows.Forms.TextBox
        Me.EndDay = New System.Windows.Forms.ComboBox
        Me.EndHour = New System.Windows.Forms.ComboBox
        Me.ResubmitCount = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.handlingNum = New System.Windows.Forms.TextBox
        Me.btnUpdateMaxPrice = New System.Windows.Forms.Button
        Me.maxBidNum = New System.Windows.Forms.TextBox
        Me.btnUpdateMinPrice = New System.Windows.Forms.Button
        Me.maxPrice = New System.Windows.Forms.TextBox
        Me.btnUpdateMaxBidNum = New System.Windows.Forms.Button
        Me.minPrice = New System.Windows.Forms.TextBox
        Me.btnUpdateHandlingNum = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.WebBrowser = New System.Windows.Forms.WebBrowser
        Me.SubmitTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label17 = New System.Windows.Forms.Label
        Me.forceCopyFlg = New System.Windows.Forms.CheckBox
        Me.UserID = New System.Windows.Forms.TextBox
        Me.Password = New System.Windows.Forms.TextBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.ListViewMenu.SuspendLayout()
        Me.MainMenu.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9})
        Me.ListView1.ContextMenuStrip = Me.ListViewMenu
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(165, 3)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(870, 159)
        Me.ListView1.TabIndex = 10
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "タイトル"
        Me.ColumnHeader1.Width = 190
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "前回終了日時"
        Me.ColumnHeader2.Width = 180
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "URL"
        Me.ColumnHeader3.Width = 0
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "出品個数"
        Me.ColumnHeader4.Width = 64
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "最大入札個数"
        Me.ColumnHeader5.Width = 89
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "開始価格"
        Me.ColumnHeader6.Width = 65
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "即落価格"
        Me.ColumnHeader7.Width = 65
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "販売形式"
        Me.ColumnHeader8.Width = 90
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "ステータス"
        Me.ColumnHeader9.Width = 105
        '
        'ListViewMenu
        '
        Me.ListViewMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.checkAll, Me.clearAll})
        Me.ListViewMenu.Name = "ListViewMenu"
        Me.ListViewMenu.Size = New System.Drawing.Size(340, 48)
        '
        'checkAll
        '
        Me.checkAll.Name = "checkAll"
        Me.checkAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.checkAll.Size = New System.Drawing.Size(339, 22)
        Me.checkAll.Text = "全てのオークションのチェックを入れる"
        '
        'clearAll
        '
        Me.clearAll.Name = "clearAll"
        Me.clearAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.clearAll.Size = New System.Drawing.Size(339, 22)
        Me.clearAll.Text = "全てのオークションのチェックを外す"
        '
        'MainMenu
        '
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.基本操作ToolStripMenuItem, Me.ライセンス管理ToolStripMenuItem, Me.ヘルプToolStripMenuItem})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(1047, 26)
        Me.MainMenu.TabIndex = 13
        Me.MainMenu.Text = "MenuStrip1"
        '
        '基本操作ToolStripMenuItem
        '
        Me.基本操作ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.終了したオークション一覧を開くToolStripMenuItem, Me.チェックしたオークションを再出品リストに取り込むToolStripMenuItem, Me.再出品を実行するToolStripMenuItem, Me.ToolStripMenuItem1, Me.再出品リストを空にするToolStripMenuItem, Me.ToolStripMenuItem2, Me.ソフトウェアを終了するToolStripMenuItem})
        Me.基本操作ToolStripMenuItem.Name = "基本操作ToolStripMenuItem"
        Me.基本操作ToolStripMenuItem.Size = New System.Drawing.Size(68, 22)
        Me.基本操作ToolStripMenuItem.Text = "基本操作"
        '
        '終了したオークション一覧を開くToolStripMenuItem
        '
        Me.終了したオークション一覧を開くToolStripMenuItem.Name = "終了したオークション一覧を開くToolStripMenuItem"
        Me.終了したオークション一覧を開くToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.終了したオークション一覧を開くToolStripMenuItem.Size = New System.Drawing.Size(290, 22)
        Me.終了したオークション一覧を開くToolStripMenuItem.Text = "ブラウザで終了した商品一覧を開く"
        '
        'チェックしたオークションを再出品リストに取り込むToolStripMenuItem
        '
        Me.チェックしたオークションを再出品リストに取り込むToolStripMenuItem.Name = "チェックしたオークションを再出品リストに取り込むToolStripMenuItem"
        Me.チェックしたオークションを再出品リストに取り込むToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.チェックしたオークションを再出品リストに取り込むToolStripMenuItem.Size = New System.Drawing.Size(290, 22)
        Me.チェックしたオークションを再出品リストに取り込むToolStripMenuItem.Text = "商品を再出品リストに取り込む"
        '
        '再出品を実行するToolStripMenuItem
        '
        Me.再出品を実行するToolStripMenuItem.Name = "再出品を実行するToolStripMenuItem"
        Me.再出品を実行するToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F8), System.Windows.Forms.Keys)
        Me.再出品を実行するToolStripMenuItem.Size = New System.Drawing.Size(290, 22)
        Me.再出品を実行するToolStripMenuItem.Text = "一括再出品を実行"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(287, 6)
        '
        '再出品リストを空にするToolStripMenuItem
        '
        Me.再出品リストを空にするToolStripMenuItem.Name = "再出品リストを空にするToolStripMenuItem"
        Me.再出品リストを空にするToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.再出品リストを空にするToolStripMenuItem.Size = New System.Drawing.Size(290, 22)
        Me.再出品リストを空にするToolStripMenuItem.Text = "再出品リストをリセット"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(287, 6)
        '
        'ソフトウェアを終了するToolStripMenuItem
        '
        Me.ソフトウェアを終了するToolStripMenuItem.Name = "ソフトウェアを終了するToolStripMenuItem"
        Me.ソフトウェアを終了するToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.ソフトウェアを終了するToolStripMenuItem.Size = New System.Drawing.Size(290, 22)
        Me.ソフトウェアを終了するToolStripMenuItem.Text = "ソフトウェアを終了"
        '
        'ライセンス管理ToolStripMenuItem
        '
        Me.ライセンス管理ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.有効期限を確認するToolStripMenuItem, Me.ライセンスキーを登録するToolStripMenuItem})
        Me.ライセンス管理ToolStripMenuItem.Name = "ライセンス管理ToolStripMenuItem"
        Me.ライセンス管理ToolStripMenuItem.Size = New System.Drawing.Size(104, 22)
        Me.ライセンス管理ToolStripMenuItem.Text = "ライセンス管理"
        '
        '有効期限を確認するToolStripMenuItem
        '
        Me.有効期限を確認するToolStripMenuItem.Name = "有効期限を確認するToolStripMenuItem"
        Me.有効期限を確認するToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.有効期限を確認するToolStripMenuItem.Text = "有効期限を確認する"
        '
        'ライセンスキーを登録するToolStripMenuItem
        '
        Me.ライセンスキーを登録するToolStripMenuItem.Name = "ライセンスキーを登録するToolStripMenuItem"
        Me.ライセンスキーを登録するToolStripMenuItem.Size = New System.Drawing.Size(220, 22)
        Me.ライセンスキーを登録するToolStripMenuItem.Text = "ライセンスキーを登録する"
        '
        'ヘルプToolStripMenuItem
        '
        Me.ヘルプToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.オンラインマニュアルを開くToolStripMenuItem, Me.エラーレポートを生成するToolStripMenuItem})
        Me.ヘルプToolStripMenuItem.Name = "ヘルプToolStripMenuItem"
        Me.ヘルプToolStripMenuItem.Size = New System.Drawing.Size(56, 22)
        Me.ヘルプToolStripMenuItem.Text = "ヘルプ"
        '
        'オンラインマニュアルを開くToolStripMenuItem
        '
        Me.オンラインマニュアルを開くToolStripMenuItem.Name = "オンラインマニュアルを開くToolStripMenuItem"
        Me.オンラインマニュアルを開くToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.オンラインマニュアルを開くToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.オンラインマニュアルを開くToolStripMenuItem.Text = "オンラインマニュアルを開く"
        '
        'エラーレポートを生成するToolStripMenuItem
        '
        Me.エラーレポートを生成するToolStripMenuItem.Name = "エラーレポートを生成するToolStripMenuItem"
        Me.エラーレポートを生成するToolStripMenuItem.Size = New System.Drawing.Size(254, 22)
        Me.エラーレポートを生成するToolStripMenuItem.Text = "エラーレポートを生成する"
        '
        'btnResetList
        '
        Me.btnResetList.Location = New System.Drawing.Point(12, 140)
        Me.btnResetList.Name = "btnResetList"
        Me.btnResetList.Size = New System.Drawing.Size(147, 23)
        Me.btnResetList.TabIndex = 21
        Me.btnResetList.Text = "リストをリセットする"
        Me.btnResetList.UseVisualStyleBackColor = True
        '
        'btnStartResubmit
        '
        Me.btnStartResubmit.Location = New System.Drawing.Point(12, 61)
        Me.btnStartResubmit.Name = "btnStartResubmit"
        Me.btnStartResubmit.Size = New System.Drawing.Size(147, 23)
        Me.btnStartResubmit.TabIndex = 18
        Me.btnStartResubmit.Text = "一括再出品を実行"
        Me.btnStartResubmit.UseVisualStyleBackColor = True
        '
        'btnOpenClosedList
        '
        Me.btnOpenClosedList.Location = New System.Drawing.Point(12, 2)
        Me.btnOpenClosedList.Name = "btnOpenClosedList"
        Me.btnOpenClosedList.Size = New System.Drawing.Size(147, 23)
        Me.btnOpenClosedList.TabIndex = 14
        Me.btnOpenClosedList.Text = "終了した商品一覧を開く"
        Me.btnOpenClosedList.UseVisualStyleBackColor = True
        '
        'btnImportItem
        '
        Me.btnImportItem.Location = New System.Drawing.Point(12, 31)
        Me.btnImportItem.Name = "btnImportItem"
        Me.btnImportItem.Size = New System.Drawing.Size(147, 23)
        Me.btnImportItem.TabIndex = 15
        Me.btnImportItem.Text = "商品リストを取り込む"
        Me.btnImportItem.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 94)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 12)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "楽天ID"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 118)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 12)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "パスワード"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.StockConfirm)
        Me.GroupBox1.Controls.Add(Me.TaxCode)
        Me.GroupBox1.Controls.Add(Me.deleteOldItemFlg)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Interval)
        Me.GroupBox1.Controls.Add(Me.EndDay)
        Me.GroupBox1.Controls.Add(Me.EndHour)
        Me.GroupBox1.Controls.Add(Me.ResubmitCount)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 162)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(951, 42)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(667, 17)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(53, 12)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "在庫確認"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(812, 17)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(41, 12)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "消費税"
        '
        'StockConfirm
        '
        Me.StockConfirm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StockConfirm.FormattingEnabled = True
        Me.StockConfirm.ItemHeight = 12
        Me.StockConfirm.Items.AddRange(New Object() {"変更しない", "する", "しない"})
        Me.StockConfirm.Location = New System.Drawing.Point(726, 14)
        Me.StockConfirm.Name = "StockConfirm"
        Me.StockConfirm.Size = New System.Drawing.Size(80, 20)
        Me.StockConfirm.TabIndex = 15
        '
        'TaxCode
        '
        Me.TaxCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TaxCode.FormattingEnabled = True
        Me.TaxCode.ItemHeight = 12
        Me.TaxCode.Items.AddRange(New Object() {"変更しない", "税込", "税別", "非課税"})
        Me.TaxCode.Location = New System.Drawing.Point(859, 14)
        Me.TaxCode.Name = "TaxCode"
        Me.TaxCode.Size = New System.Drawing.Size(80, 20)
        Me.TaxCode.TabIndex = 15
        '
        'deleteOldItemFlg
        '
        Me.deleteOldItemFlg.AutoSize = True
        Me.deleteOldItemFlg.Checked = My.MySettings.Default.DeleteFlag
        Me.deleteOldItemFlg.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "DeleteFlag", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.deleteOldItemFlg.Location = New System.Drawing.Point(499, 16)
        Me.deleteOldItemFlg.Name = "deleteOldItemFlg"
        Me.deleteOldItemFlg.Size = New System.Drawing.Size(168, 16)
        Me.deleteOldItemFlg.TabIndex = 14
        Me.deleteOldItemFlg.Text = "コピーした商品をリストから削除"
        Me.deleteOldItemFlg.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 17)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 12)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "終了日時"
        '
        'Interval
        '
        Me.Interval.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "SubmitInterval", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Interval.Location = New System.Drawing.Point(432, 14)
        Me.Interval.Name = "Interval"
        Me.Interval.Size = New System.Drawing.Size(38, 19)
        Me.Interval.TabIndex = 4
        Me.Interval.Text = My.MySettings.Default.SubmitInterval
        Me.Interval.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'EndDay
        '
        Me.EndDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EndDay.FormattingEnabled = True
        Me.EndDay.ItemHeight = 12
        Me.EndDay.Location = New System.Drawing.Point(71, 14)
        Me.EndDay.Name = "EndDay"
        Me.EndDay.Size = New System.Drawing.Size(107, 20)
        Me.EndDay.TabIndex = 1
        '
        'EndHour
        '
        Me.EndHour.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EndHour.FormattingEnabled = True
        Me.EndHour.Items.AddRange(New Object() {"0時台", "1時台", "2時台", "3時台", "4時台", "5時台", "6時台", "7時台", "8時台", "9時台", "10時台", "11時台", "12時台", "13時台", "14時台", "15時台", "16時台", "17時台", "18時台", "19時台", "20時台", "21時台", "22時台", "23時台"})
        Me.EndHour.Location = New System.Drawing.Point(184, 14)
        Me.EndHour.Name = "EndHour"
        Me.EndHour.Size = New System.Drawing.Size(59, 20)
        Me.EndHour.TabIndex = 2
        '
        'ResubmitCount
        '
        Me.ResubmitCount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ResubmitCount.FormattingEnabled = True
        Me.ResubmitCount.Items.AddRange(New Object() {"0回", "1回", "2回", "3回", "4回", "5回", "6回"})
        Me.ResubmitCount.Location = New System.Drawing.Point(320, 14)
        Me.ResubmitCount.Name = "ResubmitCount"
        Me.ResubmitCount.Size = New System.Drawing.Size(47, 20)
        Me.ResubmitCount.TabIndex = 3
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(249, 17)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(65, 12)
        Me.Label14.TabIndex = 13
        Me.Label14.Text = "自動再出品"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(373, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "出品間隔"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(476, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "秒"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.handlingNum)
        Me.GroupBox2.Controls.Add(Me.btnUpdateMaxPrice)
        Me.GroupBox2.Controls.Add(Me.maxBidNum)
        Me.GroupBox2.Controls.Add(Me.btnUpdateMinPrice)
        Me.GroupBox2.Controls.Add(Me.maxPrice)
        Me.GroupBox2.Controls.Add(Me.btnUpdateMaxBidNum)
        Me.GroupBox2.Controls.Add(Me.minPrice)
        Me.GroupBox2.Controls.Add(Me.btnUpdateHandlingNum)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 206)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(780, 42)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 12)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "個数"
        '
        'handlingNum
        '
        Me.handlingNum.Location = New System.Drawing.Point(47, 14)
        Me.handlingNum.Name = "handlingNum"
        Me.handlingNum.Size = New System.Drawing.Size(35, 19)
        Me.handlingNum.TabIndex = 1
        Me.handlingNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnUpdateMaxPrice
        '
        Me.btnUpdateMaxPrice.Location = New System.Drawing.Point(728, 13)
        Me.btnUpdateMaxPrice.Name = "btnUpdateMaxPrice"
        Me.btnUpdateMaxPrice.Size = New System.Drawing.Size(42, 23)
        Me.btnUpdateMaxPrice.TabIndex = 8
        Me.btnUpdateMaxPrice.Text = "変更"
        Me.btnUpdateMaxPrice.UseVisualStyleBackColor = True
        '
        'maxBidNum
        '
        Me.maxBidNum.Location = New System.Drawing.Point(236, 14)
        Me.maxBidNum.Name = "maxBidNum"
        Me.maxBidNum.Size = New System.Drawing.Size(35, 19)
        Me.maxBidNum.TabIndex = 3
        Me.maxBidNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnUpdateMinPrice
        '
        Me.btnUpdateMinPrice.Location = New System.Drawing.Point(496, 12)
        Me.btnUpdateMinPrice.Name = "btnUpdateMinPrice"
        Me.btnUpdateMinPrice.Size = New System.Drawing.Size(42, 23)
        Me.btnUpdateMinPrice.TabIndex = 6
        Me.btnUpdateMinPrice.Text = "変更"
        Me.btnUpdateMinPrice.UseVisualStyleBackColor = True
        '
        'maxPrice
        '
        Me.maxPrice.Location = New System.Drawing.Point(633, 14)
        Me.maxPrice.Name = "maxPrice"
        Me.maxPrice.Size = New System.Drawing.Size(70, 19)
        Me.maxPrice.TabIndex = 7
        Me.maxPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnUpdateMaxBidNum
        '
        Me.btnUpdateMaxBidNum.Location = New System.Drawing.Point(294, 12)
        Me.btnUpdateMaxBidNum.Name = "btnUpdateMaxBidNum"
        Me.btnUpdateMaxBidNum.Size = New System.Drawing.Size(42, 23)
        Me.btnUpdateMaxBidNum.TabIndex = 4
        Me.btnUpdateMaxBidNum.Text = "変更"
        Me.btnUpdateMaxBidNum.UseVisualStyleBackColor = True
        '
        'minPrice
        '
        Me.minPrice.Location = New System.Drawing.Point(401, 14)
        Me.minPrice.Name = "minPrice"
        Me.minPrice.Size = New System.Drawing.Size(70, 19)
        Me.minPrice.TabIndex = 5
        Me.minPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnUpdateHandlingNum
        '
        Me.btnUpdateHandlingNum.Location = New System.Drawing.Point(105, 12)
        Me.btnUpdateHandlingNum.Name = "btnUpdateHandlingNum"
        Me.btnUpdateHandlingNum.Size = New System.Drawing.Size(42, 23)
        Me.btnUpdateHandlingNum.TabIndex = 2
        Me.btnUpdateHandlingNum.Text = "変更"
        Me.btnUpdateHandlingNum.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(153, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 12)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "最大入札個数"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(88, 17)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(17, 12)
        Me.Label13.TabIndex = 13
        Me.Label13.Text = "個"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(342, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 12)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "開始価格"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(277, 17)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(17, 12)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "個"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(544, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(83, 12)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "即落/販売価格"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(477, 17)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(17, 12)
        Me.Label11.TabIndex = 13
        Me.Label11.Text = "円"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(709, 18)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(17, 12)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "円"
        '
        'WebBrowser
        '
        Me.WebBrowser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.WebBrowser.Location = New System.Drawing.Point(12, 1)
        Me.WebBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser.Name = "WebBrowser"
        Me.WebBrowser.ScriptErrorsSuppressed = True
        Me.WebBrowser.Size = New System.Drawing.Size(1023, 296)
        Me.WebBrowser.TabIndex = 25
        Me.WebBrowser.TabStop = False
        '
        'SubmitTimer
        '
        Me.SubmitTimer.Interval = 200
        '
        'Splitter1
        '
        Me.Splitter1.Cursor = System.Windows.Forms.Cursors.HSplit
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 277)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(1047, 5)
        Me.Splitter1.TabIndex = 26
        Me.Splitter1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.forceCopyFlg)
        Me.Panel1.Controls.Add(Me.ListView1)
        Me.Panel1.Controls.Add(Me.UserID)
        Me.Panel1.Controls.Add(Me.Password)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.btnResetList)
        Me.Panel1.Controls.Add(Me.btnImportItem)
        Me.Panel1.Controls.Add(Me.btnStartResubmit)
        Me.Panel1.Controls.Add(Me.btnOpenClosedList)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 26)
        Me.Panel1.MinimumSize = New System.Drawing.Size(802, 251)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1047, 251)
        Me.Panel1.TabIndex = 27
        '
        'Label17
        '
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(800, 232)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(212, 12)
        Me.Label17.TabIndex = 25
        Me.Label17.Text = "※商品リスト取り込み時に設定してください。"
        '
        'forceCopyFlg
        '
        Me.forceCopyFlg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.forceCopyFlg.AutoSize = True
        Me.forceCopyFlg.Location = New System.Drawing.Point(802, 213)
        Me.forceCopyFlg.Name = "forceCopyFlg"
        Me.forceCopyFlg.Size = New System.Drawing.Size(139, 16)
        Me.forceCopyFlg.TabIndex = 24
        Me.forceCopyFlg.Text = "コピー再出品を強制する"
        Me.forceCopyFlg.UseVisualStyleBackColor = True
        '
        'UserID
        '
        Me.UserID.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "RakutenUserID", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.UserID.Location = New System.Drawing.Point(68, 90)
        Me.UserID.Name = "UserID"
        Me.UserID.Size = New System.Drawing.Size(91, 19)
        Me.UserID.TabIndex = 19
        Me.UserID.Text = My.MySettings.Default.RakutenUserID
        '
        'Password
        '
        Me.Password.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "RakutenPassword", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Password.Location = New System.Drawing.Point(68, 115)
        Me.Password.Name = "Password"
        Me.Password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.Password.Size = New System.Drawing.Size(91, 19)
        Me.Password.TabIndex = 20
        Me.Password.Text = My.MySettings.Default.RakutenPassword
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.WebBrowser)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 282)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1047, 309)
        Me.Panel2.TabIndex = 28
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1047, 591)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MainMenu)
        Me.Name = "MainForm"
        Me.Text = "楽天オークション再出品ツール2.50"
        Me.ListViewMenu.ResumeLayout(False)
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents 基本操作ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 終了したオークション一覧を開くToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents チェックしたオークションを再出品リストに取り込むToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 再出品を実行するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 再出品リストを空にするToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ソフトウェアを終了するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ライセンス管理ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 有効期限を確認するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ライセンスキーを登録するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ヘルプToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents オンラインマニュアルを開くToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnResetList As System.Windows.Forms.Button
    Friend WithEvents btnStartResubmit As System.Windows.Forms.Button
    Friend WithEvents btnOpenClosedList As System.Windows.Forms.Button
    Friend WithEvents btnImportItem As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Password As System.Windows.Forms.TextBox
    Friend WithEvents UserID As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Interval As System.Windows.Forms.TextBox
    Friend WithEvents EndDay As System.Windows.Forms.ComboBox
    Friend WithEvents EndHour As System.Windows.Forms.ComboBox
    Friend WithEvents ResubmitCount As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents handlingNum As System.Windows.Forms.TextBox
    Friend WithEvents btnUpdateMaxPrice As System.Windows.Forms.Button
    Friend WithEvents maxBidNum As System.Windows.Forms.TextBox
    Friend WithEvents btnUpdateMinPrice As System.Windows.Forms.Button
    Friend WithEvents maxPrice As System.Windows.Forms.TextBox
    Friend WithEvents btnUpdateMaxBidNum As System.Windows.Forms.Button
    Friend WithEvents minPrice As System.Windows.Forms.TextBox
    Friend WithEvents btnUpdateHandlingNum As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents WebBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents SubmitTimer As System.Windows.Forms.Timer
    Friend WithEvents ListViewMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents checkAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents clearAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents エラーレポートを生成するToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents deleteOldItemFlg As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TaxCode As System.Windows.Forms.ComboBox
    Friend WithEvents forceCopyFlg As System.Windows.Forms.CheckBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents StockConfirm As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label

End Class
