Imports ReRakuten2

Public Class LicenseTests
    <Fact> Public Sub LicenceDialogChecksItsInputAndShowsTheServersRefusal()
        Ui.Run(Sub(ui)
                   Using form As MainForm = OpenMainForm(ui)
                       Dim seen As New List(Of String)
                       ' OnDialog runs when the menu click below opens the licence dialog. The
                       ' handler records the dialog's product name and version first, then works
                       ' through the entries and closes the dialog, so the click returns with the
                       ' list already filled.
                       ui.OnDialog = Sub(dialog)
                                         Dim license As LicenseForm = CType(dialog, LicenseForm)
                                         seen.Add(license.labelProductName.Text & " " & license.labelProductVersion.Text)
                                         For Each entry As String() In {New String() {"", ""}, New String() {"user@example.jp", ""}, New String() {"user.example.jp", "ABCD1234"}, New String() {"user@example.jp", "ABC"}, New String() {"user@example.jp", "ABCD1234"}}
                                             license.UserID.Text = entry(0)
                                             license.AuthCode.Text = entry(1)
                                             ' The message count is taken before each click, and
                                             ' the pump waits until it grows. This makes
                                             ' LastMessage the reply to this click, not one left
                                             ' over from the entry before it.
                                             Dim before As Integer = ui.Messages.Count
                                             license.btnSaveLicense.PerformClick()
                                             ui.Pump(Function() ui.Messages.Count > before)
                                             seen.Add(ui.LastMessage)
                                         Next
                                         license.Close()
                                     End Sub
                       form.有効期限を確認するToolStripMenuItem.PerformClick()
                       Assert.Equal({form.ProductName & " " & form.ProductVersion, "ユーザーIDを入力して下さい。", "認証コードを入力して下さい。", "ユーザーIDの形式が正しくありません。",
                                     "認証コードの形式が正しくありません。", "[E0003] ユーザーIDが登録されていません。"}, seen)
                       ' The refused licence leaves the title ending in the trial marker.
                       Assert.EndsWith("【お試し版】", form.Text)
                   End Using
               End Sub)
    End Sub

    ''' <summary>
    ''' A saved licence whose expiry lies far ahead, but whose secret does not match, must be
    ''' refused on start. The test expects the re-authentication message, exactly one licence dialog
    ''' among the other dialogs, and the saved expiry reset to 0000-00-00.
    ''' </summary>
    <Fact> Public Sub SavedLicenceWhoseSecretDoesNotMatchIsRefusedAtStart()
        Ui.Run(Sub(ui)
                   ReRakuten2.My.Settings.Reset()
                   ReRakuten2.My.Settings.LicenseUserID = "user@example.jp"
                   ReRakuten2.My.Settings.LicenseAuthCode = "ABCD1234"
                   ReRakuten2.My.Settings.LicenseSecret = "0123456789abcdef0123456789abcdef"
                   ReRakuten2.My.Settings.LicenseExpireDate = "2099-12-31"
                   ReRakuten2.My.Settings.Save()
                   Using form As MainForm = ShowMainForm(ui)
                       Assert.Contains("ライセンスの再認証を実施して下さい。", ui.Messages)
                       Assert.IsType(Of LicenseForm)(Assert.Single(ui.OtherDialogs))
                       Assert.Equal("0000-00-00", ReRakuten2.My.Settings.LicenseExpireDate)
                       Assert.EndsWith("【お試し版】", form.Text)
                   End Using
               End Sub)
    End Sub

    <Fact> Public Sub ErrorReportPutsTheRowsAndThePageOnTheClipboard()
        Ui.Run(Sub(ui)
                   Using form As MainForm = OpenMainForm(ui)
                       WebTests.WaitForPage(ui, form, "/portal/")
                       AddRow(form, "時計", "http://auction.example/item/copy/1", quantity:="2")
                       form.エラーレポートを生成するToolStripMenuItem.PerformClick()
                       Assert.StartsWith("エラーレポートを生成しました。", ui.LastMessage)
                       Dim report As String = Clipboard.GetText()
                       Assert.Contains("Version: 2.5.0.0", report)
                       ' The row appears in the report as its fields joined by bars. The quantity
                       ' set above shows as 2, and the unchanged columns show as 変更なし.
                       Assert.Contains("時計|2026年12月01日 (火) 10時00分|http://auction.example/item/copy/1|2|変更なし|変更なし|変更なし|||", report)
                       Assert.Contains("Current URL: http://www.relist-tools.example/software/rerakuten/portal/", report)
                       Assert.Contains("再出品ツールのポータルへようこそ。", report)
                   End Using
               End Sub)
    End Sub

    <Fact> Public Sub ExitSavesTheSettingsEncryptedAndTheNextStartLogsInWithThem()
        Ui.Run(Sub(ui)
                   ReRakuten2.My.Settings.Reset()
                   ReRakuten2.My.Settings.RakutenUserID = "seller@example.jp"
                   ' The password is stored only in its encrypted form. The new main form must
                   ' later show it decrypted as pass1234, which shows that EncryptString with
                   ' PasswordKey round-trips.
                   ReRakuten2.My.Settings.RakutenPassword = ReRakuten2.StringControl.EncryptString("pass1234", PasswordKey)
                   ReRakuten2.My.Settings.Save()
                   Environment.SetEnvironmentVariable("MONO_BROWSER_ENGINE", "webkit")
                   ' Watch acts once a visible main form exists. It changes two settings and then
                   ' clicks the exit menu item, which ends the Application.Run below and triggers
                   ' the save on exit.
                   ui.Watch = Sub()
                                  Dim main As MainForm = Application.OpenForms.OfType(Of MainForm)().FirstOrDefault(Function(f) f.Visible AndAlso Not f.IsDisposed)
                                  If main Is Nothing Then Return
                                  main.deleteOldItemFlg.Checked = True
                                  main.Interval.Text = "3"
                                  main.ソフトウェアを終了するToolStripMenuItem.PerformClick()
                              End Sub
                   ' My.Settings hooks its save on exit to the first My.Application it meets; each test
                   ' thread has a My.Application of its own, so this one is hooked afresh.
                   GetType(ReRakuten2.My.MySettings).GetField("addedHandler", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, False)
                   ReRakuten2.My.MyProject.Application.Run(New String() {})
                   ' Watch is cleared before the second main form opens, so it does not click exit
                   ' on that form too.
                   ui.Watch = Nothing
                   ReRakuten2.My.Settings.Reload()
                   Assert.NotEqual("pass1234", ReRakuten2.My.Settings.RakutenPassword)
                   Assert.True(ReRakuten2.My.Settings.DeleteFlag)
                   Assert.Equal("3", ReRakuten2.My.Settings.SubmitInterval)
                   Using form As MainForm = ShowMainForm(ui)
                       Assert.Equal("pass1234", form.Password.Text)
                       WebTests.WaitForPage(ui, form, "/portal/")
                       form.btnOpenClosedList.PerformClick()
                       WebTests.WaitForPage(ui, form, "ExhibitListFin", WebTests.ListMarker)
                   End Using
               End Sub)
    End Sub
End Class
