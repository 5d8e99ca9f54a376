''' <summary>
''' Checks MainForm's state right after it opens from reset settings with an encrypted password
''' stored. It expects fourteen end-day choices starting tomorrow with the fourth preselected, the
''' current hour, and 6回 as resubmit count. The first stock and tax choices should be selected, and
''' the password decrypted with the key that stored it. SettingUpdated should stay false and the
''' title should end in the trial mark.
''' </summary>
Public Class StartTests
    <Fact> Public Sub StartFillsTheChoicesDecryptsThePasswordAndMarksTheTrial()
        Ui.Run(Sub(ui)
                   ReRakuten2.My.Settings.Reset()
                   ReRakuten2.My.Settings.RakutenPassword = ReRakuten2.StringControl.EncryptString("secret-pw", PasswordKey)
                   Using form As ReRakuten2.MainForm = ShowMainForm(ui)
                       Assert.Equal(14, form.EndDay.Items.Count)
                       Assert.StartsWith(DateTime.Now.AddDays(1).ToString("yyyy/MM/dd"), CStr(form.EndDay.Items(0)))
                       Assert.StartsWith(DateTime.Now.AddDays(14).ToString("yyyy/MM/dd"), CStr(form.EndDay.Items(13)))
                       Assert.Equal(3, form.EndDay.SelectedIndex)
                       Assert.Equal(DateTime.Now.Hour, form.EndHour.SelectedIndex)
                       Assert.Equal("6回", form.ResubmitCount.SelectedItem)
                       Assert.Equal(0, form.StockConfirm.SelectedIndex)
                       Assert.Equal(0, form.TaxCode.SelectedIndex)
                       Assert.Equal("secret-pw", form.Password.Text)
                       Assert.False(ReRakuten2.My.Settings.SettingUpdated)
                       Assert.EndsWith("【お試し版】", form.Text)
                   End Using
               End Sub)
    End Sub
End Class
