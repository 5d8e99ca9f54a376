''' <summary>
''' A modal form that checks a product license against a remote check service and keeps the result
''' in Status, which isValid returns. The constructor runs checkExpire, which checks the stored
''' expiry against the stored hash and may reopen this form as a dialog or start a background check.
''' Both the save button and the background check load a query URL into WebBrowser1, and
''' DocumentCompleted handles the reply. AutoAuth records which path started the request. The
''' owner's title gets a trial-version marker while unlicensed and loses it on success.
''' </summary>
Public Class LicenseForm

    Sub New(ByVal ProductID As Integer, ByVal ProductName As String, ByVal ProductVersion As String, Optional ByVal ProductUrl As String = "http://www.licensevendor.example/")

        ' この呼び出しは、デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        labelProductName.Text = ProductName
        labelProductVersion.Text = ProductVersion
        Me.ProductID = ProductID
        Me.ProductUrl = ProductUrl

        ' Runs after the labels and ProductID are set, because the expiry hash uses ProductID and
        ' the expiry label. It can open this form modally from inside the constructor.
        checkExpire()
    End Sub
    Private ProductID As Integer
    Private ProductUrl As String
    Private AuthAPI As String = "http://www.licensevendor.example/license/check.php?"
    Private Status As Boolean = False
    ''' <summary>
    ''' Stays True until the user presses Save. While True, a successful reply only updates the
    ''' labels, without setting Status or closing the form.
    ''' </summary>
    Private AutoAuth As Boolean = True


    Private Sub btnBuyLicense_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBuyLicense.Click
        System.Diagnostics.Process.Start(ProductUrl)
    End Sub

    Private Sub btnSaveLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveLicense.Click
        ' Clears the licensed state before any checks. Replace removes the marker before appending
        ' it, so repeated clicks leave only one marker in the title.
        Status = False
        If Not Me.Owner Is Nothing Then
            Me.Owner.Text = Me.Owner.Text.Replace("【お試し版】", "") & "【お試し版】"
        End If

        If Me.UserID.Text = "" Then
            MessageBox.Show("ユーザーIDを入力して下さい。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        If Me.AuthCode.Text = "" Then
            MessageBox.Show("認証コードを入力して下さい。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        ' An "@" must exist at position 1 or later. "a@b" passes, but "@b" (index 0) and "ab" (-1)
        ' fail.
        If Me.UserID.Text.IndexOf("@") < 1 Then
            MessageBox.Show("ユーザーIDの形式が正しくありません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        If Me.AuthCode.Text.Length <> 8 Then
            MessageBox.Show("認証コードの形式が正しくありません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        'クリア
        Me.labelExpireDate.Text = "0000-00-00"
        Me.labelLeftDay.Text = ""
        ' The expiry and hash fields are cleared, so the old values do not remain if the new
        ' request fails.
        Me.Secret.Text = ""
        AutoAuth = False

        WebBrowser1.Navigate(AuthAPI & "uid=" & Me.UserID.Text & "&code=" & Me.AuthCode.Text & "&pid=" & Me.ProductID.ToString)
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        ' The reply is read as the page's visible text, and regular expressions pick out the tags
        ' from it.
        Dim Text As String = Me.WebBrowser1.Document.Body.InnerText
		Dim regPattern As String = "<status>(\d+)</status>"
		Dim reg As New System.Text.RegularExpressions.Regex(regPattern)
		Dim m As System.Text.RegularExpressions.Match = reg.Match(Text)

        If m.Success Then
            ' Status 0 means success. This compares the captured digits to a number through VB's
            ' implicit conversion.
            If m.Groups(1).Value = 0 Then
                regPattern = "<expire>([0-9\-]+)</expire>\s*<secret>([0-9a-f]{32})</secret>"
                reg = New System.Text.RegularExpressions.Regex(regPattern)
                m = reg.Match(Text)
                If m.Success Then
                    ' The secret is accepted only if it equals md5 of UserID, "!", ProductID and
                    ' the expire text. For UserID a@b and ProductID 7, the hashed string is a@b!7!
                    ' followed by the expiry.
                    If md5(Me.UserID.Text & "!" & ProductID.ToString & "!" & m.Groups(1).Value) = m.Groups(2).Value Then
                        Me.labelExpireDate.Text = m.Groups(1).Value
                        Me.Secret.Text = m.Groups(2).Value
                        Dim d As Date = DateTime.Parse(m.Groups(1).Value)
                        ' Gives the days from today to the expiry, so a past date gives a negative
                        ' count.
                        Me.labelLeftDay.Text = "（残り" & DateAndTime.DateDiff(DateInterval.Day, DateTime.Today, d, Microsoft.VisualBasic.FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1).ToString & "日）"
                        If AutoAuth = False Then
                            Status = True
                            MessageBox.Show("ライセンス認証に成功しました。", "認証成功", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Me.Close()
                            If Not Me.Owner Is Nothing Then
                                Me.Owner.Text = Me.Owner.Text.Replace("【お試し版】", "")
                            End If
                        End If
                    Else
                        MessageBox.Show("[E0012] レスポンスデータを解析できません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    MessageBox.Show("[E0011] レスポンスデータを解析できません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Else
                ' Any status code above 5 matches no case, so no message is shown.
                Select Case m.Groups(1).Value
                    Case 1
                        MessageBox.Show("[E0001] 認証サーバーに接続できません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 2
                        MessageBox.Show("[E0002] 認証サーバーに接続できません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 3
                        MessageBox.Show("[E0003] ユーザーIDが登録されていません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 4
                        MessageBox.Show("[E0004] 認証コードが正しくありません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 5
                        MessageBox.Show("[E0005] 有効期限が切れています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case 0
                        MessageBox.Show("[E0000] その他のエラーが発生しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
            End If
        Else
            MessageBox.Show("[E0010] 認証サーバーが応答しません。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Returns Status, which becomes True either through checkExpire with a valid, unexpired
    ''' license or through a successful save.
    ''' </summary>
    Public Function isValid()
        Return Status
    End Function
    Private Sub checkExpire()
        ' Skips everything when any stored field is empty, so Status stays False and no dialog
        ' appears.
        If UserID.Text = "" Or AuthCode.Text = "" Or Secret.Text = "" Then
            Return
        End If
        If md5(Me.UserID.Text & "!" & ProductID.ToString & "!" & Me.labelExpireDate.Text) <> Secret.Text Then
            MessageBox.Show("ライセンスの再認証を実施して下さい。", "認証済みファイルが確認できません", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' The settings expiry is reset to the placeholder date before the user is asked to
            ' authenticate again in the modal dialog.
            My.Settings.LicenseExpireDate = "0000-00-00"
            Me.ShowDialog()
            Return
        End If

        Dim day As Int32
        Try
            day = DateAndTime.DateDiff(DateInterval.Day, DateTime.Today, DateTime.Parse(Me.labelExpireDate.Text), Microsoft.VisualBasic.FirstDayOfWeek.Sunday, Microsoft.VisualBasic.FirstWeekOfYear.Jan1)
            Me.labelLeftDay.Text = "（残り" & day.ToString & "日）"
        Catch ex As Exception
            day = -1
            Me.labelLeftDay.Text = "（期限切れ）"
            Me.Owner.Text = Me.Owner.Text.Replace("【お試し版】", "") & "【お試し版】"
            Return
        End Try

        If day >= 0 Then
            Status = True
        Else
            If MessageBox.Show("ライセンスの有効期限が切れました。" & vbNewLine & "今すぐ更新手続きを行いますか？", "お知らせ", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = MsgBoxResult.Yes Then
                System.Diagnostics.Process.Start(ProductUrl)
            End If
            ' Clearing the secret means the next checkExpire returns at the empty-field check.
            Me.Secret.Text = ""
        End If

        ' With 0 to 5 days left, the license is valid but the user is asked whether to renew. For
        ' example, day 3 shows the prompt.
        If day <= 5 And day >= 0 Then
            If MessageBox.Show("ライセンスの有効期限が残り" & day.ToString() & "日となりました。" & vbNewLine & "今すぐ更新手続きを行いますか？", "お知らせ", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = MsgBoxResult.Yes Then
                System.Diagnostics.Process.Start(ProductUrl)
            End If
        End If

        ' With 6 to 9 days left, for example day 7, a check runs silently because AutoAuth is
        ' still True. At 10 days or more, nothing extra happens.
        If day < 10 And day > 5 Then
            WebBrowser1.Navigate(AuthAPI & "uid=" & Me.UserID.Text & "&code=" & Me.AuthCode.Text & "&pid=" & Me.ProductID.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Hashes the UTF-8 bytes and writes each byte as two lowercase hex digits. This gives 32
    ''' characters, the same form that DocumentCompleted expects for the secret.
    ''' </summary>
    Private Function md5(ByVal str As String)
        Dim src() As Byte = System.Text.Encoding.UTF8.GetBytes(str)
        Dim md5Crypt As New System.Security.Cryptography.MD5CryptoServiceProvider
        Dim dst() As Byte = md5Crypt.ComputeHash(src)
        Dim sb As New System.Text.StringBuilder()
        For Each b As Byte In dst
            sb.Append(b.ToString("x2"))
        Next
        Return sb.ToString()
    End Function
End Class
