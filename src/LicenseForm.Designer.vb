<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicenseForm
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
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.labelLeftDay = New System.Windows.Forms.Label
        Me.labelExpireDate = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnBuyLicense = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.btnSaveLicense = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.AuthCode = New System.Windows.Forms.TextBox
        Me.UserID = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Secret = New System.Windows.Forms.Label
        Me.labelProductVersion = New System.Windows.Forms.Label
        Me.labelProductName = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.labelLeftDay)
        Me.GroupBox2.Controls.Add(Me.labelExpireDate)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.btnBuyLicense)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.btnSaveLicense)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.AuthCode)
        Me.GroupBox2.Controls.Add(Me.UserID)
        Me.GroupBox2.Location = New System.Drawing.Point(21, 100)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(243, 143)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "ライセンス情報"
        '
        'labelLeftDay
        '
        Me.labelLeftDay.AutoSize = True
        Me.labelLeftDay.Location = New System.Drawing.Point(155, 24)
        Me.labelLeftDay.Name = "labelLeftDay"
        Me.labelLeftDay.Size = New System.Drawing.Size(0, 12)
        Me.labelLeftDay.TabIndex = 0
        '
        'labelExpireDate
        '
        Me.labelExpireDate.AutoSize = True
        Me.labelExpireDate.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "LicenseExpireDate", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.labelExpireDate.Location = New System.Drawing.Point(84, 24)
        Me.labelExpireDate.Name = "labelExpireDate"
        Me.labelExpireDate.Size = New System.Drawing.Size(65, 12)
        Me.labelExpireDate.TabIndex = 0
        Me.labelExpireDate.Text = My.MySettings.Default.LicenseExpireDate
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "有効期限"
        '
        'btnBuyLicense
        '
        Me.btnBuyLicense.Location = New System.Drawing.Point(124, 106)
        Me.btnBuyLicense.Name = "btnBuyLicense"
        Me.btnBuyLicense.Size = New System.Drawing.Size(103, 23)
        Me.btnBuyLicense.TabIndex = 3
        Me.btnBuyLicense.Text = "ライセンス購入"
        Me.btnBuyLicense.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(13, 75)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 12)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "認証コード"
        '
        'btnSaveLicense
        '
        Me.btnSaveLicense.Location = New System.Drawing.Point(15, 106)
        Me.btnSaveLicense.Name = "btnSaveLicense"
        Me.btnSaveLicense.Size = New System.Drawing.Size(103, 23)
        Me.btnSaveLicense.TabIndex = 2
        Me.btnSaveLicense.Text = "ライセンス認証"
        Me.btnSaveLicense.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 12)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "ユーザーID"
        '
        'AuthCode
        '
        Me.AuthCode.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "LicenseAuthCode", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.AuthCode.Location = New System.Drawing.Point(86, 72)
        Me.AuthCode.Name = "AuthCode"
        Me.AuthCode.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.AuthCode.Size = New System.Drawing.Size(141, 19)
        Me.AuthCode.TabIndex = 1
        Me.AuthCode.Text = My.MySettings.Default.LicenseAuthCode
        '
        'UserID
        '
        Me.UserID.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "LicenseUserID", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.UserID.Location = New System.Drawing.Point(86, 45)
        Me.UserID.Name = "UserID"
        Me.UserID.Size = New System.Drawing.Size(141, 19)
        Me.UserID.TabIndex = 0
        Me.UserID.Text = My.MySettings.Default.LicenseUserID
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Secret)
        Me.GroupBox1.Controls.Add(Me.labelProductVersion)
        Me.GroupBox1.Controls.Add(Me.labelProductName)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.WebBrowser1)
        Me.GroupBox1.Location = New System.Drawing.Point(21, 19)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(243, 75)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "製品情報"
        '
        'Secret
        '
        Me.Secret.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "LicenseSecret", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Secret.Location = New System.Drawing.Point(6, 15)
        Me.Secret.Name = "Secret"
        Me.Secret.Size = New System.Drawing.Size(0, 0)
        Me.Secret.TabIndex = 0
        Me.Secret.Text = My.MySettings.Default.LicenseSecret
        '
        'labelProductVersion
        '
        Me.labelProductVersion.AutoSize = True
        Me.labelProductVersion.Location = New System.Drawing.Point(84, 49)
        Me.labelProductVersion.Name = "labelProductVersion"
        Me.labelProductVersion.Size = New System.Drawing.Size(35, 12)
        Me.labelProductVersion.TabIndex = 0
        Me.labelProductVersion.Text = "-----"
        '
        'labelProductName
        '
        Me.labelProductName.AutoSize = True
        Me.labelProductName.Location = New System.Drawing.Point(84, 24)
        Me.labelProductName.Name = "labelProductName"
        Me.labelProductName.Size = New System.Drawing.Size(35, 12)
        Me.labelProductName.TabIndex = 0
        Me.labelProductName.Text = "-----"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(13, 49)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(50, 12)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "バージョン"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "製品名"
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(15, 18)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(0, 0)
        Me.WebBrowser1.TabIndex = 3
        Me.WebBrowser1.TabStop = False
        '
        'LicenseForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "LicenseForm"
        Me.Text = "ライセンスフォーム"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents labelExpireDate As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnBuyLicense As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnSaveLicense As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents AuthCode As System.Windows.Forms.TextBox
    Friend WithEvents UserID As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents labelProductVersion As System.Windows.Forms.Label
    Friend WithEvents labelProductName As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents labelLeftDay As System.Windows.Forms.Label
    Friend WithEvents Secret As System.Windows.Forms.Label
End Class
