''' <summary>
''' Lets the user change a data logger's password using three text boxes: the old password, the new
''' password and a retyped copy. On load it checks the connection and the device, shows the logger
''' ID and serial number, and disables OK. Each box's TextChanged handler validates its text with
''' CheckText, writes a hint to its label and recomputes whether OK is enabled, using bConfirm to
''' carry whether the old password matched strLoggerPwd. On OK the device is queried again and every
''' check is repeated. The new password is then written, the logger is reset to fixed default
''' settings, and the form closes and asks for reconnection.
''' </summary>
Public Class formChangePwd

    ''' <summary>
    ''' Holds 1 when the old-password box equals strLoggerPwd and 0 otherwise; only
    ''' txtOldPwd_TextChanged sets it to 1, and the two new-password handlers enable OK only while
    ''' it is 1.
    ''' </summary>
    Private bConfirm As Byte = 0

    Private Sub formChangePwd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A nonzero result from GetDeviceSetting counts as a failed read; ResetComEnable is set
        ' before the form closes.
        If (GetDeviceSetting <> 0) Then
            ResetComEnable = True
            MsgBox("Connection error")
            Close()
            Return
        End If

        If (VerifyDevice() = False) Then
            ResetComEnable = True
            MsgBox("Device verify error")
            Close()
            Return
        End If

        ' Output settings start from the values just read, so any field btnOk_Click does not
        ' assign keeps the device's value.
        SetOutSetting = GetInSetting
        txtLoggerIDShow.Text = SetOutSetting.strLoggerID
        txtSNShow.Text = SetOutSetting.strSerialNo

        labOldInf.Text = Nothing
        labNewInf.Text = Nothing
        labRtNewInf.Text = Nothing
        txtOldPwd.Text = Nothing
        txtNewPwd.Text = Nothing
        txtRtNewPwd.Text = Nothing

        ' Starts with no confirmed old password, so OK stays off until all three boxes validate.
        bConfirm = 0
        btnOk.Enabled = False
    End Sub

    ''' <summary>
    ''' Returns 0 for empty text or text made only of ASCII letters, digits and underscores, 1 as
    ''' soon as a space is found, and 2 for any other character; characters are scanned left to
    ''' right, so "a b#" returns 1 and "ab#" returns 2.
    ''' </summary>
    Public Function CheckText(ByVal text As String) As Integer
        If (text.Length = 0) Then
            Return 0
        End If

        Dim i As Integer

        For i = 1 To text.Length
            ' Asc reads only the first character of the Mid substring, which is the character at
            ' position i.
            If (Asc(Mid(text, i, i)) = Asc(" ")) Then
                Return 1
            End If
            If ((Asc(Mid(text, i, i)) >= Asc("0") And Asc(Mid(text, i, i)) <= Asc("9")) = False AndAlso
                (Asc(Mid(text, i, i)) >= Asc("A") And Asc(Mid(text, i, i)) <= Asc("Z")) = False AndAlso
                (Asc(Mid(text, i, i)) >= Asc("a") And Asc(Mid(text, i, i)) <= Asc("z")) = False AndAlso
                (Asc(Mid(text, i, i)) <> Asc("_"))) Then
                Return 2
            End If
        Next
        Return 0
    End Function

    Private Sub txtOldPwd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOldPwd.TextChanged
        labOldInf.Text = Nothing

        Dim strInf As String = Nothing
        Dim iPwdLen As Integer = txtOldPwd.TextLength
        Dim iCheck As Integer
        Dim bOk As Boolean = False

        ' Any edit withdraws the earlier confirmation until the text matches strLoggerPwd again.
        bConfirm = 0

        If (iPwdLen = 0) Then
            strInf = Nothing
        Else
            iCheck = CheckText(txtOldPwd.Text)
            If iCheck = 1 Then
                strInf = SpaceIsNot
            ElseIf iCheck = 2 Then
                strInf = NotAvailable
            ElseIf (iPwdLen = strLoggerPwd.Length) Then
                Dim temp As String = txtOldPwd.Text
                txtOldPwd.Text = temp
                If (txtOldPwd.Text <> strLoggerPwd) Then
                    strInf = NotOldPwd
                Else
                    strInf = Nothing
                    bConfirm = 1
                    ' The lengths are equal here, so the bitwise And equals that length and the
                    ' test means both new-password boxes are non-empty; for example, 6 And 6 is 6.
                    If ((txtRtNewPwd.TextLength = txtNewPwd.TextLength) AndAlso ((txtRtNewPwd.TextLength And txtNewPwd.TextLength) <> 0)) Then
                        If (txtRtNewPwd.Text = txtNewPwd.Text) Then
                            bOk = True
                        End If
                    End If
                End If
            Else
                strInf = NotOldPwd
            End If
        End If

        labOldInf.Text = strInf
        btnOk.Enabled = bOk
    End Sub

    Private Sub txtNewPwd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNewPwd.TextChanged
        labNewInf.Text = Nothing

        Dim strInf As String = Nothing
        Dim iPwdLen As Integer = txtNewPwd.TextLength
        Dim iCheck As Integer
        Dim bOk As Boolean = False

        If (iPwdLen = 0) Then
            strInf = Nothing
        Else
            iCheck = CheckText(txtNewPwd.Text)
            If iCheck = 1 Then
                strInf = SpaceIsNot
            ElseIf iCheck = 2 Then
                strInf = NotAvailable
            ElseIf (iPwdLen > 0 And iPwdLen < 4) Then
                strInf = within4_8char
            Else
                Dim temp As String = txtNewPwd.Text
                txtNewPwd.Text = temp
                strInf = Nothing
                If ((txtRtNewPwd.TextLength And txtNewPwd.TextLength) <> 0) Then
                    ' OK needs the retyped copy to match and the old password to be confirmed; the
                    ' retype label's hint is cleared because the pair now agree.
                    If ((txtRtNewPwd.Text = txtNewPwd.Text) AndAlso bConfirm = 1) Then
                        bOk = True
                        labRtNewInf.Text = Nothing
                    End If
                End If
            End If
        End If

        labNewInf.Text = strInf
        btnOk.Enabled = bOk
    End Sub

    Private Sub txtRtNewPwd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRtNewPwd.TextChanged
        labRtNewInf.Text = Nothing

        Dim strInf As String = Nothing
        Dim iPwdLen As Integer = txtRtNewPwd.TextLength
        Dim iCheck As Integer
        Dim bOk As Boolean = False

        If (iPwdLen = 0) Then
            strInf = Nothing
        Else
            iCheck = CheckText(txtRtNewPwd.Text)
            If iCheck = 1 Then
                strInf = SpaceIsNot
            ElseIf iCheck = 2 Then
                strInf = NotAvailable
            Else
                Dim temp As String = txtRtNewPwd.Text
                txtRtNewPwd.Text = temp
                ' Unequal lengths go straight to the mismatch hint without comparing the text.
                If (txtRtNewPwd.TextLength = txtNewPwd.TextLength) Then
                    If (txtRtNewPwd.Text <> txtNewPwd.Text) Then
                        strInf = NewPwdNotMatch
                    Else
                        strInf = Nothing
                        If (bConfirm = 1) Then
                            bOk = True
                        End If
                    End If
                Else
                    strInf = NewPwdNotMatch
                End If
            End If
        End If

        labRtNewInf.Text = strInf
        btnOk.Enabled = bOk
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' The device is queried with GetDeviceSNPW and verified again before any checks; failures
        ' close the form as in the load handler.
        If (GetDeviceSNPW <> 0) Then
            ResetComEnable = True
            MsgBox("Connection error")
            Close()
            Return
        End If

        If (VerifyDevice() = False) Then
            ResetComEnable = True
            MsgBox("Device verify error")
            Close()
            Return
        End If

        Dim retint As Integer
        ' Every check from the TextChanged handlers is repeated here, and each failure shows the
        ' same generic message.
        retint = CheckText(txtOldPwd.Text)
        If retint <> 0 Then
            MsgBox("Change password error")
            Return
        End If

        retint = CheckText(txtNewPwd.Text)
        If retint <> 0 Then
            MsgBox("Change password error")
            Return
        End If

        retint = CheckText(txtRtNewPwd.Text)
        If retint <> 0 Then
            MsgBox("Change password error")
            Return
        End If

        If (txtOldPwd.TextLength <> strLoggerPwd.Length) Then
            MsgBox("Change password error")
            Return
        Else
            If (txtOldPwd.Text <> strLoggerPwd) Then
                MsgBox("Change password error")
                Return
            End If
        End If

        ' Because of And, this rejects only when both are shorter than 4; the equality test that
        ' follows rejects pairs of unequal length, so 3 and 5 characters fail there.
        If ((txtNewPwd.TextLength < 4) And (txtRtNewPwd.TextLength < 4)) Then
            MsgBox("Change password error")
            Return
        Else
            If (txtNewPwd.Text <> txtRtNewPwd.Text) Then
                MsgBox("Change password error")
                Return
            End If
        End If

        ' Rejects a new password equal to the old one.
        If ((txtOldPwd.Text = txtRtNewPwd.Text) And (txtOldPwd.Text = txtNewPwd.Text)) Then
            MsgBox("New and old password cannot be the same")
            Return
        End If

        ' When LoggerStatus is False after GetLogStatus, the user must confirm the loss of
        ' recorded data; answering No returns before anything is written.
        GetLogStatus()
        If LoggerStatus = False Then
            Dim msgresult As MsgBoxResult = MessageBox.Show("Changing password will stop recording immediately and reset logger to factory setting. All recorded data will be lost. Are you sure?", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
            If (msgresult = MsgBoxResult.No) Then
                Return
            End If
        End If

        If (txtOldPwd.Text = strLoggerPwd) Then
            If ((txtNewPwd.TextLength >= 4) And (txtRtNewPwd.TextLength >= 4)) Then
                If (txtNewPwd.Text = txtRtNewPwd.Text) Then
                    ' strLoggerPwd is updated before SetPwd. The rest of the block loads fixed
                    ' defaults into SetOutSetting: logging config 2, record mode 0, a 1-second
                    ' interval, channel 1 alarm status 0 with limits 70 and -20, and temperature
                    ' unit 0.
                    strLoggerPwd = txtNewPwd.Text
                    SetPwd()

                    SetOutSetting.bLoggingConfig = 2
                    SetLoggingConfig()

                    'set overwrite
                    SetOutSetting.bModeOfRec = 0
                    SetModeOfRecording()

                    'set interval
                    SetOutSetting.iIntervalMin = 0
                    SetOutSetting.iIntervalSec = 1
                    SetInterval()

                    SetOutSetting.bChAlStatus1 = 0

                    SetOutSetting.iChHiAldata1 = 70
                    SetOutSetting.iChLoAldata1 = -20

                    SetChAlarm(1)

                    SetOutSetting.bTemperatureUnit = 0
                    'temp unit
                    SetOutSetting.bData_Page1(7) = SetOutSetting.bTemperatureUnit

                    ' With the "yyyy-MM-dd HH:mm:ss" layout, Mid$ positions 3, 6, 9, 12, 15 and 18
                    ' each take two digits: the last two digits of the year, then month, day,
                    ' hour, minute and second; the time zone comes from SysTimeZoneH and
                    ' SysTimeZoneM, and all delays are zero.
                    Dim dTime As String = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                    'Time Stamp, set date and time
                    SetOutSetting.iYear = Val(Mid$(dTime, 3, 2))
                    SetOutSetting.iMon = Val(Mid$(dTime, 6, 2))
                    SetOutSetting.iDay = Val(Mid$(dTime, 9, 2))
                    SetOutSetting.iHour = Val(Mid$(dTime, 12, 2))
                    SetOutSetting.iMin = Val(Mid$(dTime, 15, 2))
                    SetOutSetting.iSec = Val(Mid$(dTime, 18, 2))
                    SetOutSetting.iTimeZoneH = SysTimeZoneH
                    SetOutSetting.iTimeZoneM = SysTimeZoneM
                    SetOutSetting.sDelayHour = 0
                    SetOutSetting.bDelayMinute = 0
                    SetOutSetting.bDelaySecond = 0
                    SetDateTime()
                    SetDelayTime()

                    'set overwrite
                    SetOutSetting.bModeOfRec = 0
                    SetModeOfRecording()

                    'set interval
                    SetOutSetting.iIntervalSec = 1
                    SetOutSetting.iIntervalMin = 0
                    SetInterval()

                    ' The wake-up must succeed before page 1 is written. Page 1 is then read back
                    ' into GetInSetting, and a ReadPage result of 1 counts as failure.
                    If (WakeUpCmd() = False) Then
                        MsgBox("Cannot find any datalogger")
                        Return
                    End If

                    If WritePage0_1(1, SetOutSetting.bData_Page1) <> 0 Then
                        MsgBox("Device setting error")
                        Return
                    End If

                    If (ReadPage(1, GetInSetting.bData_Page1) = 1) Then
                        MsgBox("Device setting error")
                        Return
                    End If

                    GetPwd()
                Else
                    MsgBox("Change password error")
                End If
            Else
                MsgBox("Change password error")
            End If
        Else
            MsgBox("Change password error")
            Return
        End If

        ' After the write sequence, ResetComEnable is set and the form closes, so the user has to
        ' reconnect.
        MsgBox("Password changed successfully. Please reconnect.")
        ResetComEnable = True
        Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub
End Class
