''' <summary>
''' Lets the user view and change a logger's settings, write them to the device, or restore factory
''' values. Load reads and verifies the device, copies the result into SetOutSetting and fills the
''' controls from it while blinit is False, so the change handlers stay idle. Once blinit turns
''' True, those handlers keep the start, end and duration fields in step through ReflashEndTimeText.
''' btnSave and btnRestore share one pattern: an optional warning about losing stored data, then
''' each field is put into SetOutSetting and passed to its Set routine, then page 0 and page 1 are
''' written by WritePage0_1 and the form closes. Clock readings pass through DaylightCHK, and
''' btnCheck takes one live reading.
''' </summary>
Public Class Settings
    ''' <summary>
    ''' Gate checked by every change handler and by the timer. It is False while Load fills the
    ''' controls, so setting SelectedIndex or Text there runs no handler logic. It turns True once
    ''' loading ends, and goes False again before pages are written or the form closes.
    ''' </summary>
    Dim blinit As Boolean = False
    Dim iNumOfEndAt As Integer
    Dim NowDate As Date
    ''' <summary>
    ''' Start moment picked in dtpDelayTime for the delayed-start configuration. ReflashEndTimeText
    ''' measures the end time and duration from it when cbLogCon index is 1, and btnSave derives the
    ''' start delay from it.
    ''' </summary>
    Dim NowTime As Date
    ''' <summary>
    ''' Shared by the seconds and minutes choices of cbSampleInterval. Indexes 0 to 5 read entries 0
    ''' to 5 as seconds; indexes 6 and up read entry (index minus 6) as minutes. So index 8 means
    ''' IntervalTable(2), which is 5 minutes, and index 14 means 120 minutes.
    ''' </summary>
    Public IntervalTable() As Integer = {1, 2, 5, 10, 15, 30, 60, 90, 120}
    ''' <summary>
    ''' Allowed alarm range for the current temperature unit, also used as fallback text. Unit index
    ''' 0 gives 70/-20, and index 1 gives 158/-4, the same limits after *1.8+32. Index 2 gives
    ''' 343/253, about the same limits after +273.15.
    ''' </summary>
    Dim MaxAlarmDef, MinAlarmDef As Integer
    Dim iCalMin, iCalSec As Integer
    Dim iResYear, iResMon, iResDay, iResHour, iResMin, iResSec As Integer
    ''' <summary>
    ''' Compares the controls, in a fixed order, with the values last read from the device and stops
    ''' at the first difference. CloseWaring then decides, so at most one prompt appears. Answering
    ''' No keeps the form open; Yes, or no difference at all, closes it.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        If cbTempUnit.SelectedIndex <> SetOutSetting.bTemperatureUnit Then
            If CloseWaring() = True Then
                Exit Sub
            End If
        ElseIf cbLogCon.SelectedIndex <> SetOutSetting.bLoggingConfig Then
            If CloseWaring() = True Then
                Exit Sub
            End If
        ElseIf cbModeRec.SelectedIndex <> SetOutSetting.bModeOfRec Then
            If CloseWaring() = True Then
                Exit Sub
            End If
        ElseIf chkbCh1Max.Checked <> CBool(SetOutSetting.bChAlStatus1 And 1) Then
            If CloseWaring() = True Then
                Exit Sub
            End If
        ElseIf chkbCh1Min.Checked <> CBool(SetOutSetting.bChAlStatus1 And 2) Then
            If CloseWaring() = True Then
                Exit Sub
            End If
        Else
            ' An empty alarm box is refilled with the unit's default before CInt, which cannot
            ' convert an empty string. That default stays as the box's text even if the user
            ' chooses to stay on the form.
            If txtCh1Max.Text.Length = 0 Then
                txtCh1Max.Text = MaxAlarmDef
            End If
            If CInt(txtCh1Max.Text) <> SetOutSetting.iChHiAldata1 Then
                If CloseWaring() = True Then
                    Exit Sub
                End If
            Else
                If txtCh1Min.Text.Length = 0 Then
                    txtCh1Min.Text = MinAlarmDef
                End If
                If CInt(txtCh1Min.Text) <> SetOutSetting.iChLoAldata1 Then
                    If CloseWaring() = True Then
                        Exit Sub
                    End If
                Else
                    ' Seconds choices (indexes 0 to 5) are compared with iIntervalSec and minute
                    ' choices with iIntervalMin, following the IntervalTable layout.
                    If cbSampleInterval.SelectedIndex <= 5 Then
                        If SetOutSetting.iIntervalSec <> IntervalTable(cbSampleInterval.SelectedIndex) Then
                            If CloseWaring() = True Then
                                Exit Sub
                            End If
                        End If
                    ElseIf cbSampleInterval.SelectedIndex >= 6 Then
                        If SetOutSetting.iIntervalMin <> IntervalTable(cbSampleInterval.SelectedIndex - 6) Then
                            If CloseWaring() = True Then
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Stopping the timer and clearing blinit first keeps Tick and the change handlers from
        ' acting while the form closes.
        SettingTimer.Enabled = False
        blinit = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns False only when the user answers Yes, meaning go ahead and close. Every other result
    ''' returns True, which btnClose takes as a reason to stay open.
    ''' </summary>
    Function CloseWaring() As Boolean
        Dim Value As MsgBoxResult

        Value = MessageBox.Show("Some settings are changed. Do you want to exit?", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If Value = vbYes Then
            Return False
        ElseIf Value = vbCancel Then
            Return True
        End If
        Return True
    End Function
    ''' <summary>
    ''' Clears blinit on every close path, including the closes done by Load, btnSave and
    ''' btnRestore.
    ''' </summary>
    Private Sub Settings_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        blinit = False
    End Sub
    ''' <summary>
    ''' Order matters here. The timer starts, the device is read and verified, and the read copy
    ''' becomes SetOutSetting. Controls are then filled while blinit is still False and the unit's
    ''' alarm range is chosen. Only after that does blinit turn True and ReflashEndTimeText
    ''' recompute the end time.
    ''' </summary>
    Private Sub Settings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tabSetting.SelectedIndex = 0
        SettingTimer.Interval = 500
        SettingTimer.Enabled = True
        ' A failed read or verification sets ResetComEnable and closes the form before anything is
        ' filled in.
        If GetDeviceSetting() <> 0 Then
            ResetComEnable = True
            MsgBox("Connection error")
            Me.Close()
            Exit Sub
        End If
        If Not (VerifyDevice()) Then
            ResetComEnable = True
            MsgBox("Device verify error")
            Me.Close()
            Exit Sub
        End If
        ' SetOutSetting starts as the settings just read. btnClose compares the controls against
        ' it, and btnSave and btnRestore overwrite it before writing.
        SetOutSetting = GetInSetting

        SettingConfiguration()

        ' The range follows the unit index that SettingConfiguration has just set from the device.
        ' With any other index, both limits keep their current values.
        If cbTempUnit.SelectedIndex = 0 Then
            MaxAlarmDef = 70
            MinAlarmDef = -20
        ElseIf cbTempUnit.SelectedIndex = 1 Then
            MaxAlarmDef = 158
            MinAlarmDef = -4
        ElseIf cbTempUnit.SelectedIndex = 2 Then
            MaxAlarmDef = 343
            MinAlarmDef = 253
        End If
        If cbModeRec.SelectedIndex = 1 Then
            txtEdDateTime.Enabled = False
            txtEdDateTime.Text = "YYYY-MM-DD HH:MI:SS"
        End If
        blinit = True
        ' Overwrites the end time written by SettingConfiguration with this routine's figure,
        ' except where config 2 or mode 1 leaves the box as placeholder text.
        ReflashEndTimeText()
    End Sub

    ''' <summary>
    ''' Switches the start controls to match the logging config. Index 0 shows the current clock as
    ''' start text, index 1 shows the delay picker seeded with the current clock, and index 2 puts
    ''' placeholder text in both the start and end boxes. Each branch ends by recomputing the end
    ''' time.
    ''' </summary>
    Private Sub cbLogCon_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbLogCon.SelectedIndexChanged
        If blinit = False Then Exit Sub
        If cbLogCon.SelectedIndex = 0 Then
            txtStDateTime.Visible = True
            txtStDateTime.Enabled = True
            txtEdDateTime.Enabled = True
            dtpDelayTime.Visible = False
            ' The shared NowDateTime is refreshed here because ReflashEndTimeText reads it as the
            ' start for configs 0 and 2.
            NowDateTime = Now()
            DaylightCHK(NowDateTime)
            txtStDateTime.Text = Format(NowDateTime, "yyyy-MM-dd HH:mm:ss")
            ReflashEndTimeText()
        ElseIf cbLogCon.SelectedIndex = 1 Then
            txtStDateTime.Visible = False
            txtEdDateTime.Enabled = True
            dtpDelayTime.Visible = True
            NowDateTime = Now()
            DaylightCHK(NowDateTime)
            ' Setting the picker fires dtpDelayTime_ValueChanged, which drops the seconds and
            ' stores the value in NowTime before the end time is recomputed.
            dtpDelayTime.Value = NowDateTime
            ReflashEndTimeText()
        ElseIf cbLogCon.SelectedIndex = 2 Then
            txtStDateTime.Visible = True
            txtStDateTime.Enabled = False
            dtpDelayTime.Visible = False
            txtStDateTime.Text = "YYYY-MM-DD HH-MI-SS"
            txtEdDateTime.Visible = True
            txtEdDateTime.Enabled = False
            txtEdDateTime.Text = "YYYY-MM-DD HH-MI-SS"
            ReflashEndTimeText()
        End If
    End Sub

    ''' <summary>
    ''' TextErrorChk takes the Text property ByRef, so VB writes the filtered string back into the
    ''' box. That assignment raises TextChanged again, and the second pass finds nothing to strip.
    ''' The three channel-name boxes below work the same way.
    ''' </summary>
    Private Sub txtLoggerID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLoggerID.TextChanged
        If blinit = False Then Exit Sub
        TextErrorChk(txtLoggerID.Text)
    End Sub
    Private Sub txtCh01Name_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCh01Name.TextChanged
        If blinit = False Then Exit Sub
        TextErrorChk(txtCh01Name.Text)
    End Sub
    Private Sub txtCh02Name_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCh02Name.TextChanged
        If blinit = False Then Exit Sub
        TextErrorChk(txtCh02Name.Text)
    End Sub
    Private Sub txtCh03Name_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCh03Name.TextChanged
        If blinit = False Then Exit Sub
        TextErrorChk(txtCh03Name.Text)
    End Sub
    ''' <summary>
    ''' Restores factory values on the device, but may first warn that stored data will be lost. Yes
    ''' tells the user to download and closes without writing; No writes the defaults; Cancel,
    ''' offered only by the three-button dialogs, leaves everything unchanged. DownloadFlag True
    ''' skips the warning.
    ''' </summary>
    Private Sub btnRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestore.Click
        ' LoggerStatus is read right after GetLogStatus and selects between the two groups of
        ' checks below.
        GetLogStatus()

        Dim Value As MsgBoxResult
        If LoggerStatus = True Then
            If SetOutSetting.bLoggingConfig = 1 Then
                If DownloadFlag = True Then
                    GoTo NoWarning
                Else
                    Value = MessageBox.Show("Saving the config will clear any previous data in the logger! You may want to download the data first.", "Warning", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)
                    If Value = vbYes Then
                        MsgBox("Please go to the download page to download the data")
                        GoTo PassData
                    ElseIf Value = vbCancel Then
                        Exit Sub
                    End If
                End If
            ElseIf SetOutSetting.bLoggingConfig = 2 Then
                ' When bDelayMinute is nonzero and bDelaySecond is zero, the warning is skipped.
                ' Both values come from the settings last read.
                If SetOutSetting.bDelayMinute <> 0 And SetOutSetting.bDelaySecond = 0 Then
                    GoTo NoWarning
                End If
                If DownloadFlag = True Then
                    GoTo NoWarning
                Else
                    Value = MessageBox.Show("Saving the config will clear any previous data in the logger! You may want to download the data first.", "Warning", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)
                    If Value = vbYes Then
                        MsgBox("Please go to the download page to download the data")
                        GoTo PassData
                    ElseIf Value = vbCancel Then
                        Exit Sub
                    End If
                End If
            Else
                If DownloadFlag = True Then
                    GoTo NoWarning
                Else
                    Value = MessageBox.Show("Saving the config will clear any previous data in the logger! You may want to download the data first.", "Warning", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)
                    If Value = vbYes Then
                        MsgBox("Please go to the download page to download the data")
                        GoTo PassData
                    ElseIf Value = vbCancel Then
                        Exit Sub
                    End If
                End If
            End If

        Else
            ' This test is true for every logging config except 2.
            If SetOutSetting.bLoggingConfig = 1 Or SetOutSetting.bLoggingConfig <> 2 Then
                Value = MessageBox.Show("Restore to factory will clear all settings and pervious data stored in the logger. Do you want to download the data first? Click 'No' to restore to factory.", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                If Value = vbYes Then
                    MsgBox("Please go to the download page to download the data")
                    GoTo PassData
                ElseIf Value = vbCancel Then
                    Exit Sub
                End If
            Else
                ' OR-ing the two delay parts gives 0 only when both are 0. In that case no warning
                ' is shown.
                If (SetOutSetting.bDelayMinute Or SetOutSetting.bDelaySecond) = 0 Then
                    GoTo NoWarning
                Else
                    Value = MessageBox.Show("Restore to factory will clear all settings and pervious data stored in the logger. Do you want to download the data first? Click 'No' to restore to factory.", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                    If Value = vbYes Then
                        MsgBox("Please go to the download page to download the data")
                        GoTo PassData
                    ElseIf Value = vbCancel Then
                        Exit Sub
                    End If
                End If

            End If
        End If

' Each factory value is put into SetOutSetting and then passed to its Set routine. Two bytes,
' bData_Page0(9) and bData_Page1(7), are set directly. Nothing here is sent by WritePage0_1 until
' both pages are complete.
NoWarning:
        SetOutSetting.strLoggerID = "11111111"
        SetLoggerID()
        SetOutSetting.strChannelName_1 = nothing
        SetChName(1)
        SetOutSetting.strChannelName_2 = nothing
        SetChName(2)
        SetOutSetting.strChannelName_3 = nothing
        SetChName(3)
        strLoggerPwd = "11111111"
        SetPwd()
        SetOutSetting.bFlashType = 1
        SetOutSetting.bData_Page0(9) = SetOutSetting.bFlashType
        SetOutSetting.bTemperatureUnit = 0
        SetOutSetting.bData_Page1(7) = SetOutSetting.bTemperatureUnit
        SetOutSetting.bLoggingConfig = 2
        SetLoggingConfig()
        Dim TmpDateTime As String
        ' The clock is formatted as yyyy-MM-dd HH:mm:ss and cut by position. Characters 3-4 give
        ' the two-digit year, 6-7 the month, 9-10 the day, 12-13 the hour, 15-16 the minute and
        ' 18-19 the second.
        TmpDateTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
        SetOutSetting.iYear = Val(Mid(TmpDateTime, 3, 2))
        SetOutSetting.iMon = Val(Mid(TmpDateTime, 6, 2))
        SetOutSetting.iDay = Val(Mid(TmpDateTime, 9, 2))
        SetOutSetting.iHour = Val(Mid(TmpDateTime, 12, 2))
        SetOutSetting.iMin = Val(Mid(TmpDateTime, 15, 2))
        ' Seconds are zeroed when the form currently shows the delayed-start config; otherwise
        ' they are taken from the clock.
        If cbLogCon.SelectedIndex = 1 Then
            SetOutSetting.iSec = 0
        Else
            SetOutSetting.iSec = Val(Mid(TmpDateTime, 18, 2))
        End If
        SetOutSetting.iTimeZoneH = SysTimeZoneH
        SetOutSetting.iTimeZoneM = SysTimeZoneM
        SetOutSetting.sDelayHour = 0
        SetOutSetting.bDelayMinute = 0
        SetOutSetting.bDelaySecond = 0
        SetDateTime()
        SetDelayTime()
        SetOutSetting.bModeOfRec = 0
        SetModeOfRecording()
        SetOutSetting.iIntervalSec = 1
        SetOutSetting.iIntervalMin = 0
        SetInterval()
        SetOutSetting.bChAlStatus1 = 0
        SetOutSetting.iChHiAldata1 = 70
        SetOutSetting.iChLoAldata1 = -20
        SetChAlarm(1)
        SetOutSetting.bChAlStatus2 = 0
        SetOutSetting.iChHiAldata2 = 0
        SetOutSetting.iChLoAldata2 = 0
        SetChAlarm(2)
        SetOutSetting.bChAlStatus3 = 0
        SetOutSetting.iChHiAldata3 = 0
        SetOutSetting.iChLoAldata3 = 0
        SetChAlarm(3)
        SetOutSetting.lTm = 0
        SetTm()
        ' blinit goes False before the writes. A failed write exits here with the form still open,
        ' but its guarded handlers idle.
        blinit = False
        ' Page 0 is written before page 1. A nonzero result from either one stops the procedure
        ' with an error message.
        If WritePage0_1(0, SetOutSetting.bData_Page0) <> 0 Then
            MsgBox("Device setting error")
            Exit Sub
        End If
        If WritePage0_1(1, SetOutSetting.bData_Page1) <> 0 Then
            MsgBox("Device setting error")
            Exit Sub
        End If
' Reached after writing, or directly when the user chose to download first. EnableDownload is True
' only when the last answer was Yes; when no dialog was shown, Value keeps its default, which is
' not Yes.
PassData:
        blinit = False
        DownloadFlag = False
        EnableDownload = (Value = vbYes)
        Me.Close()
    End Sub
    ''' <summary>
    ''' Writes the form's settings to the device. It calls GetDeviceSNPW and VerifyDevice, applies
    ''' the same download warning as btnRestore, and copies every control into SetOutSetting. It
    ''' then validates the alarm and sample-count fields and writes pages 0 and 1. Any validation
    ''' failure exits before WritePage0_1 and keeps the form open.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim Value As MsgBoxResult
        Dim TimeDiff As TimeSpan
        If GetDeviceSNPW() <> 0 Then
            ResetComEnable = True
            MsgBox("Connection error")
            Me.Close()
            Exit Sub
        End If
        If Not (VerifyDevice()) Then
            ResetComEnable = True
            MsgBox("Device verify error")
            Me.Close()
            Exit Sub
        End If
        ' This value is replaced at NoWarning before anything uses it.
        If cbLogCon.SelectedIndex <> 0 Then
            NowDateTime = Now()
        End If
        GetLogStatus()
        If LoggerStatus = True Then
            If SetOutSetting.bLoggingConfig = 1 Then
                If DownloadFlag = True Then
                    GoTo NoWarning
                End If
                ' These dialogs offer only Yes and No. Yes jumps to PassData without writing; No
                ' falls through to NoWarning.
                Value = MessageBox.Show("Saving new settings will clear all pervious data stored in the logger. Do you want to download the data first? Click 'No' to save the new settings.", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                If Value = vbYes Then
                    MsgBox("Please download the recorded data before saving new settings.")
                    GoTo PassData
                ElseIf Value = vbCancel Then
                    Exit Sub
                End If
            ElseIf SetOutSetting.bLoggingConfig = 2 Then
                If SetOutSetting.bDelayMinute <> 0 And SetOutSetting.bDelaySecond = 0 Then
                    GoTo NoWarning
                End If
                If DownloadFlag = True Then
                    GoTo NoWarning
                End If
                Value = MessageBox.Show("Saving new settings will clear all pervious data stored in the logger. Do you want to download the data first? Click 'No' to save the new settings.", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                If Value = vbYes Then
                    MsgBox("Please download the recorded data before saving new settings.")
                    GoTo PassData
                ElseIf Value = vbCancel Then
                    Exit Sub
                End If
            Else
                If DownloadFlag = True Then
                    GoTo NoWarning
                End If
                Value = MessageBox.Show("Saving new settings will clear all pervious data stored in the logger. Do you want to download the data first? Click 'No' to save the new settings.", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                If Value = vbYes Then
                    MsgBox("Please download the recorded data before saving new settings.")
                    GoTo PassData
                ElseIf Value = vbCancel Then
                    Exit Sub
                End If
            End If
        Else
            If SetOutSetting.bLoggingConfig = 1 Or SetOutSetting.bLoggingConfig <> 2 Then
                Value = MessageBox.Show("Saving new settings will clear all pervious data stored in the logger. Do you want to download the data first? Click 'No' to save the new settings.", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                If Value = vbYes Then
                    MsgBox("Please download the recorded data before saving new settings.")
                    GoTo PassData
                ElseIf Value = vbCancel Then
                    Exit Sub
                End If
            Else
                If (SetOutSetting.bDelayMinute Or SetOutSetting.bDelaySecond) = 0 Then
                    GoTo NoWarning
                End If
                Value = MessageBox.Show("Saving new settings will clear all pervious data stored in the logger. Do you want to download the data first? Click 'No' to save the new settings.", "Warning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                If Value = vbYes Then
                    MsgBox("Please download the recorded data before saving new settings.")
                    GoTo PassData
                ElseIf Value = vbCancel Then
                    Exit Sub
                End If
            End If
        End If


NoWarning:
        ' NowDateTime is taken once here and adjusted for daylight saving. The non-immediate
        ' configs below use it both for the stored start time and for the delay.
        NowDateTime = Now()
        DaylightCHK(NowDateTime)
        SetOutSetting.strLoggerID = txtLoggerID.Text
        SetLoggerID()
        SetOutSetting.strChannelName_1 = txtCh01Name.Text
        SetChName(1)
        SetOutSetting.strChannelName_2 = txtCh02Name.Text
        SetChName(2)
        SetOutSetting.strChannelName_3 = txtCh03Name.Text
        SetChName(3)
        SetOutSetting.bFlashType = 1
        SetOutSetting.bData_Page0(9) = SetOutSetting.bFlashType
        SetOutSetting.bTemperatureUnit = cbTempUnit.SelectedIndex
        SetOutSetting.bData_Page1(7) = SetOutSetting.bTemperatureUnit
        SetOutSetting.bLoggingConfig = cbLogCon.SelectedIndex
        SetLoggingConfig()

        ' Config 0 stores a fresh clock reading and a zero delay.
        If SetOutSetting.bLoggingConfig = 0 Then
            Dim TmpNowDateTime As Date
            Dim TmpDateTime As String
            TmpNowDateTime = Now()
            DaylightCHK(TmpNowDateTime)
            TmpDateTime = Format(TmpNowDateTime, "yyyy-MM-dd HH:mm:ss")
            SetOutSetting.iYear = Val(Mid(TmpDateTime, 3, 2))
            SetOutSetting.iMon = Val(Mid(TmpDateTime, 6, 2))
            SetOutSetting.iDay = Val(Mid(TmpDateTime, 9, 2))
            SetOutSetting.iHour = Val(Mid(TmpDateTime, 12, 2))
            SetOutSetting.iMin = Val(Mid(TmpDateTime, 15, 2))
            SetOutSetting.iSec = Val(Mid(TmpDateTime, 18, 2))
            SetOutSetting.iTimeZoneH = SysTimeZoneH
            SetOutSetting.iTimeZoneM = SysTimeZoneM
            SetOutSetting.sDelayHour = 0
            SetOutSetting.bDelayMinute = 0
            SetOutSetting.bDelaySecond = 0
        Else
            Dim TmpDateTime As String
            TmpDateTime = Format(NowDateTime, "yyyy-MM-dd HH:mm:ss")
            SetOutSetting.iYear = Val(Mid(TmpDateTime, 3, 2))
            SetOutSetting.iMon = Val(Mid(TmpDateTime, 6, 2))
            SetOutSetting.iDay = Val(Mid(TmpDateTime, 9, 2))
            SetOutSetting.iHour = Val(Mid(TmpDateTime, 12, 2))
            SetOutSetting.iMin = Val(Mid(TmpDateTime, 15, 2))
            If cbLogCon.SelectedIndex = 1 Then
                SetOutSetting.iSec = Val(Mid(TmpDateTime, 18, 2))
            Else
                SetOutSetting.iSec = Val(Mid(TmpDateTime, 18, 2))
            End If
            SetOutSetting.iTimeZoneH = SysTimeZoneH
            SetOutSetting.iTimeZoneM = SysTimeZoneM
            ' The picked time must lie between now and now plus 24 hours. The delay is the
            ' difference split into hours, minutes, and seconds plus one. For example, now
            ' 10:00:25 and a pick of 10:05:00 give 0 h, 4 min and 36 s.
            If SetOutSetting.bLoggingConfig = 1 Then
                NowTime = dtpDelayTime.Value
                If NowTime < NowDateTime Then
                    MsgBox("Delay Time cannot be more than 24 hours or negative")
                    Exit Sub
                End If
                If NowTime > NowDateTime.AddHours(24) Then
                    MsgBox("Delay Time cannot be more than 24 hours or negative")
                    Exit Sub
                End If
                TimeDiff = NowTime.Subtract(NowDateTime)
                SetOutSetting.sDelayHour = TimeDiff.Hours
                SetOutSetting.bDelayMinute = TimeDiff.Minutes
                SetOutSetting.bDelaySecond = TimeDiff.Seconds + 1

            ElseIf SetOutSetting.bLoggingConfig = 2 Then
                SetOutSetting.sDelayHour = 0
                SetOutSetting.bDelayMinute = 0
                SetOutSetting.bDelaySecond = 0
            End If
            ' The delay seconds are then forced so that they and iSec add up to 60. In the
            ' example, 36+25 is 61, so bDelaySecond becomes 35. For config 2 with iSec 25, the
            ' zero delay also becomes 35, and with iSec 0 it becomes 60.
            If (SetOutSetting.bDelaySecond + SetOutSetting.iSec) <> 60 Then
                SetOutSetting.bDelaySecond = 60 - SetOutSetting.iSec
            End If
        End If

        SetDateTime()
        SetDelayTime()
        ' A seconds choice clears iIntervalMin and a minute choice clears iIntervalSec, so only
        ' one of the two is nonzero. SettingConfiguration relies on this when mapping back to an
        ' index.
        If cbSampleInterval.SelectedIndex <= 5 Then
            SetOutSetting.iIntervalSec = IntervalTable(cbSampleInterval.SelectedIndex)
            SetOutSetting.iIntervalMin = 0
        ElseIf cbSampleInterval.SelectedIndex >= 6 Then
            SetOutSetting.iIntervalSec = 0
            SetOutSetting.iIntervalMin = IntervalTable(cbSampleInterval.SelectedIndex - 6)
        End If
        SetInterval()
        SetOutSetting.bModeOfRec = cbModeRec.SelectedIndex
        SetModeOfRecording()
        ' The alarm status bytes are rebuilt from the check boxes, with bit value 1 for max and 2
        ' for min. Both boxes checked gives 3.
        SetOutSetting.bChAlStatus1 = 0
        SetOutSetting.bChAlStatus2 = 0
        SetOutSetting.bChAlStatus3 = 0
        If chkbCh1Max.Checked = True Then
            SetOutSetting.bChAlStatus1 = SetOutSetting.bChAlStatus1 Or 1
        End If
        If chkbCh1Min.Checked = True Then
            SetOutSetting.bChAlStatus1 = SetOutSetting.bChAlStatus1 Or 2
        End If
        ' Checks run in order: both boxes filled, max inside MinAlarmDef..MaxAlarmDef, min inside
        ' the same range, and max not below min. With unit index 1 the range is -4 to 158, so a
        ' max of 160 stops here.
        If txtCh1Max.Text.Length = 0 Or txtCh1Min.Text.Length = 0 Then
            MsgBox("Please give alarm value")
            Exit Sub
        ElseIf CInt(txtCh1Max.Text) > MaxAlarmDef Or CInt(txtCh1Max.Text) < MinAlarmDef Then
            MsgBox("Max alarm value out of range")
            Exit Sub
        ElseIf CInt(txtCh1Min.Text) > MaxAlarmDef Or CInt(txtCh1Min.Text) < MinAlarmDef Then
            MsgBox("Min alarm value out of range")
            Exit Sub
        ElseIf CInt(txtCh1Max.Text) < CInt(txtCh1Min.Text) Then
            MsgBox("Max alarm value can not less than Min alarm value")
            Exit Sub
        ElseIf CInt(txtCh1Min.Text) > CInt(txtCh1Max.Text) Then
            MsgBox("Min alarm value can not more than Max alarm value")
            Exit Sub
        End If
        ' The strings are converted on assignment; they have already passed CInt in the checks
        ' above.
        SetOutSetting.iChHiAldata1 = (txtCh1Max.Text)
        SetOutSetting.iChLoAldata1 = (txtCh1Min.Text)
        SetChAlarm(1)
        ' Channel 2 alarms apply only for bProductMode 1, 2 or 3, and channel 3 only for 2 or 3;
        ' other modes store zeros. These two channels need only numeric text and get no range
        ' check.
        If SetOutSetting.bProductMode = 1 Or SetOutSetting.bProductMode = 2 Or SetOutSetting.bProductMode = 3 Then
            If chkbCh2Max.Checked = True Then
                SetOutSetting.bChAlStatus2 = SetOutSetting.bChAlStatus2 Or 1
            End If
            If chkbCh2Min.Checked = True Then
                SetOutSetting.bChAlStatus2 = SetOutSetting.bChAlStatus2 Or 2
            End If
            If Not IsNumeric(txtCh2Max.Text) Or Not IsNumeric(txtCh2Min.Text) Then
                MsgBox("Please give alarm value")
                Exit Sub
            End If
            SetOutSetting.iChHiAldata2 = txtCh2Max.Text
            SetOutSetting.iChLoAldata2 = txtCh2Min.Text
        Else
            SetOutSetting.bChAlStatus2 = 0
            SetOutSetting.iChHiAldata2 = 0
            SetOutSetting.iChLoAldata2 = 0
        End If
        SetChAlarm(2)
        If SetOutSetting.bProductMode = 2 Or SetOutSetting.bProductMode = 3 Then
            If chkbCh3Max.Checked = True Then
                SetOutSetting.bChAlStatus3 = SetOutSetting.bChAlStatus3 Or 1
            End If
            If chkbCh3Min.Checked = True Then
                SetOutSetting.bChAlStatus3 = SetOutSetting.bChAlStatus3 Or 2
            End If
            If Not IsNumeric(txtCh3Max.Text) Or Not IsNumeric(txtCh3Min.Text) Then
                MsgBox("Please give alarm value")
                Exit Sub
            End If
            SetOutSetting.iChHiAldata3 = (txtCh3Max.Text)
            SetOutSetting.iChLoAldata3 = (txtCh3Min.Text)
        Else
            SetOutSetting.bChAlStatus3 = 0
            SetOutSetting.iChHiAldata3 = 0
            SetOutSetting.iChLoAldata3 = 0
        End If

        SetChAlarm(3)
        ' Mode 2 needs a nonzero sample count, stored in lTm. Every other mode stores 0.
        If SetOutSetting.bModeOfRec = 2 Then
            If txtSampleLog.Text.Length = 0 Then
                MsgBox("Sample of number value is invalid")
                Exit Sub
            ElseIf CInt(txtSampleLog.Text) = 0 Then
                MsgBox("Sample of number value is invalid")
                Exit Sub
            Else
                SetOutSetting.lTm = CInt(txtSampleLog.Text)
            End If
        Else
            SetOutSetting.lTm = 0
        End If
        SetTm()
        blinit = False
        If WritePage0_1(0, SetOutSetting.bData_Page0) <> 0 Then
            MsgBox("Device setting error")
            Exit Sub
        End If
        If WritePage0_1(1, SetOutSetting.bData_Page1) <> 0 Then
            MsgBox("Device setting error")
            Exit Sub
        End If
' Shared exit with btnRestore: DownloadFlag is cleared, EnableDownload is set from the last
' answer, and the form closes.
PassData:
        blinit = False
        DownloadFlag = False
        EnableDownload = (Value = vbYes)
        Me.Close()
    End Sub
    Function AlarmTextNumCheck(ByRef text As String) As Boolean
        Dim I As Integer
        Dim a As UInt16 = 0
        If text.Length = 0 Then
            text = nothing
            Return False
        End If
        For I = 1 To text.Length
            a = Asc(Mid(text, I, I))
            If I = 1 Then
                If a < &H30 Or a > &H39 Then
                    If a <> &H2D Then
                        MsgBox("Please key in correct number")
                        Return False
                    End If
                End If
            Else

                If a < &H30 Or a > &H39 Then
                    MsgBox("Please key in correct number")
                    Return False
                End If

            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Tests only the last character, the one just typed. A non-digit is removed, the result is
    ''' written back through ByRef, and False is returned. Empty text returns False with no message.
    ''' </summary>
    Function TextNumCheck(ByRef text As String) As Boolean
        Dim a As UInt16 = 0
        If text.Length = 0 Then
            text = ""
            Return False
        End If
        a = Asc(Mid(text, text.Length, text.Length))
        If a >= &H30 And a <= &H39 Then

        Else
            MsgBox("Please key in correct number")
            text = text.Remove(text.Length - 1, 1)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Strips every character outside the allowed set: letters, digits, underscore and a fixed
    ''' group of punctuation codes. One message is shown if anything was removed. S counts removals
    ''' so far, so the index into strTmp shifts left: in a text of a, space, b, the space at I=2 is
    ''' removed at index 1 and S becomes 1. Always returns True.
    ''' </summary>
    Function TextErrorChk(ByRef text As String) As Boolean
        Dim I As Integer
        Dim a As UInt16 = 0
        Dim strTmp As String = text
        Dim S As Integer = 0
        Dim bChk As Boolean = False
        If text.Length = 0 Then
            text = ""
            Return True
        End If
        For I = 1 To text.Length
            a = Asc(Mid(text, I, I))
            If (a <> &H21) AndAlso (a < &H23 Or a > &H26) AndAlso (a < &H28 Or a > &H2B) AndAlso (a <> &H2D) AndAlso (a <> &H40) AndAlso (a <> &H3D) AndAlso (a <> &H5E) AndAlso (a <> &H7E) AndAlso (a < &H30 Or a > &H39) AndAlso (a < &H61 Or a > &H7A) AndAlso (a < &H41 Or a > &H5A) AndAlso (a <> &H5F) Then
                bChk = True
                strTmp = strTmp.Remove(I - 1 - S, 1)
                S = S + 1
            End If
        Next
        text = strTmp
        If (bChk = True) Then
            MsgBox("Invalid character")
        End If
        Return True
    End Function
    ''' <summary>
    ''' Switches the sample-count controls to match the recording mode. 62000 is shown as the number
    ''' of samples available, and mode 2 shows the entered count against it.
    ''' </summary>
    Private Sub cbModeRec_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbModeRec.SelectedIndexChanged
        If blinit = False Then Exit Sub
        If cbModeRec.SelectedIndex = 0 Then  'one shot
            labNoSample.Enabled = True
            labNoSample.Text = "62000"
            txtLogTime.Enabled = True
            labSampleLog.Enabled = False
            txtSampleLog.Enabled = False
            txtSampleLog.Text = "0"
            txtEdDateTime.Enabled = True
        ElseIf cbModeRec.SelectedIndex = 1 Then   'stop when full
            labSampleLog.Enabled = False
            labNoSample.Enabled = False
            labNoSample.Text = "62000"
            txtLogTime.Enabled = False
            txtLogTime.Text = "--:--:--:--"
            txtSampleLog.Enabled = False
            txtSampleLog.Text = "0"
            txtEdDateTime.Enabled = False
            txtEdDateTime.Text = "YYYY-MM-DD HH:MI:SS"
        ElseIf cbModeRec.SelectedIndex = 2 Then  'log for sample
            txtLogTime.Enabled = True
            txtLogTime.Text = "--:--:--:--"
            txtEdDateTime.Enabled = True
            labSampleLog.Enabled = True
            txtSampleLog.Enabled = True
            labNoSample.Enabled = True
            If txtSampleLog.TextLength = 0 Then
                labNoSample.Text = "0 out of possible 62000"
            Else
                labNoSample.Text = txtSampleLog.Text & " out of possible 62000"
            End If
        End If
        ReflashEndTimeText()
    End Sub

    ''' <summary>
    ''' In mode 2 it strips non-digits, caps the count at 62000 by dropping the last typed digit,
    ''' and normalises the text through CInt, so 007 becomes 7. Each assignment to Text re-enters
    ''' this handler, which then sees already-clean text. The end time is recomputed in every mode.
    ''' </summary>
    Private Sub txtSampleLog_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSampleLog.TextChanged
        If blinit = False Then Exit Sub
        If cbModeRec.SelectedIndex = 2 Then   'log for sample
            If txtSampleLog.TextLength <> 0 Then
                Dim strTmp As String
                Dim I, J As Integer : I = 0 : J = 0
                Dim iNumOfEndAt As Integer
                strTmp = txtSampleLog.Text
                ' Each removal is taken from strTmp, the text as it was on entry, and the shorter
                ' result is stored at once.
                For J = 1 To txtSampleLog.TextLength
                    I = Asc(Mid(strTmp, J, J))
                    If I < 48 Or I > 57 Then
                        MessageBox.Show("Number of sample must be a positive integer", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        txtSampleLog.Text = strTmp.Remove(J - 1, 1)
                        If txtSampleLog.TextLength = 0 Then
                            Exit Sub
                        End If
                    End If
                Next
                If IsNumeric(txtSampleLog.Text) = True Then
                    iNumOfEndAt = Val(txtSampleLog.Text)
                    ' For 62001 the last digit is dropped, leaving 6200.
                    If iNumOfEndAt > 62000 Then
                        MessageBox.Show("End-at sample cannot be greater than available samples!", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        txtSampleLog.Text = txtSampleLog.Text.Remove(txtSampleLog.TextLength - 1, 1)
                        iNumOfEndAt = 62000
                    End If
                Else
                    MessageBox.Show("'" & txtSampleLog.Text & "' is not a vaild value", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                txtSampleLog.Text = CInt(txtSampleLog.Text)
                labNoSample.Text = Val(txtSampleLog.Text) & " out of possible 62000"
            Else
                ' With empty text, TextNumCheck returns at once and the label shows a count of 0.
                TextNumCheck(txtSampleLog.Text)
                labNoSample.Text = "0 out of possible 62000"
            End If
        End If
        ReflashEndTimeText()
    End Sub
    ''' <summary>
    ''' Recomputes the duration and end time from three inputs: the start, the interval and the
    ''' sample count. The start is the shared NowDateTime for configs 0 and 2, or NowTime from the
    ''' picker for config 1. Mode 2 adds interval times (count - 1), treating an empty or zero count
    ''' as 1. Other modes add interval times 61999, which places 62000 samples with the first at the
    ''' start.
    ''' </summary>
    Sub ReflashEndTimeText()
        Dim NowDateTime As DateTime
        Dim IntervalSec As Integer = 0
        Dim DiffTime As TimeSpan

        If cbLogCon.SelectedIndex = 0 Then  ' st
            NowDateTime = GlobalVar.NowDateTime
        ElseIf cbLogCon.SelectedIndex = 1 Then  'delay
            NowDateTime = Me.NowTime
        ElseIf cbLogCon.SelectedIndex = 2 Then  'logging when full
            NowDateTime = GlobalVar.NowDateTime
        End If

        ' Example: a 10 s interval with 100 samples adds 990 s, which shows as 00:16:30.
        If cbSampleInterval.SelectedIndex <= 5 Then
            IntervalSec = IntervalTable(cbSampleInterval.SelectedIndex)

            If cbModeRec.SelectedIndex = 2 Then
                Dim NumOfSample As Integer = 0
                If txtSampleLog.Text.Length = 0 Then
                    NumOfSample = 0
                Else
                    NumOfSample = CInt(txtSampleLog.Text)
                End If
                If NumOfSample = 0 Then
                    NumOfSample = 1
                End If
                NowDateTime = NowDateTime.AddSeconds(IntervalSec * (NumOfSample - 1))
            Else
                NowDateTime = NowDateTime.AddSeconds(IntervalSec * 61999)

            End If

        ElseIf cbSampleInterval.SelectedIndex >= 6 Then
            IntervalSec = IntervalTable(cbSampleInterval.SelectedIndex - 6)

            If cbModeRec.SelectedIndex = 2 Then
                Dim NumOfSample As Integer = 0
                If txtSampleLog.Text.Length = 0 Then
                    NumOfSample = 0
                Else
                    NumOfSample = CInt(txtSampleLog.Text)
                End If
                If NumOfSample = 0 Then
                    NumOfSample = 1
                End If
                NowDateTime = NowDateTime.AddMinutes(IntervalSec * (NumOfSample - 1))
            Else
                ' Example: a 1-minute interval outside mode 2 adds 61999 minutes, which prints as
                ' 43 Days 01:19:00.
                NowDateTime = NowDateTime.AddMinutes(IntervalSec * 61999)

            End If

        End If

        If cbLogCon.SelectedIndex = 1 Then  'delay
            DiffTime = NowDateTime.Subtract(NowTime)
        Else
            DiffTime = NowDateTime.Subtract(GlobalVar.NowDateTime)
        End If
        ' The duration text is built from the TimeSpan's hours, minutes and seconds through CDate
        ' so that Format can pad them, with whole days written in front. Mode 1, an empty count,
        ' or a zero count in mode 2 shows the dash placeholder instead.
        If cbModeRec.SelectedIndex <> 1 Then  'stop when full
            Dim TmpNowDateTime As DateTime
            TmpNowDateTime = CDate((DiffTime.Hours.ToString + ":" + DiffTime.Minutes.ToString + ":" + DiffTime.Seconds.ToString))
            If DiffTime.Days = 0 Then
                txtLogTime.Text = Format(TmpNowDateTime, "HH:mm:ss")
            Else
                txtLogTime.Text = DiffTime.Days.ToString + " Days " + Format(TmpNowDateTime, "HH:mm:ss")
            End If
            If txtSampleLog.Text.Length = 0 Then
                txtLogTime.Text = "--:--:--:--"
            ElseIf CInt(txtSampleLog.Text) = 0 And cbModeRec.SelectedIndex = 2 Then   'not log for sample
                txtLogTime.Text = "--:--:--:--"
            End If
        Else
            txtLogTime.Text = "--:--:--:--"
        End If
        ' The end box is left alone for config 2 and for mode 1, where it holds placeholder text.
        If cbLogCon.SelectedIndex <> 2 And cbModeRec.SelectedIndex <> 1 Then
            txtEdDateTime.Text = Format(NowDateTime, "yyyy-MM-dd HH:mm:ss")
        End If

    End Sub
    ''' <summary>
    ''' Every 500 ms after loading, this shows the daylight-adjusted clock and keeps the delay
    ''' picker in the future. When the clock passes the picker, the picker moves to now plus one
    ''' minute. That change fires its ValueChanged handler, which updates NowTime and the end time.
    ''' </summary>
    Private Sub SettingTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingTimer.Tick
        Dim NowDateTime As DateTime
        If blinit = False Then Exit Sub
        NowDateTime = Now()
        DaylightCHK(NowDateTime)
        labCurDateTime.Text = Format(NowDateTime, "yyyy-MM-dd  HH:mm:ss")
        If NowDateTime > dtpDelayTime.Value Then
            dtpDelayTime.Value = NowDateTime.AddMinutes(1)
        End If
    End Sub
    Private Sub cbSampleInterval_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSampleInterval.SelectedIndexChanged
        If blinit = False Then Exit Sub
        ReflashEndTimeText()
    End Sub

    Private Sub dtpDelayTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDelayTime.ValueChanged
        If blinit = False Then Exit Sub
        ' Drops the seconds from the picked time, so 10:05:42 becomes 10:05:00. If setting Value
        ' raises this handler again, that pass finds zero seconds and changes nothing.
        dtpDelayTime.Value = dtpDelayTime.Value.AddSeconds(0 - dtpDelayTime.Value.Second)
        NowTime = dtpDelayTime.Value
        ReflashEndTimeText()
    End Sub
    ''' <summary>
    ''' Changing the unit resets the range and overwrites the alarm boxes with that unit's defaults,
    ''' without converting the entered values. Channel 2 boxes are set only for product modes 1-3,
    ''' and channel 3 boxes only for 2-3.
    ''' </summary>
    Private Sub cbTempUnit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTempUnit.SelectedIndexChanged
        If blinit = False Then Exit Sub
        If cbTempUnit.SelectedIndex = 0 Then
            MaxAlarmDef = 70
            MinAlarmDef = -20
            txtCh1Max.Text = "70"
            txtCh1Min.Text = "-20"
            If SetOutSetting.bProductMode = 1 Or SetOutSetting.bProductMode = 2 Or SetOutSetting.bProductMode = 3 Then
                txtCh2Max.Text = "70"   'temp
                txtCh2Min.Text = "-20"   'temp
            End If
            If SetOutSetting.bProductMode = 2 Or SetOutSetting.bProductMode = 3 Then
                txtCh3Max.Text = "70"   'rain
                txtCh3Min.Text = "-20"   'rain
            End If
        ElseIf cbTempUnit.SelectedIndex = 1 Then
            MaxAlarmDef = 158
            MinAlarmDef = -4
            txtCh1Max.Text = "158"
            txtCh1Min.Text = "-4"
            If SetOutSetting.bProductMode = 1 Or SetOutSetting.bProductMode = 2 Or SetOutSetting.bProductMode = 3 Then
                txtCh2Max.Text = "158"   'temp
                txtCh2Min.Text = "-4"   'temp
            End If
            If SetOutSetting.bProductMode = 2 Or SetOutSetting.bProductMode = 3 Then
                txtCh3Max.Text = "158"   'rain
                txtCh3Min.Text = "-4"   'rain
            End If
        ElseIf cbTempUnit.SelectedIndex = 2 Then
            MaxAlarmDef = 343
            MinAlarmDef = 253
            txtCh1Max.Text = "343"
            txtCh1Min.Text = "253"
            If SetOutSetting.bProductMode = 1 Or SetOutSetting.bProductMode = 2 Or SetOutSetting.bProductMode = 3 Then
                txtCh2Max.Text = "343"   'temp
                txtCh2Min.Text = "253"   'temp
            End If
            If SetOutSetting.bProductMode = 2 Or SetOutSetting.bProductMode = 3 Then
                txtCh3Max.Text = "343"   'rain
                txtCh3Min.Text = "253"   'rain
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills the form from SetOutSetting while blinit is False, so setting the combo indexes here
    ''' runs no handler logic. For that reason the start/end boxes and sample controls are set by
    ''' hand below.
    ''' </summary>
    Sub SettingConfiguration()
        Dim EndDateTime As DateTime
        Dim IntervalSec As Integer = 0
        NowDateTime = Now()
        DaylightCHK(NowDateTime)
        txtSNShow.Text = SetOutSetting.strSerialNo
        txtLoggerID.Text = SetOutSetting.strLoggerID
        txtCh01Name.Text = SetOutSetting.strChannelName_1
        labCh02Name.Enabled = False
        txtCh02Name.Enabled = False
        txtCh02Name.Text = nothing
        labCh03Name.Enabled = False
        txtCh03Name.Enabled = False
        txtCh03Name.Text = nothing
        If SetOutSetting.bProductMode = 1 Or SetOutSetting.bProductMode = 2 Or SetOutSetting.bProductMode = 3 Then
            labCh02Name.Enabled = True
            txtCh02Name.Enabled = True
            txtCh02Name.Text = SetOutSetting.strChannelName_2
            If SetOutSetting.bProductMode = 2 Or SetOutSetting.bProductMode = 3 Then
                labCh03Name.Enabled = True
                txtCh03Name.Enabled = True
                txtCh03Name.Text = SetOutSetting.strChannelName_3
            End If
        End If
        dtpDelayTime.Visible = False
        cbTempUnit.SelectedIndex = SetOutSetting.bTemperatureUnit
        cbLogCon.SelectedIndex = SetOutSetting.bLoggingConfig
        cbModeRec.SelectedIndex = SetOutSetting.bModeOfRec
        If cbModeRec.SelectedIndex = 2 Then   'log for sample
            labSampleLog.Enabled = True
            txtSampleLog.Enabled = True
            txtSampleLog.Text = SetOutSetting.lTm
        Else
            labSampleLog.Enabled = False
            txtSampleLog.Enabled = False
            txtSampleLog.Text = 0
        End If
        Dim IntervalCount As Integer
        IntervalCount = 0
        ' Finds the combo index for the stored interval. Seconds are searched in entries 0-5;
        ' minutes are searched in entries 0-7 and then have 6 added, so 5 minutes gives 2+6=8.
        ' With no match, the For counter ends one past its last value, giving 6 for seconds and
        ' 8+6=14 for minutes. With both values 0, the index stays 0.
        If (SetOutSetting.iIntervalSec <> 0) Then
            For IntervalCount = 0 To 5
                If (SetOutSetting.iIntervalSec = IntervalTable(IntervalCount)) Then
                    Exit For
                End If
            Next
        ElseIf (SetOutSetting.iIntervalMin <> 0) Then
            For IntervalCount = 0 To 7
                If (SetOutSetting.iIntervalMin = IntervalTable(IntervalCount)) Then
                    Exit For
                End If
            Next
            IntervalCount = IntervalCount + 6
        End If

        cbSampleInterval.SelectedIndex = IntervalCount
        ' Negative hours carry their own sign through Format, so -5 and 30 show as GMT -05:30.
        ' Zero or positive hours get an explicit plus.
        If SysTimeZoneH >= 0 Then
            txtStTimeZone.Text = "GMT +" & Format(SysTimeZoneH, "00") & ":" & Format(SysTimeZoneM, "00")
            txtEdTimeZone.Text = "GMT +" & Format(SysTimeZoneH, "00") & ":" & Format(SysTimeZoneM, "00")
        Else
            txtStTimeZone.Text = "GMT " & Format(SysTimeZoneH, "00") & ":" & Format(SysTimeZoneM, "00")
            txtEdTimeZone.Text = "GMT " & Format(SysTimeZoneH, "00") & ":" & Format(SysTimeZoneM, "00")
        End If
        If SetOutSetting.bLoggingConfig = 0 Then

            txtStDateTime.Visible = True
            txtStDateTime.Enabled = True
            txtEdDateTime.Enabled = True
            dtpDelayTime.Visible = False

            If cbSampleInterval.SelectedIndex <= 5 Then
                IntervalSec = IntervalTable(cbSampleInterval.SelectedIndex)

                If cbModeRec.SelectedIndex = 2 Then
                    ' This counts the full sample number, without the minus one. Load calls
                    ' ReflashEndTimeText afterwards, which replaces this figure.
                    EndDateTime = NowDateTime.AddSeconds(IntervalSec * Val(txtSampleLog.Text))
                Else
                    EndDateTime = NowDateTime.AddSeconds(IntervalSec * 62000)
                End If

            Else
                IntervalSec = IntervalTable(cbSampleInterval.SelectedIndex - 6)

                If cbModeRec.SelectedIndex = 2 Then
                    EndDateTime = NowDateTime.AddMinutes(IntervalSec * Val(txtSampleLog.Text))
                Else
                    EndDateTime = NowDateTime.AddMinutes(IntervalSec * 62000)
                End If

            End If

            txtStDateTime.Text = Format(NowDateTime, "yyyy-MM-dd HH:mm:ss")
            txtEdDateTime.Text = Format(EndDateTime, "yyyy-MM-dd HH:mm:ss")
        ElseIf SetOutSetting.bLoggingConfig = 1 Then
            txtStDateTime.Visible = False
            txtEdDateTime.Enabled = True
            dtpDelayTime.Visible = True
            ' The picker starts one minute ahead with the seconds set to 00. NowTime copies it
            ' here because the ValueChanged handler is idle while blinit is False.
            dtpDelayTime.Value = Format(NowDateTime.AddMinutes(1), "yyyy-MM-dd HH:mm:00")
            NowTime = dtpDelayTime.Value
            If cbSampleInterval.SelectedIndex <= 5 Then
                IntervalSec = IntervalTable(cbSampleInterval.SelectedIndex)

                If cbModeRec.SelectedIndex = 2 Then
                    EndDateTime = dtpDelayTime.Value.AddSeconds(IntervalSec * Val(txtSampleLog.Text))
                Else
                    EndDateTime = dtpDelayTime.Value.AddSeconds(IntervalSec * 62000)
                End If

            Else
                IntervalSec = IntervalTable(cbSampleInterval.SelectedIndex - 6)

                If cbModeRec.SelectedIndex = 2 Then
                    EndDateTime = dtpDelayTime.Value.AddMinutes(IntervalSec * Val(txtSampleLog.Text))
                Else
                    EndDateTime = dtpDelayTime.Value.AddMinutes(IntervalSec * 62000)
                End If

            End If
            txtEdDateTime.Text = Format(EndDateTime, "yyyy-MM-dd HH:mm:ss")

        ElseIf SetOutSetting.bLoggingConfig = 2 Then
            txtStDateTime.Visible = True
            txtStDateTime.Enabled = False
            dtpDelayTime.Visible = False
            txtStDateTime.Text = "YYYY-MM-DD HH-MI-SS"
            txtEdDateTime.Visible = True
            txtEdDateTime.Enabled = False
            txtEdDateTime.Text = "YYYY-MM-DD HH-MI-SS"
        End If

        If cbModeRec.SelectedIndex = 2 Then   'log for sample
            labSampleLog.Enabled = True
            txtSampleLog.Enabled = True
            If txtSampleLog.TextLength = 0 Then
                labNoSample.Text = "0 out of possible 62000"
            Else
                labNoSample.Text = txtSampleLog.Text & " out of possible 62000"
            End If
        Else
            labSampleLog.Enabled = False
            txtSampleLog.Enabled = False
            labNoSample.Text = "62000"
        End If
        ' WakeUpCmd is sent before GetBatteryStatus. A status byte of 0, 1 or 15 picks the bar
        ' position and label; any other value leaves both unchanged.
        WakeUpCmd()
        Dim bBattery As Byte
        bBattery = GetBatteryStatus()
        If bBattery = 0 Then
            pbarBattery.Value = 1
            labBatteryStatus.Text = "LOW"
        ElseIf bBattery = 1 Then
            pbarBattery.Value = 50
            labBatteryStatus.Text = "Enough"
        ElseIf bBattery = 15 Then
            pbarBattery.Value = 100
            labBatteryStatus.Text = "HIGH"

        End If

        ' All channel 2 and 3 controls are first disabled and cleared. They are then enabled and
        ' filled according to bProductMode, using the same split as btnSave.
        chkbCh2Max.Enabled = False
        chkbCh2Min.Enabled = False
        txtCh2Max.Enabled = False
        txtCh2Min.Enabled = False
        txtCh2Max.Text = nothing
        txtCh2Min.Text = nothing

        chkbCh3Max.Enabled = False
        chkbCh3Min.Enabled = False
        txtCh3Max.Enabled = False
        txtCh3Min.Enabled = False
        txtCh3Max.Text = nothing
        txtCh3Min.Text = nothing
        labHumidity.Enabled = False
        labDewPoint.Enabled = False
        ' Bit value 1 of the status byte checks the max box and 2 checks the min box, so status 3
        ' checks both.
        chkbCh1Max.Checked = SetOutSetting.bChAlStatus1 And 1
        chkbCh1Min.Checked = SetOutSetting.bChAlStatus1 And 2
        txtCh1Max.Text = SetOutSetting.iChHiAldata1
        txtCh1Min.Text = SetOutSetting.iChLoAldata1
        If SetOutSetting.bProductMode = 1 Or SetOutSetting.bProductMode = 2 Or SetOutSetting.bProductMode = 3 Then
            chkbCh2Max.Enabled = True
            chkbCh2Min.Enabled = True
            txtCh2Max.Enabled = True
            txtCh2Min.Enabled = True
            chkbCh2Max.Checked = SetOutSetting.bChAlStatus2 And 1
            chkbCh2Min.Checked = SetOutSetting.bChAlStatus2 And 2
            txtCh2Max.Text = SetOutSetting.iChHiAldata2
            txtCh2Min.Text = SetOutSetting.iChLoAldata2
            labDewPoint.Enabled = True
        End If

        If SetOutSetting.bProductMode = 2 Or SetOutSetting.bProductMode = 3 Then
            chkbCh3Max.Enabled = True
            chkbCh3Min.Enabled = True
            txtCh3Max.Enabled = True
            txtCh3Min.Enabled = True
            chkbCh3Max.Checked = SetOutSetting.bChAlStatus3 And 1
            chkbCh3Min.Checked = SetOutSetting.bChAlStatus3 And 2
            txtCh3Max.Text = SetOutSetting.iChHiAldata3
            txtCh3Min.Text = SetOutSetting.iChLoAldata3
            labHumidity.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Takes one live reading and shows it together with the current time. The button is disabled
    ''' while polling. RealTimeStart is retried until it returns 0, with DoEvents keeping the window
    ''' responsive, and the whole exchange repeats until the first byte marks a reading.
    ''' </summary>
    Private Sub btnCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheck.Click
        Dim Buf(-1) As Byte, NowTime As DateTime, ErrorCode As Integer
        Dim TimeZone, unit As String
        ErrorCode = RealTimeStart(1, Buf)
        unit = Nothing
        btnCheck.Enabled = False

        If (cbTempUnit.SelectedIndex = 0) Then
            unit = " C"
        ElseIf (cbTempUnit.SelectedIndex = 1) Then
            unit = " F"
        ElseIf (cbTempUnit.SelectedIndex = 2) Then
            unit = " K"
        End If
        Do
            While ErrorCode <> 0
                System.Windows.Forms.Application.DoEvents()
                ErrorCode = RealTimeStart(1, Buf)
            End While
            RealTimeStop()
            ' A reply that is not a reading (0x7D) is asked for again.
            If Buf(0) <> &H7D Then ErrorCode = 2
        Loop Until (Buf(0) = &H7D)

        Dim iReading As Integer = 0
        Dim usReading As UInt16
        Dim sTemperature As Single

        ' Bytes 1 and 2 form a 16-bit value with byte 2 as the high byte. For example, byte 1 =
        ' &HFA and byte 2 = &H00 give 250, which wHexToDecInt turns into iReading.
        usReading = Buf(2)
        usReading = (usReading << 8) Or Buf(1)
        wHexToDecInt(usReading, iReading)

        ' The reading is in tenths, less iChOffset1 from the settings read at load. If iReading is
        ' 250 and the offset is 0, this gives 25.0, which becomes 77.0 for unit 1 and 298.15 for
        ' unit 2.
        sTemperature = (iReading / 10) - GetInSetting.iChOffset1
        If (cbTempUnit.SelectedIndex = 1) Then
            sTemperature = (sTemperature * 1.8) + 32
        ElseIf (cbTempUnit.SelectedIndex = 2) Then
            sTemperature = sTemperature + 273.15
        End If


        Label9.Text = Format(sTemperature, ".#") + unit


        TimeZone = ""
        If (SysTimeZoneH >= 0) Then

            TimeZone = " GMT +" & Format(SysTimeZoneH, "00") & ":" & Format(SysTimeZoneM, "00")

        Else

            TimeZone = " GMT  " & Format(SysTimeZoneH, "00") & ":" & Format(SysTimeZoneM, "00")

        End If
        ' The time is taken after the reading and adjusted like every other clock reading on this
        ' form.
        NowTime = Now
        DaylightCHK(NowTime)

        Label10.Text = Format(NowTime, "yyyy-MM-dd HH:mm:ss") & TimeZone

        btnCheck.Enabled = True
    End Sub

    ''' <summary>
    ''' Normalises the min box when focus leaves it. Empty text, a lone minus, -0, or text failing
    ''' AlarmTextNumCheck all become 0. A value outside the unit's range becomes MinAlarmDef, and so
    ''' does one above the max box. In-range values go through CInt, so -05 is stored as -5.
    ''' </summary>
    Private Sub txtCh1Min_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCh1Min.Leave
        If txtCh1Min.Text.Length = 0 Then
            txtCh1Min.Text = "0"
            Exit Sub
        End If
        If txtCh1Min.Text.Length = 1 Then
            If txtCh1Min.Text = "-" Then
                txtCh1Min.Text = 0
                Exit Sub
            End If
        End If
        If txtCh1Min.Text.Length = 2 AndAlso Mid(txtCh1Min.Text, 1, 1) = "-" Then
            If Mid(txtCh1Min.Text, 2, 2) = "0" Then
                txtCh1Min.Text = "0"
                Exit Sub
            End If
        End If
        If AlarmTextNumCheck(txtCh1Min.Text) = False Then
            txtCh1Min.Text = "0"
            Exit Sub
        End If
        If CInt(txtCh1Min.Text) < MinAlarmDef Or CInt(txtCh1Min.Text) > MaxAlarmDef Then
            MsgBox("Minimum alarm over range")
            txtCh1Min.Text = MinAlarmDef
        Else
            txtCh1Min.Text = CInt(txtCh1Min.Text)
        End If
        If CInt(txtCh1Min.Text) > CInt(txtCh1Max.Text) Then
            MsgBox("Minimum alarm over range")
            txtCh1Min.Text = MinAlarmDef
        End If
    End Sub
    ''' <summary>
    ''' Limits the box to four characters, enough for -200 or 343. A fifth typed character is
    ''' dropped, and that assignment re-enters this handler with four characters and stops.
    ''' </summary>
    Private Sub txtCh1Min_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCh1Min.TextChanged
        If blinit = False Then Exit Sub
        If txtCh1Min.Text.Length < 5 Then
            Exit Sub
        End If
        txtCh1Min.Text = txtCh1Min.Text.Remove(txtCh1Min.Text.Length - 1, 1)
    End Sub
    ''' <summary>
    ''' Mirror of the min handler. Empty text, a lone minus, -0, or text failing AlarmTextNumCheck
    ''' become 0. A value outside the range, or one below the min box, falls back to MaxAlarmDef.
    ''' </summary>
    Private Sub txtCh1Max_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCh1Max.Leave
        Dim TmpMin As Integer = 0
        If txtCh1Max.Text.Length = 0 Then
            txtCh1Max.Text = "0"
            Exit Sub
        End If
        If txtCh1Max.Text.Length = 1 Then
            If txtCh1Max.Text = "-" Then
                txtCh1Max.Text = 0
                Exit Sub
            End If
        End If
        If txtCh1Max.Text.Length = 2 AndAlso Mid(txtCh1Max.Text, 1, 1) = "-" Then
            If Mid(txtCh1Max.Text, 2, 2) = "0" Then
                txtCh1Max.Text = "0"
                Exit Sub
            End If
        End If
        If AlarmTextNumCheck(txtCh1Max.Text) = False Then
            txtCh1Max.Text = "0"
            Exit Sub
        ElseIf CInt(txtCh1Max.Text) > MaxAlarmDef Or CInt(txtCh1Max.Text) < MinAlarmDef Then
            MsgBox("Maximum alarm over range")
            txtCh1Max.Text = MaxAlarmDef
        Else
            txtCh1Max.Text = CInt(txtCh1Max.Text)
        End If
        If CInt(txtCh1Max.Text) < CInt(txtCh1Min.Text) Then
            MsgBox("Maximum alarm over range")
            txtCh1Max.Text = MaxAlarmDef
        End If
    End Sub
    Private Sub txtCh1Max_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCh1Max.TextChanged
        If blinit = False Then Exit Sub
        If txtCh1Max.Text.Length < 5 Then
            Exit Sub
        End If
        txtCh1Max.Text = txtCh1Max.Text.Remove(txtCh1Max.Text.Length - 1, 1)
    End Sub
    ''' <summary>
    ''' Moves a time back one hour when the local time zone reports it as daylight saving time. Each
    ''' Now() reading this form passes through here is therefore held as standard time. The result
    ''' is returned through ByRef.
    ''' </summary>
    Public Sub DaylightCHK(ByRef Dt As Date)
        Dim bretTZ As Boolean
        Dim localZone As TimeZone = TimeZone.CurrentTimeZone
        bretTZ = localZone.IsDaylightSavingTime(Dt)
        If bretTZ = True Then
            Dt = Dt.AddHours(-1)
        End If
    End Sub

End Class
