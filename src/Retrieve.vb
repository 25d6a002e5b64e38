''' <summary>
''' Reads a data logger's stored settings and last-page marker, then fills read-only boxes
''' describing the logger's product mode, channels, units, start and recording configuration, start
''' time, readings available and alarm limits. Retrieve_Load first checks the connection with
''' GetDeviceSetting and VerifyDevice, and closes the form if either fails. It then copies
''' GetInSetting into the shared RetrieveSetting, which every later field reads. The reading count
''' is derived from ReadLastPage and GetPageAddress, stored in TotalPoint, and then kept in
''' DownloadPoint. DownloadPoint may be zeroed by the start rules before the available count is
''' shown.
''' </summary>
Public Class Retrieve

    ''' <summary>
    ''' Display texts for bProductMode codes 0 to 4, chosen one by one in Retrieve_Load; any other
    ''' code leaves txtProductMod as it was.
    ''' </summary>
    Private Const ProductModeString_00 As String = ("Temperature Data Logger")
    Private Const ProductModeString_01 As String = ("temperature and humidity")
    Private Const ProductModeString_02 As String = ("temperature, humidity and dew point")
    Private Const ProductModeString_03 As String = ("temperature, humidity and dew point with audit log")
    Private Const ProductModeString_04 As String = ("1 channel tempature (thermocouple")

    ''' <summary>
    ''' Count of readings already recorded, derived from the last page; set to 0 when logging has
    ''' not begun, and subtracted from capacity to give the readings available.
    ''' </summary>
    Dim DownloadPoint As Integer = 0

    Private Sub Retrieve_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' A nonzero result from GetDeviceSetting is treated as a failed connection. Exit Sub is
        ' needed because Close does not end this handler, so without it the later reads would run
        ' against the failed link.
        If GetDeviceSetting() <> 0 Then
            ResetComEnable = True
            MsgBox("Connection error")
            Me.Close()
            Exit Sub
        End If
        If VerifyDevice() = False Then
            ResetComEnable = True
            MsgBox("Device verify error")
            Me.Close()
            Exit Sub
        End If
        ' All the fields shown below are read from RetrieveSetting, so it must be set before any
        ' of them.
        RetrieveSetting = GetInSetting
        txtLoggerIDShow.Text = RetrieveSetting.strLoggerID
        txtSNShow.Text = RetrieveSetting.strSerialNo

        txtCh01Name.Text = RetrieveSetting.strChannelName_1

        If RetrieveSetting.bProductMode = &H0 Then
            txtProductMod.Text = ProductModeString_00
        ElseIf RetrieveSetting.bProductMode = &H1 Then
            txtProductMod.Text = ProductModeString_01
        ElseIf RetrieveSetting.bProductMode = &H2 Then
            txtProductMod.Text = ProductModeString_02
        ElseIf RetrieveSetting.bProductMode = &H3 Then
            txtProductMod.Text = ProductModeString_03
        ElseIf RetrieveSetting.bProductMode = &H4 Then
            txtProductMod.Text = ProductModeString_04
        End If

        'Ch02
        If RetrieveSetting.bProductMode >= &H1 And RetrieveSetting.bProductMode <= &H3 Then
            labCh02Name.Enabled = True
            txtCh02Name.Text = RetrieveSetting.strChannelName_2
            txtCh02Name.Enabled = True
        Else
            labCh02Name.Enabled = False
            txtCh02Name.Text = "----"
            txtCh02Name.Enabled = False
        End If

        'Ch03
        If RetrieveSetting.bProductMode >= &H2 And RetrieveSetting.bProductMode <= &H3 Then
            labCh03Name.Enabled = True
            txtCh03Name.Text = RetrieveSetting.strChannelName_3
            txtCh03Name.Enabled = True
        Else
            labCh03Name.Enabled = False
            txtCh03Name.Text = "----"
            txtCh03Name.Enabled = False
        End If

        ' Unit codes 0, 1 and 2 map to C, F and K; any other code leaves the box unchanged.
        If RetrieveSetting.bTemperatureUnit = &H0 Then
            txtTempUnit.Text = "C"
        ElseIf RetrieveSetting.bTemperatureUnit = &H1 Then
            txtTempUnit.Text = "F"
        ElseIf RetrieveSetting.bTemperatureUnit = &H2 Then
            txtTempUnit.Text = "K"
        End If

        'bLoggingConfig 
        If RetrieveSetting.bLoggingConfig = &H0 Then
            txtLogCon.Text = "Immediate Start"
        ElseIf RetrieveSetting.bLoggingConfig = &H1 Then
            txtLogCon.Text = "Delay Start"
        ElseIf RetrieveSetting.bLoggingConfig = &H2 Then
            txtLogCon.Text = "Manual Start"
        End If

      ' The delay only matters for Delay Start (code 1), so every other configuration shows the
      ' placeholder.
      If RetrieveSetting.bLoggingConfig <> 1 Then
            labDelay.Enabled = False
            txtDelay.Enabled = False
            txtDelay.Text = "--:--:--"
        Else
            labDelay.Enabled = True
            txtDelay.Enabled = True

            ' The parts are added to a Date, and only the time of day is used for display. Settings
            ' stores 60 seconds when it saves on a minute's second 0, which shows as the next minute.
            Dim delay As DateTime = Date.MinValue.AddHours(RetrieveSetting.sDelayHour).AddMinutes(RetrieveSetting.bDelayMinute).AddSeconds(RetrieveSetting.bDelaySecond)
            ' An all-zero delay shows the placeholder rather than 00:00:00. Otherwise, for
            ' example, hour 1, minute 30 and second 5 show as 01:30:05, and hour 25 would show as
            ' 01 because the day part is dropped.
            If (RetrieveSetting.sDelayHour = 0 And RetrieveSetting.bDelayMinute = 0 And RetrieveSetting.bDelaySecond = 0) Then
                txtDelay.Text = "--:--:--"
            Else
                txtDelay.Text = Format(delay, "HH:mm:ss")
            End If
        End If

        'bModeOfRec 
        If RetrieveSetting.bModeOfRec = &H0 Then
            txtModeRec.Text = "One-time"
        ElseIf RetrieveSetting.bModeOfRec = &H1 Then
            txtModeRec.Text = "Endless Loop"
        ElseIf RetrieveSetting.bModeOfRec = &H2 Then
            txtModeRec.Text = "End At"
        End If

        ' Only "End At" (code 2) uses lTm as its target sample count; a zero target shows "-".
        If RetrieveSetting.bModeOfRec = &H2 Then
            labNumSample.Enabled = True
            txtNumOfSample.Enabled = True

            If RetrieveSetting.lTm = 0 Then
                txtNumOfSample.Text = "-"
            Else
                txtNumOfSample.Text = RetrieveSetting.lTm
            End If
        Else
            labNumSample.Enabled = False
            txtNumOfSample.Enabled = False
            txtNumOfSample.Text = "-"
        End If

        'iInterval 
        If RetrieveSetting.iIntervalMin <> 0 Then
            txtSampleInterval.Text = RetrieveSetting.iIntervalMin & "min"
        ElseIf RetrieveSetting.iIntervalSec <> 0 Then
            txtSampleInterval.Text = RetrieveSetting.iIntervalSec & "s"
        End If

        'StartTime
        Dim ByteArray(-1) As Byte
        ' ByteArray starts empty and is filled by ReadLastPage. On failure the form closes before
        ' any reading count or start time is shown.
        If ReadLastPage(ByteArray) = False Then
            MsgBox("Connection error")
            Me.Close()
            Exit Sub
        End If

        ' Bytes 0 to 2 give the last page number, low byte first; byte 3 is its reading count.
        Dim iLastPage As UInteger
        Dim iLastPageCount As Integer
        ' iLastPage and iLastPageCount are filled by reference. Three page bytes give at most
        ' 16,777,215 pages, so the product computed below stays within Integer range.
        GetPageAddress(ByteArray, iLastPage, iLastPageCount)

        ' Each unit of iLastPage counts 62 readings and iLastPageCount adds the rest; for example
        ' iLastPage 10 and iLastPageCount 5 give 625 readings.
        DownloadPoint = CInt(iLastPage * 62.0 + iLastPageCount)

        ' TotalPoint takes the count as read from the device, before the start and loop rules
        ' below can reset DownloadPoint to 0.
        TotalPoint = CULng(DownloadPoint)

        Dim timezoneDir As String = Nothing
        Dim lastTime As DateTime = Nothing
        Dim StartTime As DateTime = Nothing

        ' Only zero or positive hours need an explicit "+". For negative hours, Format supplies
        ' the sign, so -5 and 30 minutes give "  GMT -05:30".
        If RetrieveSetting.iTimeZoneH >= 0 Then
            timezoneDir = "  GMT +"
        Else
            timezoneDir = "  GMT "
        End If

        ' The stored parts are joined into text and turned into a Date by implicit conversion.
        ' Only the year is padded, so a two-digit year 5 becomes "2005", while the month, day and
        ' time parts go in unpadded.
        StartTime = "20" & Format(RetrieveSetting.iYear, "00") & "-" & RetrieveSetting.iMon & "-" & RetrieveSetting.iDay & _
                        " " & RetrieveSetting.iHour & ":" & RetrieveSetting.iMin & ":" & RetrieveSetting.iSec

        ' lastTime keeps the stored time without the delay and is what txtLastDT shows.
        lastTime = StartTime

        ' The value goes to text and back to a Date. Since it was built from whole seconds, it
        ' keeps the same time.
        If RetrieveSetting.bLoggingConfig = &H1 Then
            StartTime = Format(StartTime, "yyyy-MM-dd HH:mm:ss")
        End If
        Dim strStartTime As String = Nothing
        ' For Delay and Manual Start, the stored delay is added to the stored time to give the
        ' start shown in txtSt.
        If RetrieveSetting.bLoggingConfig <> &H0 Then
            Dim StartNoDelay As DateTime = StartTime
            StartTime = StartTime.AddHours(RetrieveSetting.sDelayHour)
            StartTime = StartTime.AddMinutes(RetrieveSetting.bDelayMinute)
            StartTime = StartTime.AddSeconds(RetrieveSetting.bDelaySecond)

            strStartTime = Format(StartTime, "yyyy-MM-dd HH:mm:ss") & timezoneDir & Format(RetrieveSetting.iTimeZoneH, "00") & ":" & Format(RetrieveSetting.iTimeZoneM, "00")

            If RetrieveSetting.bLoggingConfig = &H1 Then
                ' Now is the computer's local clock, and StartTime gets no time-zone shift. A
                ' start still in the future means nothing has been recorded, so no readings are
                ' counted.
                If Now <= StartTime Then
                    DownloadPoint = 0
                End If
            ElseIf RetrieveSetting.bLoggingConfig = &H2 Then
                ' When adding the delay does not move the time forward, as with an all-zero delay,
                ' a manual start is treated as not yet pressed: no readings are counted, and a
                ' placeholder stands in for the date.
                If (StartNoDelay >= StartTime) Then
                    DownloadPoint = 0
                    strStartTime = "YYYY-MM-DD HH:MI:SS" & timezoneDir & Format(RetrieveSetting.iTimeZoneH, "00") & ":" & Format(RetrieveSetting.iTimeZoneM, "00")
                End If
            End If
        Else
            ' Immediate Start shows the stored time directly, with no delay added.
            strStartTime = Format(StartTime, "yyyy-MM-dd HH:mm:ss") & timezoneDir & Format(RetrieveSetting.iTimeZoneH, "00") & ":" & Format(RetrieveSetting.iTimeZoneM, "00")
        End If

        txtSt.Text = strStartTime

        Dim strAvailable As String = ""
        ' Available readings are capacity minus recorded, so iTotalPoint 1000 and DownloadPoint
        ' 625 give "375/1000".
        If RetrieveSetting.bModeOfRec = &H0 Then
            strAvailable = (RetrieveSetting.iTotalPoint - DownloadPoint) & "/" & RetrieveSetting.iTotalPoint
        ElseIf RetrieveSetting.bModeOfRec = &H1 Then
            ' In Endless Loop, once the count passes capacity, DownloadPoint is reset to 0, so the
            ' box shows the full capacity as available.
            If DownloadPoint > RetrieveSetting.iTotalPoint Then
                DownloadPoint = 0
            End If
            strAvailable = (RetrieveSetting.iTotalPoint - DownloadPoint) & "/" & RetrieveSetting.iTotalPoint
        ElseIf RetrieveSetting.bModeOfRec = &H2 Then
            ' End At measures against the lTm target and also shows the device capacity.
            strAvailable = (RetrieveSetting.lTm - DownloadPoint) & "/" & RetrieveSetting.lTm & " out of possiable " & RetrieveSetting.iTotalPoint
        End If

        txtNumDataAvailble.Text = strAvailable

        txtLastDT.Text = Format(lastTime, "yyyy-MM-dd HH:mm:ss")

        txtTimeZone.Text = timezoneDir & Format(RetrieveSetting.iTimeZoneH, "00") & ":" & Format(RetrieveSetting.iTimeZoneM, "00")

        'ChannelAlarmStatus
        If RetrieveSetting.bChAlStatus1 = &H0 Then
            chkbCH1High.Checked = False
            chkbCH1Low.Checked = False
        ElseIf RetrieveSetting.bChAlStatus1 = &H1 Then
            chkbCH1High.Checked = True
            chkbCH1Low.Checked = False
        ElseIf RetrieveSetting.bChAlStatus1 = &H2 Then
            chkbCH1High.Checked = False
            chkbCH1Low.Checked = True
        ElseIf RetrieveSetting.bChAlStatus1 = &H3 Then
            chkbCH1High.Checked = True
            chkbCH1Low.Checked = True
        End If
        If RetrieveSetting.bChAlStatus2 = &H0 Then
            chkbCH2High.Checked = False
            chkbCH2Low.Checked = False
        ElseIf RetrieveSetting.bChAlStatus2 = &H1 Then
            chkbCH2High.Checked = True
            chkbCH2Low.Checked = False
        ElseIf RetrieveSetting.bChAlStatus2 = &H2 Then
            chkbCH2High.Checked = False
            chkbCH2Low.Checked = True
        ElseIf RetrieveSetting.bChAlStatus2 = &H3 Then
            chkbCH2High.Checked = True
            chkbCH2Low.Checked = True
        End If
        If RetrieveSetting.bChAlStatus3 = &H0 Then
            chkbCH3High.Checked = False
            chkbCH3Low.Checked = False
        ElseIf RetrieveSetting.bChAlStatus3 = &H1 Then
            chkbCH3High.Checked = True
            chkbCH3Low.Checked = False
        ElseIf RetrieveSetting.bChAlStatus3 = &H2 Then
            chkbCH3High.Checked = False
            chkbCH3Low.Checked = True
        ElseIf RetrieveSetting.bChAlStatus3 = &H3 Then
            chkbCH3High.Checked = True
            chkbCH3Low.Checked = True
        End If

        'ChannelAlarmData
        'bProductMode 
        If RetrieveSetting.bProductMode = &H2 Or RetrieveSetting.bProductMode = &H3 Then
            chkbCH2High.Enabled = True
            chkbCH2Low.Enabled = True
            chkbCH3High.Enabled = True
            chkbCH3Low.Enabled = True
        ElseIf RetrieveSetting.bProductMode = &H1 Or RetrieveSetting.bProductMode = &H2 Or RetrieveSetting.bProductMode = &H3 Then
            chkbCH2High.Enabled = True
            chkbCH2Low.Enabled = True
            chkbCH3High.Enabled = False
            chkbCH3Low.Enabled = False
        Else
            chkbCH2High.Enabled = False
            chkbCH2Low.Enabled = False
            chkbCH3High.Enabled = False
            chkbCH3Low.Enabled = False
        End If

        '--------------------------check box------check------------------
        If RetrieveSetting.iChHiAldata1 <> 0 Then
            chkbCH1High.Text = RetrieveSetting.iChHiAldata1
        Else
            chkbCH1High.Text = "---"
        End If
        If RetrieveSetting.iChLoAldata1 <> 0 Then
            chkbCH1Low.Text = RetrieveSetting.iChLoAldata1
        Else
            chkbCH1Low.Text = "---"
        End If
        '---------------------------------------------------------------
        If RetrieveSetting.iChHiAldata2 <> 0 Then
            chkbCH2High.Text = RetrieveSetting.iChHiAldata2
        Else
            chkbCH2High.Text = "---"
        End If
        If RetrieveSetting.iChLoAldata2 <> 0 Then
            chkbCH2Low.Text = RetrieveSetting.iChLoAldata2
        Else
            chkbCH2Low.Text = "---"
        End If
        '-------------------------------------------------------------------
        If RetrieveSetting.iChHiAldata3 <> 0 Then
            chkbCH3High.Text = RetrieveSetting.iChHiAldata3
        Else
            chkbCH3High.Text = "---"
        End If
        If RetrieveSetting.iChLoAldata3 <> 0 Then
            chkbCH3Low.Text = RetrieveSetting.iChLoAldata3
        Else
            chkbCH3Low.Text = "---"
        End If

    End Sub

    ''' <summary>
    ''' Closing here sets no connection state, unlike the failure paths in Retrieve_Load.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
