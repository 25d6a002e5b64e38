Imports SelmeZo.GlobalVar

Public Class ProtocolTests

    <Fact>
    Sub GetDeviceSettingReadsWhatTheLoggerHolds()
        Dim lines = LoggerLink.Sample()
        LoggerLink.Patch(lines, 0, 19, "2000")      ' channel 1 offset 20
        LoggerLink.Patch(lines, 1, 4, "A08601")     ' end at 100000 samples
        LoggerLink.Patch(lines, 1, 8, "153001")     ' interval 130 min 15 s
        LoggerLink.Patch(lines, 1, 17, "50002200")  ' alarms stored with the offset: 50 and 22
        LoggerLink.Patch(lines, 1, 46, "A3")        ' time zone -3:30
        Using link As New LoggerLink(lines)
            link.Open()
            ' 0 means success, and the values are then read from GetInSetting.
            Assert.Equal(0, GetDeviceSetting())
            With GetInSetting
                Assert.Equal("SZ260417", .strSerialNo)
                Assert.Equal("ColdStore_Bay_07", .strLoggerID)
                Assert.Equal("Cold_123", strLoggerPwd)
                Assert.Equal("Chamber_Probe_01", .strChannelName_1)
                Assert.Equal(1000, .iPageNum)
                Assert.Equal(62000, .iTotalPoint)
                Assert.Equal(2, .bModeOfRec)
                Assert.Equal(100000, .lTm)
                Assert.Equal(130, .iIntervalMin)
                Assert.Equal(15, .iIntervalSec)
                Assert.Equal(20, .iChOffset1)
                Assert.Equal(3, .bChAlStatus1)
                ' With offset 20, the high alarm is 50 - 20 = 30 and the low alarm is 22 - 20 = 2.
                Assert.Equal(30, .iChHiAldata1)
                Assert.Equal(2, .iChLoAldata1)
                Assert.Equal({26, 12, 1, 8, 0, 0}, {.iYear, .iMon, .iDay, .iHour, .iMin, .iSec})
                ' For a negative zone, the minutes still come out unsigned.
                Assert.Equal({-3, 30}, {.iTimeZoneH, .iTimeZoneM})
            End With
        End Using
    End Sub

    <Fact>
    Sub ACommandTheLoggerKeepsRefusingIsSentThreeTimesThenGivenUp()
        Using link As New LoggerLink()
            link.Open()
            ' Counts the logger's log lines for command 0x77. The log is filled from another
            ' thread, so it is read under its lock.
            Dim sends = Function() As Integer
                            SyncLock link.Log
                                Return link.Log.Where(Function(l) l.StartsWith("77-")).Count()
                            End SyncLock
                        End Function
            ' Were it sent without end, the port is closed after a few more sends, which ends the wait with 1.
            Dim watchdog As New Timer With {.Interval = 50}
            AddHandler watchdog.Tick, Sub() If sends() > 5 Then Forms.DataloggerMain.UartClose()
            watchdog.Start()
            Dim reply As Byte() = Nothing
            ' The logger keeps refusing 0x77, so the call gives up and returns 3.
            Dim result = Forms.DataloggerMain.UartDeviceCmd({&H77}, reply)
            watchdog.Dispose()
            Assert.Equal(3, result)
            ' The log lines arrive asynchronously, so the count is awaited before it must be
            ' exactly 3.
            PumpUntil(Function() sends() >= 3, 2)
            Assert.Equal(3, sends())
        End Using
    End Sub

    <Fact>
    Sub GetDeviceSNPWReadsTheSerialNumberFromTheConnectedLoggersPage0()
        Using link As New LoggerLink()
            link.Open()
            ' A zeroed page 0 ensures the serial number and password come from the logger and not
            ' from an earlier read.
            GetInSetting.bData_Page0 = New Byte(127) {}                         ' what an earlier logger left
            Assert.Equal(0, GetDeviceSNPW())
            Assert.Equal("SZ260417", GetInSetting.strSerialNo)
            Assert.Equal("Cold_123", strLoggerPwd)
        End Using
    End Sub

    <Theory>
    <InlineData(New Byte() {&H0}, &HFF)>
    <InlineData(New Byte() {&H1, &H2}, &H2)>
    <InlineData(New Byte() {&H43, &H2, &H0}, &H44)>
    Sub CheckSumAppendsSumPlusFFAndChecksIt(ByVal command As Byte(), ByVal sum As Byte)
        ' A copy keeps the inline data unchanged. Mode 0 appends the byte sum plus 0xFF, and mode
        ' 1 checks it. For example, 0x43 + 0x02 + 0x00 + 0xFF = 0x144, which keeps 0x44, and 0x01
        ' + 0x02 gives 0x02.
        Dim buffer = command.ToArray()
        Assert.True(Forms.DataloggerMain.CheckSum(0, buffer))
        Assert.Equal(command.Concat({sum}), buffer)
        Assert.True(Forms.DataloggerMain.CheckSum(1, buffer))
        ' Flipping the checksum's low bit must fail the check.
        buffer(buffer.Length - 1) = sum Xor &H1
        Assert.False(Forms.DataloggerMain.CheckSum(1, buffer))
    End Sub

    <Theory>
    <InlineData(&H1234, True, 1234)>
    <InlineData(&H245, True, 245)>
    <InlineData(&H9999, True, 9999)>
    <InlineData(&H12A4, False, -1)>
    <InlineData(&HF000, False, -1)>
    <InlineData(&H1A34, False, -1)>
    Sub BcdWordsDecodeToTheirDigits(ByVal word As Integer, ByVal valid As Boolean, ByVal value As Integer)
        ' Every hex digit must be 0 to 9, so 0x1234 reads 1234. An A or F digit makes it return
        ' False with result -1.
        Dim result = -1
        Assert.Equal(valid, wHexToDecInt(word, result))
        Assert.Equal(value, result)
        If valid Then
            Dim back As UInt16
            ' Encoding the value back must give the same word.
            IntToHex(value, back)
            Assert.Equal(word, CInt(back))
        End If
    End Sub

    <Theory>
    <InlineData(&H59, True, 59)>
    <InlineData(&H7, True, 7)>
    <InlineData(&H5A, False, -1)>
    <InlineData(&HA5, False, -1)>
    Sub BcdBytesDecodeToTheirDigits(ByVal bcd As Integer, ByVal valid As Boolean, ByVal value As Integer)
        ' The one-byte form works the same way: 0x59 reads 59, while 0x5A and 0xA5 fail.
        Dim result = -1
        Assert.Equal(valid, bHexToDecInt(bcd, result))
        Assert.Equal(value, result)
    End Sub
End Class
