Imports G = SelmeZo.GlobalVar

''' <summary>Settings job against the logger stand-in, and the page 1 encoding it rests on.</summary>
Public Class SettingsTests

    ''' <summary>
    ''' Both output pages are 128 bytes (0 to 127) and start at zero. Each encoding test therefore
    ''' sees only the bytes its own Set call writes, not bytes left in the shared settings by an
    ''' earlier test.
    ''' </summary>
    Private Shared Sub FreshPages()
        G.SetOutSetting.bData_Page0 = New Byte(127) {}
        G.SetOutSetting.bData_Page1 = New Byte(127) {}
    End Sub

    ''' <summary>The sample with manual start and no delay: Save and Restore then write without asking first.</summary>
    Private Shared Function ManualStartMemory() As List(Of String)
        Dim memory = LoggerLink.Sample()
        ' Byte 1 of page 1 set to 02 selects manual start; the delay-start tests put 01 at the
        ' same byte.
        LoggerLink.Patch(memory, 1, 1, "02")
        Return memory
    End Function

    <Fact>
    Sub SaveWritesPagesThatRetrieveThenShows()
        Using link As New LoggerLink(ManualStartMemory())
            link.Connect()
            ' Fields are set inside the callback, after Load has filled the form from the logger,
            ' so Load cannot overwrite them before Save.
            ClickAfterLoad(Forms.Settings, Function(s)
                                               s.txtLoggerID.Text = "Freezer_2"
                                               s.txtCh01Name.Text = "Probe_A"
                                               ' Unit index 1, interval 4, mode 1 and start
                                               ' condition 1 are read back below as F, 15s, Endless
                                               ' Loop and Delay Start.
                                               s.cbTempUnit.SelectedIndex = 1
                                               s.cbSampleInterval.SelectedIndex = 4
                                               s.cbModeRec.SelectedIndex = 1
                                               s.cbLogCon.SelectedIndex = 1
                                               ' The delay ends ten minutes from now. By the time
                                               ' Retrieve reads it, the remaining delay may show 9,
                                               ' 10 or 11 minutes, hence the pattern below.
                                               s.dtpDelayTime.Value = Now.AddMinutes(10)
                                               s.txtCh1Max.Text = "100"
                                               s.txtCh1Min.Text = "14"
                                               s.chkbCh1Max.Checked = True
                                               ' The low alarm is switched off but keeps its value,
                                               ' which Retrieve still shows as 14.
                                               s.chkbCh1Min.Checked = False
                                               Return s.btnSave
                                           End Function)
            ' The menu item opens Settings; Save is clicked from the timer once Load has ended.
            Forms.DataloggerMain.MI3Strip1.PerformClick()
            ' Save leaves log entries starting 20- and 23-; the refusal tests check that these are
            ' absent.
            Assert.Contains(link.Log, Function(l) l.StartsWith("20-"))
            Assert.Contains(link.Log, Function(l) l.StartsWith("23-"))
            ' With manual start no download is asked for, so the Download window stays closed.
            Assert.False(Forms.Download.Visible)

            Dim r = Forms.Retrieve
            ClickAfterLoad(r, Function(f) f.btnClose)
            Forms.DataloggerMain.MI2Strip2.PerformClick()
            Assert.Empty(link.Messages)
            ' The read-back names may end in NUL characters, which are trimmed before comparing.
            Assert.Equal("Freezer_2", r.txtLoggerIDShow.Text.TrimEnd(ChrW(0)))
            Assert.Equal("Probe_A", r.txtCh01Name.Text.TrimEnd(ChrW(0)))
            Assert.Equal("F", r.txtTempUnit.Text)
            Assert.Equal("15s", r.txtSampleInterval.Text)
            Assert.Equal("Delay Start", r.txtLogCon.Text)
            Assert.Matches("^00:(09|10|11):\d\d$", r.txtDelay.Text)
            Assert.Equal("Endless Loop", r.txtModeRec.Text)
            Assert.True(r.chkbCH1High.Checked)
            Assert.Equal("100", r.chkbCH1High.Text)
            Assert.False(r.chkbCH1Low.Checked)
            Assert.Equal("14", r.chkbCH1Low.Text)
        End Using
    End Sub

    <Fact>
    Sub AskingToDownloadFirstOpensTheDownloadWindowInsteadOfSaving()
        ' The unpatched sample is not in manual start, so Save asks for a download first instead
        ' of writing.
        Using link As New LoggerLink()
            link.Connect()
            ClickAfterLoad(Forms.Settings, Function(s) s.btnSave)
            Forms.DataloggerMain.MI3Strip1.PerformClick()
            Assert.Equal("Please download the recorded data before saving new settings.", link.Messages.Last())
            ' No 20- entry means nothing was sent after the prompt.
            Assert.DoesNotContain(link.Log, Function(l) l.StartsWith("20-"))
            Assert.True(Forms.Download.Visible)
            ' The Download window opens as an MDI child of the main window. It is closed here so
            ' later tests start without it.
            Assert.Same(Forms.DataloggerMain, Forms.Download.MdiParent)
            Forms.Download.Close()
        End Using
    End Sub

    <Fact>
    Sub RestoreWritesTheFactorySettings()
        Dim memory = ManualStartMemory()
        ' The page 0 offset and the page 1 channel 2 name start with non-default values, so the
        ' read-back shows what Restore wrote in their place.
        LoggerLink.Patch(memory, 0, 19, "4000")                              ' channel 1 offset 40
        LoggerLink.Patch(memory, 1, 96, "50726F62655F4200")                  ' channel 2 name "Probe_B"
        Using link As New LoggerLink(memory)
            link.Connect()
            ClickAfterLoad(Forms.Settings, Function(s) s.btnRestore)
            Forms.DataloggerMain.MI3Strip1.PerformClick()
            Assert.Empty(link.Messages)
            Assert.False(Forms.Download.Visible)

            ' Reads the settings back from the logger; 0 is the result expected here.
            Assert.Equal(0, G.GetDeviceSetting())
            Dim got = G.GetInSetting
            ' The logger ID and the password both come back as 11111111, and both channel names as
            ' Nothing.
            Assert.Equal("11111111", got.strLoggerID.TrimEnd(ChrW(0)))
            Assert.Equal("11111111", G.strLoggerPwd)
            Assert.Null(got.strChannelName_1)
            Assert.Null(got.strChannelName_2)
            ' Restore writes unit 0, start condition 2, mode 0, channel 1 alarms off, a 1 s
            ' interval and limits of 70 and -20.
            Assert.Equal({0, 2, 0, 0}, {CInt(got.bTemperatureUnit), got.bLoggingConfig, got.bModeOfRec, got.bChAlStatus1})
            Assert.Equal({1, 0}, {got.iIntervalSec, got.iIntervalMin})
            Assert.Equal({70, -20}, {got.iChHiAldata1, got.iChLoAldata1})
            Assert.Equal(0L, got.lTm)
            ' The stored year is the current year mod 100, so Restore writes the present date as
            ' well.
            Assert.Equal(Now.Year Mod 100, got.iYear)
        End Using
    End Sub

    <Fact>
    Sub SettingsShowTheLoggerAndCheckShowsTheRealTimeReadingInItsUnit()
        Dim memory = LoggerLink.Sample()
        ' Byte 7 of page 1 set to 01 selects Fahrenheit; the unit box and the real-time reading
        ' both follow it.
        LoggerLink.Patch(memory, 1, 7, "01")                                 ' unit F
        Using link As New LoggerLink(memory, 1)
            link.Connect()
            Dim shown As String() = Nothing
            ClickAfterLoad(Forms.Settings, Function(s)
                                               ' Check runs on tab 2. It fills Label9 with the
                                               ' newest reading and Label10 with its time.
                                               s.tabSetting.SelectedIndex = 2
                                               s.btnCheck.PerformClick()
                                               ' Values are taken inside the callback, before
                                               ' Close, while the form still holds them.
                                               shown = {s.txtLoggerID.Text, s.cbTempUnit.Text, s.cbSampleInterval.Text, s.cbModeRec.Text,
                                                        s.txtSampleLog.Text, s.txtCh1Max.Text, s.labBatteryStatus.Text, s.Label9.Text, s.Label10.Text}
                                               Return s.btnClose
                                           End Function)
            Forms.DataloggerMain.MI3Strip1.PerformClick()
            Assert.Empty(link.Messages)
            ' The first seven entries are the settings Load read; the battery text reads Enough
            ' for this sample.
            Assert.Equal({"ColdStore_Bay_07", "F", "5min", "End At", "10000", "8", "Enough"}, shown.Take(7))
            ' The newest reading, 4.7 C (BCD 0x0047, the 17th on page 2), shown in F, with the time.
            Assert.Equal("40.5 F", shown(7))
            Assert.StartsWith(Format(Now, "yyyy-MM-dd"), shown(8))
            ' The time ends with the PC's zone as hh:mm, with the hour's sign dropped.
            Assert.EndsWith(Format(Math.Abs(Global.SelmeZo.SysTimeZoneH), "00") & ":" & Format(Global.SelmeZo.SysTimeZoneM, "00"), shown(8))
            ' Check left a log entry starting 3A-.
            Assert.Contains(link.Log, Function(l) l.StartsWith("3A-"))
        End Using
    End Sub

    ''' <summary>
    ''' Each row breaks one rule, so the first message names it. High -30 and low 71 are out of
    ''' range, high 2 is below low 8, a sample count of 0 is refused, and an empty channel 2 high
    ''' alarm is missing.
    ''' </summary>
    <Theory>
    <InlineData("-30", "2", "10", "Max alarm value out of range")>
    <InlineData("8", "71", "10", "Min alarm value out of range")>
    <InlineData("2", "8", "10", "Max alarm value can not less than Min alarm value")>
    <InlineData("8", "2", "0", "Sample of number value is invalid")>
    <InlineData("8", "2", "10", "Please give alarm value", "")>
    Sub SaveRefusesWrongAlarmsAndSampleCountsWithTheCodesMessage(ByVal high As String, ByVal low As String, ByVal samples As String, ByVal message As String, Optional ByVal ch2High As String = Nothing)
        Dim memory = ManualStartMemory()
        If ch2High IsNot Nothing Then LoggerLink.Patch(memory, 0, 8, "01") ' product mode 1 has a channel 2
        Using link As New LoggerLink(memory)
            link.Connect()
            ClickAfterLoad(Forms.Settings, Function(s)
                                               s.txtCh1Max.Text = high
                                               s.txtCh1Min.Text = low
                                               s.txtSampleLog.Text = samples
                                               If ch2High IsNot Nothing Then s.txtCh2Max.Text = ch2High
                                               ' Save is clicked inside the callback so the refusal
                                               ' comes from this form; Close then ends it.
                                               s.btnSave.PerformClick()
                                               Return s.btnClose
                                           End Function)
            Forms.DataloggerMain.MI3Strip1.PerformClick()
            ' Only the first message is checked. The absence of a 23- entry shows nothing was
            ' written.
            Assert.Equal(message, link.Messages.First())
            Assert.DoesNotContain(link.Log, Function(l) l.StartsWith("23-"))
        End Using
    End Sub

    <Fact>
    Sub TypedNamesAndAlarmsAreCheckedWithTheCodesMessages()
        Using link As New LoggerLink()
            link.Connect()
            Dim shown As String() = Nothing
            Dim failure As Exception = Nothing
            ClickAfterLoad(Forms.Settings, Function(s)
                                               ' Exceptions inside the callback are kept and
                                               ' asserted Null, instead of escaping from the
                                               ' timer's Tick.
                                               Try
                                                   ' The / and the , are dropped with an Invalid
                                                   ' character message, leaving Bay_07AB.
                                                   s.txtLoggerID.Text = "Bay_07/A,B"
                                                   s.txtCh1Min.Text = "-x"
                                                   ' Leave runs the number check: -x is refused and the
                                                   ' box falls back to 0.
                                                   RaiseLeave(s.txtCh1Min)
                                                   s.txtCh1Max.Text = "-5"                  ' below the minimum alarm, now 0
                                                   ' With the minimum now 0, -5 is refused; the box is
                                                   ' set to 70 and Maximum alarm over range is shown.
                                                   RaiseLeave(s.txtCh1Max)
                                               Catch ex As Exception
                                                   failure = ex
                                               End Try
                                               shown = {s.txtLoggerID.Text, s.txtCh1Min.Text, s.txtCh1Max.Text}
                                               Return s.btnClose
                                           End Function)
            Forms.DataloggerMain.MI3Strip1.PerformClick()
            Assert.Null(failure)
            Assert.Equal({"Bay_07AB", "0", "70"}, shown)
            Assert.Equal({"Invalid character", "Please key in correct number", "Maximum alarm over range"}, link.Messages.Take(3))
        End Using
    End Sub

    <Fact>
    Sub ALoggerThatStopsAnsweringClosesSettingsWithOneMessage()
        Using link As New LoggerLink()
            link.Connect()
            ' The port is closed before Settings opens, so its Load gets no answer. The result is
            ' exactly one Connection error, and ComEnable turns False.
            Forms.DataloggerMain.UartClose()
            Forms.DataloggerMain.MI3Strip1.PerformClick()
            Assert.Equal({"Connection error"}, link.Messages)
            Assert.False(G.ComEnable)
        End Using
    End Sub

    <Fact>
    Sub ADelayedStartShowsItsEndFromTheDelayTime()
        Dim memory = LoggerLink.Sample()
        LoggerLink.Patch(memory, 1, 1, "01")                                 ' delay start
        Using link As New LoggerLink(memory)
            link.Connect()
            Dim shown As String() = Nothing
            ClickAfterLoad(Forms.Settings, Function(s)
                                               ' End At 10000 samples at 5 min: the last comes 9999 intervals after the start.
                                               shown = {s.txtEdDateTime.Text, Format(s.dtpDelayTime.Value.AddMinutes(5 * 9999), "yyyy-MM-dd HH:mm:ss")}
                                               Return s.btnClose
                                           End Function)
            Forms.DataloggerMain.MI3Strip1.PerformClick()
            Assert.Equal(shown(1), shown(0))
        End Using
    End Sub

    <Fact>
    Sub CheckAsksAgainWhenTheReplyIsNoReading()
        Using link As New LoggerLink()
            link.Connect()
            Dim main = Forms.DataloggerMain
            Dim port = main.UART
            Dim shown As String = Nothing
            Dim failure As Exception = Nothing
            ' Were the reply never asked for again, taking the port away ends the loop with an exception.
            Dim watchdog As New Timer With {.Interval = 10000}
            ' Each tick clears the port. The timer is disposed once Check returns, so it can only
            ' act while Check is still running.
            AddHandler watchdog.Tick, Sub() main.UART = Nothing
            ClickAfterLoad(Forms.Settings, Function(s)
                                               ' The bytes are written before Check is pressed, so
                                               ' they come ahead of the reply.
                                               File.WriteAllBytes(Path.Combine(link.Folder, "DEV3"), {&H41, &H41, &H41, &H41}) ' line noise ahead of the reply
                                               watchdog.Start()
                                               Try
                                                   s.tabSetting.SelectedIndex = 2
                                                   s.btnCheck.PerformClick()
                                               Catch ex As Exception
                                                   failure = ex
                                               End Try
                                               watchdog.Dispose()
                                               ' The port is put back before Close, so the main
                                               ' window keeps its port for the rest of the test.
                                               main.UART = port
                                               shown = s.Label9.Text
                                               Return s.btnClose
                                           End Function)
            main.MI3Strip1.PerformClick()
            Assert.Null(failure)
            ' The same newest reading as in the Fahrenheit test, here in C, shows that the reply
            ' after the noise was used.
            Assert.Equal("4.7 C", shown)
        End Using
    End Sub

    <Theory>
    <InlineData(1, "Probe_B", "")>
    <InlineData(2, "Probe_B", "Probe_C")>
    Sub SettingsShowTheChannelNamesTheProductModeHas(ByVal mode As Integer, ByVal ch2 As String, ByVal ch3 As String)
        Dim memory = LoggerLink.Sample()
        ' Product mode goes in byte 8 of page 0 as two hex digits, 1 giving 01. Mode 1 shows only
        ' the channel 2 name; mode 2 shows channels 2 and 3.
        LoggerLink.Patch(memory, 0, 8, mode.ToString("X2"))
        LoggerLink.Patch(memory, 1, 96, "50726F62655F4200")                  ' "Probe_B"
        LoggerLink.Patch(memory, 1, 112, "50726F62655F4300")                 ' "Probe_C"
        Using link As New LoggerLink(memory)
            link.Connect()
            Dim shown As String() = Nothing
            ClickAfterLoad(Forms.Settings, Function(s)
                                               shown = {s.txtCh02Name.Text, s.txtCh03Name.Text}
                                               Return s.btnClose
                                           End Function)
            Forms.DataloggerMain.MI3Strip1.PerformClick()
            Assert.Equal({ch2, ch3}, shown)
        End Using
    End Sub

    <Theory>
    <InlineData(8, 0, &H8)>
    <InlineData(5, 45, &H35)>
    <InlineData(-5, 0, &H85)>
    <InlineData(-3, 30, &HA3)>
    Sub TimeZoneByteCarriesSignHoursAndQuarters(ByVal hours As Integer, ByVal minutes As Integer, ByVal stored As Integer)
        ' In byte 46 of page 1, the low nibble holds the hours, bits 4 and 5 the quarter hours and
        ' bit 7 the sign. For example, 5:45 is 5 hours and 3 quarters, giving 0x35, and -3:30 is
        ' the sign, 2 quarters and 3 hours, giving 0xA3.
        FreshPages()
        G.SetOutSetting.iTimeZoneH = hours
        G.SetOutSetting.iTimeZoneM = minutes
        G.SetDateTime()
        Assert.Equal(stored, CInt(G.SetOutSetting.bData_Page1(46)))
        ' Reading back from the same bytes shows that GetDateTime inverts SetDateTime, minutes
        ' included.
        G.GetInSetting.bData_Page1 = G.SetOutSetting.bData_Page1
        G.GetDateTime()
        Assert.Equal(hours, G.GetInSetting.iTimeZoneH)
        Assert.Equal(minutes, G.GetInSetting.iTimeZoneM)
    End Sub

    <Fact>
    Sub DateAndTimeAreStoredAsBcdSecondFirst()
        FreshPages()
        With G.SetOutSetting
            .iYear = 26 : .iMon = 12 : .iDay = 15 : .iHour = 21 : .iMin = 7 : .iSec = 59
        End With
        G.SetDateTime()
        ' Bytes 40 to 45 are stored second first, each two-digit value as BCD: 59 becomes 0x59 and
        ' year 26 becomes 0x26.
        Assert.Equal(New Byte() {&H59, &H7, &H21, &H15, &H12, &H26}, G.SetOutSetting.bData_Page1.Skip(40).Take(6).ToArray())
        G.GetInSetting.bData_Page1 = G.SetOutSetting.bData_Page1
        G.GetDateTime()
        Assert.Equal({26, 12, 15, 21, 7, 59}, {G.GetInSetting.iYear, G.GetInSetting.iMon, G.GetInSetting.iDay, G.GetInSetting.iHour, G.GetInSetting.iMin, G.GetInSetting.iSec})
    End Sub

    <Theory>
    <InlineData(30, 0, &H30, &H0, &H0)>
    <InlineData(0, 120, &H0, &H20, &H1)>
    Sub IntervalIsBcdSecondsAndMinutesLowByteFirst(ByVal sec As Integer, ByVal min As Integer, ByVal b8 As Integer, ByVal b9 As Integer, ByVal b10 As Integer)
        FreshPages()
        G.SetOutSetting.iIntervalSec = sec
        G.SetOutSetting.iIntervalMin = min
        G.SetInterval()
        ' Byte 8 holds the seconds as BCD. Bytes 9 and 10 hold the minutes as four BCD digits, low
        ' byte first: 120 is 0120, stored as 0x20 then 0x01.
        Assert.Equal({b8, b9, b10}, G.SetOutSetting.bData_Page1.Skip(8).Take(3).Select(Function(b) CInt(b)).ToArray())
        G.GetInSetting.bData_Page1 = G.SetOutSetting.bData_Page1
        G.GetInterval()
        Assert.Equal(sec, G.GetInSetting.iIntervalSec)
        Assert.Equal(min, G.GetInSetting.iIntervalMin)
    End Sub

    <Theory>
    <InlineData(1, 16)>
    <InlineData(2, 24)>
    <InlineData(3, 32)>
    Sub AlarmLimitsAreStoredWithTheChannelOffsetAdded(ByVal channel As Integer, ByVal block As Integer)
        FreshPages()
        ' All three channels are set alike, so only the block SetChAlarm writes for the given
        ' channel matters. The blocks start at 16 and are 8 bytes apart.
        G.SetOutSetting.iChOffset1 = 40 : G.SetOutSetting.iChOffset2 = 40 : G.SetOutSetting.iChOffset3 = 40
        G.SetOutSetting.bChAlStatus1 = 3 : G.SetOutSetting.bChAlStatus2 = 3 : G.SetOutSetting.bChAlStatus3 = 3
        G.SetOutSetting.iChHiAldata1 = 70 : G.SetOutSetting.iChHiAldata2 = 70 : G.SetOutSetting.iChHiAldata3 = 70
        G.SetOutSetting.iChLoAldata1 = -20 : G.SetOutSetting.iChLoAldata2 = -20 : G.SetOutSetting.iChLoAldata3 = -20
        G.SetChAlarm(channel)
        ' 70 + 40 = 110 and -20 + 40 = 20, four BCD digits each, low byte first.
        Assert.Equal(New Byte() {3, &H10, &H1, &H20, &H0}, G.SetOutSetting.bData_Page1.Skip(block).Take(5).ToArray())

        ' Page 0 holds the offset at the same place in the channel's block (BCD 0040).
        G.GetInSetting.bData_Page0 = New Byte(127) {}
        G.GetInSetting.bData_Page0(block + 3) = &H40
        G.GetInSetting.bData_Page1 = G.SetOutSetting.bData_Page1
        ' GetChInf subtracts the offset read from page 0: 110 - 40 gives back 70, and 20 - 40
        ' gives -20.
        G.GetChInf(channel)
        Dim got = G.GetInSetting
        ' Picks the read-back triple for the channel under test; channel 1 is index 0.
        Dim hiLo = {({got.iChHiAldata1, got.iChLoAldata1, got.bChAlStatus1}), ({got.iChHiAldata2, got.iChLoAldata2, got.bChAlStatus2}), ({got.iChHiAldata3, got.iChLoAldata3, got.bChAlStatus3})}(channel - 1)
        Assert.Equal({70, -20, 3}, hiLo)
    End Sub

    <Fact>
    Sub DelayHoursAreBinaryAfterRawMinutesAndSeconds()
        FreshPages()
        G.SetOutSetting.sDelayHour = 300
        G.SetOutSetting.bDelayMinute = 5
        G.SetOutSetting.bDelaySecond = 7
        ' Seconds and minutes go as raw bytes at 76 and 77, and hours as a 16-bit value low byte
        ' first: 300 is 0x012C, stored as 0x2C then 0x01.
        G.SetDelayTime()
        Assert.Equal(New Byte() {7, 5, &H2C, &H1}, G.SetOutSetting.bData_Page1.Skip(76).Take(4).ToArray())
        G.GetInSetting.bData_Page1 = G.SetOutSetting.bData_Page1
        G.GetDelayTime()
        Assert.Equal(300S, G.GetInSetting.sDelayHour)
        Assert.Equal(5, CInt(G.GetInSetting.bDelayMinute))
        Assert.Equal(7, CInt(G.GetInSetting.bDelaySecond))
    End Sub

    <Theory>
    <InlineData("-20", True)>
    <InlineData("158", True)>
    <InlineData("", False)>
    Sub AlarmTextTakesDigitsWithALeadingMinus(ByVal text As String, ByVal ok As Boolean)
        Using s As New Global.SelmeZo.Settings
            ' A Settings form that is never shown is enough to call the check; an empty string is
            ' refused.
            Assert.Equal(ok, s.AlarmTextNumCheck(text))
        End Using
    End Sub

    <Theory>
    <InlineData("Logger_01", "Logger_01")>
    <InlineData("", "")>
    Sub NameCheckKeepsAllowedText(ByVal text As String, ByVal kept As String)
        Using s As New Global.SelmeZo.Settings
            ' For a name made only of allowed characters, and for an empty one, the check passes
            ' and the text stays as given.
            Assert.True(s.TextErrorChk(text))
            Assert.Equal(kept, text)
        End Using
    End Sub
End Class
