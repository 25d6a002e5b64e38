''' <summary>Change password job against the logger stand-in, and the password text rule.</summary>
Public Class ChangePwdTests

    ''' <summary>
    ''' Changes the logger's password from Cold_123 to Warm_456, then reconnects to show that the
    ''' old one is refused and the new one accepted.
    ''' </summary>
    <Fact>
    Sub ChangePasswordWritesTheNewOneAndOnlyItIsAcceptedAfterReconnecting()
        Using link As New LoggerLink()
            link.Connect()
            Dim okEnabled = False
            ' okEnabled captures btnOk.Enabled once all three boxes are filled, before the
            ' returned button is clicked.
            ClickAfterLoad(Forms.formChangePwd, Function(f)
                                                    f.txtOldPwd.Text = "Cold_123"
                                                    f.txtNewPwd.Text = "Warm_456"
                                                    f.txtRtNewPwd.Text = "Warm_456"
                                                    okEnabled = f.btnOk.Enabled
                                                    Return f.btnOk
                                                End Function)
            ' The dialog is opened through the main form's MI2Strip1 item, so its callback is
            ' registered before this click.
            Forms.DataloggerMain.MI2Strip1.PerformClick()
            Assert.True(okEnabled)
            Assert.Equal("Password changed successfully. Please reconnect.", link.Messages.Last())
            ' The program is expected to drop the connection after a change, so the test waits
            ' until ComEnable turns false before it reconnects.
            Assert.True(PumpUntil(Function() Not Global.SelmeZo.ComEnable))

            ' Reconnect: the old password is refused and the dialog stays open for the new one.
            LoggerLink.AutoConnect(Function(v)
                                       v.txtPwd.Text = "Cold_123"
                                       ' This click submits the old password inside the callback,
                                       ' and the returned btnOk then submits the new one in the
                                       ' same dialog.
                                       v.btnOk.PerformClick()
                                       v.txtPwd.Text = "Warm_456"
                                       Return v.btnOk
                                   End Function)
            ' The last message is still the refusal of Cold_123, because the accepted Warm_456
            ' adds none.
            Assert.Equal("Wrong Password", link.Messages.Last())
            Assert.True(Global.SelmeZo.ComEnable)
        End Using
    End Sub

    ''' <summary>
    ''' Worked cases: letters, digits and underscore give 0, and so does empty text; a space gives
    ''' 1; a hyphen, or the ä in pä55, gives 2.
    ''' </summary>
    <Theory>
    <InlineData("Ab_09", 0)>
    <InlineData("", 0)>
    <InlineData("ab c", 1)>
    <InlineData("ab-c", 2)>
    <InlineData("pä55", 2)>
    Sub CheckTextAllowsLettersDigitsAndUnderscore(ByVal text As String, ByVal result As Integer)
        Using f As New Global.SelmeZo.formChangePwd
            Assert.Equal(result, f.CheckText(text))
        End Using
    End Sub

    <Theory>
    <InlineData("Cold_12", "", "", "Wrong Password", "", "", False)>
    <InlineData("Cold_124", "", "", "Wrong Password", "", "", False)>
    <InlineData("Cold 123", "", "", "Space is not allowed", "", "", False)>
    <InlineData("Cold_123", "abc", "", "", Global.SelmeZo.GlobalVar.within4_8char, "", False)>
    <InlineData("Cold_123", "Warm_456", "Warm_457", "", "", "New password does not match", False)>
    <InlineData("Cold_123", "Warm_456", "Warm_456", "", "", "", True)>
    Sub EntriesAreCheckedAsTheyAreTyped(ByVal old As String, ByVal newPwd As String, ByVal retype As String,
                                        ByVal oldInf As String, ByVal newInf As String, ByVal retypeInf As String, ByVal ok As Boolean)
        ' strLoggerPwd is the shared value the old password is checked against, so each case sets
        ' it before the form is created.
        Global.SelmeZo.strLoggerPwd = "Cold_123"
        Using f As New Global.SelmeZo.formChangePwd
            f.txtOldPwd.Text = old
            f.txtNewPwd.Text = newPwd
            f.txtRtNewPwd.Text = retype
            ' The three labels are compared as one array, so a failing case shows all three texts
            ' at once.
            Assert.Equal({oldInf, newInf, retypeInf}, {f.labOldInf.Text, f.labNewInf.Text, f.labRtNewInf.Text})
            Assert.Equal(ok, f.btnOk.Enabled)
        End Using
    End Sub
End Class
