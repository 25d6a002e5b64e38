''' <summary>
''' Keeps the application-wide state for one serial-connected data logger and converts its two
''' configuration pages between raw bytes and typed fields. A read starts with WakeUpCmd, then
''' ReadPage(0) and ReadPage(1) store the raw pages in GetInSetting.bData_Page0 and bData_Page1. The
''' Get routines then decode those bytes, mostly as little-endian BCD, into GetInSetting's fields.
''' The Set routines do the reverse from SetOutSetting's fields into SetOutSetting's own page
''' arrays, which must already hold full pages, and WritePage0_1 sends a page back. Every device
''' exchange goes through DataloggerMain.UartDeviceCmd, and replies are checked with
''' DataloggerMain.CheckSum where the code asks for it.
''' </summary>
Module GlobalVar

    Public Const VersionNumber As String = "V1.73"

    ''' <summary>
    ''' Typed copy of the logger's configuration together with the raw page bytes it is decoded from
    ''' or encoded into. The same layout serves device reads (GetInSetting), staged writes
    ''' (SetOutSetting) and the download path (DownloadSetting).
    ''' </summary>
    Structure SettingData
        Dim strSerialNo As String
        Dim bProductMode As Byte
        Dim bFlashType As Byte
        Dim iPageNum As Integer
        Dim bDataByte As Byte
        Dim strLoggerID As String
        ''' <summary>
        ''' Raw page 0 and page 1 as returned by ReadPage. Every Get and Set routine indexes into
        ''' these arrays directly, so they must be at least as long as the highest offset used (page
        ''' 1 reaches byte 127).
        ''' </summary>
        Dim bData_Page0 As Byte()
        Dim bData_Page1 As Byte()
        Dim bTemperatureUnit As Byte
        Dim bLoggingConfig As Byte
        Dim bModeOfRec As Byte
        ''' <summary>
        ''' Capacity computed in GetDeviceSetting from the flash fields; GetLogStatus compares the
        ''' stored reading count against it in mode 0.
        ''' </summary>
        Dim iTotalPoint As Integer
        Dim iUsedPoint As Integer
        Dim iIntervalMin As Integer
        Dim iIntervalSec As Integer
        Dim strStartTime As String
        '========================================
        Dim lTm As Long
        '========================================
        Dim iYear As Integer
        Dim iMon As Integer
        Dim iDay As Integer
        Dim iHour As Integer
        Dim iMin As Integer
        Dim iSec As Integer
        Dim iTimeZone As Integer
        ''' <summary>
        ''' Signed hour offset. The sign comes from bit 7 of page 1 byte 46, and the minutes part
        ''' (iTimeZoneM) is always a non-negative multiple of 15.
        ''' </summary>
        Dim iTimeZoneH As Integer
        Dim iTimeZoneM As Integer
        Dim bChannelTempUnit_1 As Byte
        Dim bChannelTempUnit_2 As Byte
        Dim bChannelTempUnit_3 As Byte
        Dim strChannelName_1 As String
        Dim strChannelName_2 As String
        Dim strChannelName_3 As String
        Dim iChHiLevel1 As Integer
        Dim iChHiLevel2 As Integer
        Dim iChHiLevel3 As Integer
        ''' <summary>
        ''' BCD-decoded channel offset. GetChInf subtracts it from the stored alarm levels and
        ''' SetChAlarm adds it back, so the alarm fields here are offset-relative.
        ''' </summary>
        Dim iChOffset1 As Integer
        Dim iChOffset2 As Integer
        Dim iChOffset3 As Integer
        Dim bChPointNum1 As Byte
        Dim bChPointNum2 As Byte
        Dim bChPointNum3 As Byte
        Dim bChAlStatus1 As Byte
        Dim bChAlStatus2 As Byte
        Dim bChAlStatus3 As Byte
        Dim iChHiAldata1 As Integer
        Dim iChHiAldata2 As Integer
        Dim iChHiAldata3 As Integer
        Dim iChLoAldata1 As Integer
        Dim iChLoAldata2 As Integer
        Dim iChLoAldata3 As Integer
        ''' <summary>
        ''' Delay hours are stored as a plain 16-bit binary value, unlike the interval and date
        ''' fields, which are BCD.
        ''' </summary>
        Dim sDelayHour As Short
        Dim bDelayMinute As Byte
        Dim bDelaySecond As Byte
    End Structure


    '=========================================================
    Public Const PC2Device As Integer = 0
    ''' <summary>
    ''' Direction flag passed to DataloggerMain.CheckSum when a reply from the device is being
    ''' checked.
    ''' </summary>
    Public Const Device2PC As Integer = 1
    Public Const NotAvailable As String = "Passwords must have at least 4 characters [uppercase letters (A-Z), lowercase letters (a-z), numbers (0-9), and symbols ( _ ) can be used]"
    Public Const SpaceIsNot As String = "Space is not allowed"
    Public Const NotOldPwd As String = "Wrong Password"
    Public Const NewPwdNotMatch As String = "New password does not match"
    Public Const within4_8char As String = "Passwords must have at least 4 characters [uppercase letters (A-Z), lowercase letters (a-z), numbers (0-9), and symbols ( _ ) can be used]"
    Public Const CP210xDeviceName As String = "\Device\Silabser"
    ''' <summary>
    ''' GetDeviceSetting rejects a page 1 shorter than PageSize128 before decoding any field from
    ''' it.
    ''' </summary>
    Public Const PageSize128 As Integer = &H80  ' 128
    Public Const PageSize256 As Integer = &H100 ' 256
    Public MainDataSet As New DataSet1
    Public SystemTimeZoneName As String
    Public SystemTimeZone As Integer
    Public SysTimeZoneH As Integer
    Public SysTimeZoneM As Integer
    Public ComNum As Integer = 0
    Public ComEnable As Boolean = False
    Public ResetComEnable As Boolean = False
    Public UartDisalbeFlag As Boolean = False
    Public ErrorHandle As Integer = 0
    Public strDeviceSN As String
    Public strDevicePW As String
    Public strLoggerPwd As String
    Public DownloadFlag As Boolean = False
    Public Downloading As Boolean = False

    Public DownloadDateTime As DateTime
    Public NowDateTime As DateTime


    ''' <summary>
    ''' Filled by GetLogStatus from the last-page reply: the count of full pages plus the number of
    ''' readings in the partial page.
    ''' </summary>
    Public PageAdr As UInteger
    Public LpDataNum As Integer
    Public LoggerStatus As Boolean = False
    Public DLDateTime As DateTime
    Public EnableDownload As Boolean = False

    ''' <summary>
    ''' GetInSetting receives what was read from the device, and SetOutSetting is staged for
    ''' writing. GetChInf also copies offsets, point counts and high levels into SetOutSetting.
    ''' DownloadSetting supplies the channel 1 offset used when scaling readings.
    ''' </summary>
    Public GetInSetting As SettingData
    Public SetOutSetting As SettingData
    Public DownloadSetting As SettingData
    Public RetrieveSetting As SettingData


    Public OpenFlag As Boolean = False
    Public boolCaptured As Boolean = False
    Public CSVOpen As Boolean = False
    Public ComName As String()
    Public tmpComName As String()

    Public TotalPoint As ULong = 0
    Public StOffset As Integer = 0
    Public RealPoint As Integer = 0
    Public Endoffset As Integer = 0
    Public SaveFileName As String = Nothing
    ''' <summary>
    ''' Requires GetDeviceSetting to have filled bModeOfRec, iTotalPoint and lTm first. It reads the
    ''' last-page record, counts the stored readings and sets LoggerStatus True when that count
    ''' exceeds the limit for the recording mode.
    ''' </summary>
    Public Sub GetLogStatus()
        Dim ResArr As Byte() = {}
        If Not ReadLastPage(ResArr) Then
            MsgBox("Decive connector error")
            Exit Sub
        End If

        GetPageAddress(ResArr, PageAdr, LpDataNum)

        ' A full page carries 124 data bytes, which is 62 two-byte readings. For example, PageAdr
        ' 3 with LpDataNum 10 gives 3*124/2+10 = 196 readings.
        TotalPoint = PageAdr * 124 / 2 + LpDataNum

        ' Mode 0 compares against iTotalPoint and mode 2 against lTm. Mode 1 always clears the
        ' flag, and any other mode value leaves LoggerStatus as it was.
        If GetInSetting.bModeOfRec = 0 Then ' wrap
            If TotalPoint <= GetInSetting.iTotalPoint Then
                LoggerStatus = False
            Else
                LoggerStatus = True
            End If
        ElseIf GetInSetting.bModeOfRec = 1 Then ' constant
            LoggerStatus = False
        ElseIf GetInSetting.bModeOfRec = 2 Then 'stop when full
            If TotalPoint <= GetInSetting.lTm Then
                LoggerStatus = False
            Else
                LoggerStatus = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs wake-up, then the save-last-page command (&amp;H40), then reads page 2. Any failure
    ''' shows a message and returns False with buf untouched; on success buf holds the page payload
    ''' from ReadPage.
    ''' </summary>
    Public Function ReadLastPage(ByRef buf As Byte()) As Boolean

        If Not WakeUpCmd() Then
            MsgBox("Connection error")
            Return False
        End If

        If Not SaveLastPage() Then
            MsgBox("Connection error")
            Return False
        End If

        Dim result As Integer
        Dim inbufArray As Byte() = buf

        result = ReadPage(2, inbufArray)
        If result <> 0 Then
            MsgBox("Connection error")
            Return False
        End If
        buf = inbufArray
        Return True
    End Function

    Public Sub GetPageAddress(ByVal buf As Byte(), ByRef page As UInteger, ByRef num As Integer)

        Dim tHex As UShort() = New UShort() {buf(0), buf(1), buf(2)}
        ' Example: bytes 05 01 00 1E give page &H000105 = 261 and num = &H1E = 30. buf must hold
        ' at least four bytes.
        page = (CUInt(tHex(2)) << 16 And &HFF0000) Or (tHex(1) << 8 And &HFF00) Or (tHex(0) And &HFF)
        ' Bytes 0 to 2 give the page number, low byte first. Byte 3 is the reading count in that
        ' page.
        num = buf(3)
    End Sub

    ''' <summary>
    ''' Byte 3 gives the reading count, and the readings follow from byte 4 as two-byte words, low
    ''' byte first. Each word is BCD-decoded, divided by 10, and the channel 1 offset from
    ''' DownloadSetting is subtracted. A count of 0 yields an empty outbuf.
    ''' </summary>
    Sub ProcessPagedata(ByVal inbuf As Byte(), ByRef outbuf As Single())
        Dim number, i As Integer
        Dim result As Integer()
        number = inbuf(3)

        Dim StoredSource As Short() = New Short() {}
        ReDim StoredSource(0 To number * 2 - 1)
        For i = 0 To number * 2 - 1
            StoredSource(i) = inbuf(i + 4)
        Next

        ReDim result(0 To number - 1)

        For i = 0 To number - 1
            ' Example: bytes &H35, &H02 form &H0235, which wHexToDecInt turns into 235 and the
            ' next step into 23.5 minus the offset.
            result(i) = (StoredSource(i * 2) And &HFF) Or (StoredSource(i * 2 + 1) << 8 And &HFF00)
        Next

        ReDim outbuf(0 To number - 1)

        For i = 0 To number - 1
            ' If any nibble of the word is above 9, wHexToDecInt leaves its target unassigned, so
            ' the element keeps the 0 from ReDim before scaling.
            wHexToDecInt(result(i), outbuf(i))
            outbuf(i) = (outbuf(i) / 10) - GlobalVar.DownloadSetting.iChOffset1
            If Not outbuf(i) = 0 Then
                ' Format returns text that is converted back to Single, so the value is rounded to
                ' one decimal place through a string. For example, 23.46 becomes "23.5", then
                ' 23.5.
                outbuf(i) = Format(outbuf(i), ".#")
            End If
        Next


    End Sub

    ''' <summary>
    ''' Same scaling as ProcessPagedata, but all 62 word slots of bytes 4 to 127 are always decoded,
    ''' so inbuf must hold at least 128 bytes. Only the first inbuf(3) values are kept; if that
    ''' count exceeds 62, the extra entries stay 0.
    ''' </summary>
    Sub ProcessLastPage(ByVal inbuf As Byte(), ByRef Upperbuf As Single())
        Dim number, i As Integer
        Dim sr As Short() = New Short() {}
        Dim r As Integer()
        number = inbuf(3)

        ReDim sr(0 To 123)
        For i = 0 To 123
            sr(i) = inbuf(i + 4)
        Next
        r = New Integer(0 To 61) {}        ' 0-61 --- 122/2 =61
        For i = 0 To 61
            r(i) = (sr(i * 2) And &HFF) Or (sr(i * 2 + 1) << 8 And &HFF00)
        Next
        ReDim Upperbuf(0 To number - 1)
        For i = 0 To 61

            If i < number Then
                wHexToDecInt(r(i), Upperbuf(i))
                Upperbuf(i) = (Upperbuf(i) / 10) - GlobalVar.DownloadSetting.iChOffset1
                If Not Upperbuf(i) = 0 Then
                    Upperbuf(i) = Format(Upperbuf(i), ".#")
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Both the entered serial and the entered password must equal the values decoded from the
    ''' device. VB string "=" treats Nothing and "" as equal.
    ''' </summary>
    Public Function VerifyDevice() As Boolean
        If (strDeviceSN = GetInSetting.strSerialNo) And (strDevicePW = strLoggerPwd) Then

            Return True

        End If
        Return False
    End Function

    ''' <summary>
    ''' Return codes are 0 for success, 1 when wake-up fails and 2 when either page read fails (any
    ''' nonzero ReadPage result). Both pages are stored, but only the serial number and password are
    ''' decoded.
    ''' </summary>
    Public Function GetDeviceSNPW() As Integer
        Dim inputArray As Byte() = New Byte() {}
        ReDim inputArray(0)
        Dim result As Integer
        If Not WakeUpCmd() Then
            Return 1
        End If

        result = ReadPage(0, inputArray)
        If result Then
            Return 2
        End If
        GlobalVar.GetInSetting.bData_Page0 = inputArray

        result = ReadPage(1, inputArray)
        If result Then
            Return 2
        End If
        GlobalVar.GetInSetting.bData_Page1 = inputArray
        GetSerialNo()
        GetPwd()
        Return 0
    End Function
    ''' <summary>
    ''' Same codes as GetDeviceSNPW, plus 3 when page 1 is shorter than 128 bytes. The decode calls
    ''' only read the stored pages, and the capacity line must come after GetFlashInf because it
    ''' uses bFlashType and iPageNum.
    ''' </summary>
    Public Function GetDeviceSetting() As Integer
        Dim inputArray As Byte() = New Byte() {}
        ReDim inputArray(0)

        Dim result As Integer

        If Not WakeUpCmd() Then
            Return 1
        End If

        result = ReadPage(0, inputArray)
        If result Then
            Return 2

        End If
        GlobalVar.GetInSetting.bData_Page0 = inputArray

        result = ReadPage(1, inputArray)
        If result Then
            Return 2
        End If
        GlobalVar.GetInSetting.bData_Page1 = inputArray

        If inputArray.Length < PageSize128 Then
            Return 3
        End If

        GlobalVar.GetInSetting.bTemperatureUnit = GlobalVar.GetInSetting.bData_Page1(7)

        GetSerialNo()
        GetFlashInf()
        GetLoggerID()
        GetPwd()
        GetProductMode()
        GetModeOfRecording()
        GetLoggingConfig()
        GetChInf(1)
        GetChInf(2)
        GetChInf(3)
        GetInterval()
        GetTm()
        GetDateTime()
        GetDelayTime()
        ' Example: bFlashType 1 and iPageNum 4096 give 1*128*4096/2 - 2000*1 = 260144 readings.
        GlobalVar.GetInSetting.iTotalPoint = GetInSetting.bFlashType * PageSize128 * GetInSetting.iPageNum / 2 - 2000 * GetInSetting.bFlashType
        Return 0
    End Function

    ''' <summary>
    ''' Byte 9 holds the flash type and byte 12 the data byte. Bytes 10 and 11 hold the page count
    ''' as four BCD digits, low byte first; for example &amp;H96 and &amp;H40 give &amp;H4096, which
    ''' decodes to 4096.
    ''' </summary>
    Public Sub GetFlashInf()
        GlobalVar.GetInSetting.bFlashType = GlobalVar.GetInSetting.bData_Page0(9)
        Dim _usTemp As ULong = 0
        _usTemp = GlobalVar.GetInSetting.bData_Page0(11)
        _usTemp = _usTemp << 8 Or GlobalVar.GetInSetting.bData_Page0(10)
        wHexToDecInt(_usTemp, GlobalVar.GetInSetting.iPageNum)
        GlobalVar.GetInSetting.bDataByte = GlobalVar.GetInSetting.bData_Page0(12)
    End Sub

    ''' <summary>
    ''' Mirror of GetFlashInf. IntToHex turns the decimal page count into a BCD word, which is split
    ''' low byte into 10 and high byte into 11.
    ''' </summary>
    Public Sub SetFlashInf()
        GlobalVar.SetOutSetting.bData_Page0(9) = SetOutSetting.bFlashType
        Dim _usTemp As UShort = 0
        IntToHex(SetOutSetting.iPageNum, _usTemp)
        GlobalVar.SetOutSetting.bData_Page0(10) = _usTemp And &HFF
        GlobalVar.SetOutSetting.bData_Page0(11) = (_usTemp >> 8) And &HFF
        GlobalVar.SetOutSetting.bData_Page0(12) = SetOutSetting.bDataByte
    End Sub

    ''' <summary>
    ''' In byte 46, bit 7 is the sign, bits 0 to 3 are hours and bits 4 to 6 count quarter hours.
    ''' For example, &amp;HA5 gives -5 hours and 30 minutes. Bytes 40 to 45 hold seconds up to a
    ''' two-digit year, one BCD byte each, and an invalid byte leaves its field unchanged.
    ''' </summary>
    Public Sub GetDateTime()
        Dim _tmp As Short = GlobalVar.GetInSetting.bData_Page1(46)
        If (_tmp And &H80) = 0 Then
            GlobalVar.GetInSetting.iTimeZoneH = (_tmp And &HF)
        Else
            GlobalVar.GetInSetting.iTimeZoneH = 0 - (_tmp And &HF)
        End If
        GlobalVar.GetInSetting.iTimeZoneM = ((_tmp >> 4) And &H7) * 15
        bHexToDecInt(GlobalVar.GetInSetting.bData_Page1(45), GlobalVar.GetInSetting.iYear)
        bHexToDecInt(GlobalVar.GetInSetting.bData_Page1(44), GlobalVar.GetInSetting.iMon)
        bHexToDecInt(GlobalVar.GetInSetting.bData_Page1(43), GlobalVar.GetInSetting.iDay)
        bHexToDecInt(GlobalVar.GetInSetting.bData_Page1(42), GlobalVar.GetInSetting.iHour)
        bHexToDecInt(GlobalVar.GetInSetting.bData_Page1(41), GlobalVar.GetInSetting.iMin)
        bHexToDecInt(GlobalVar.GetInSetting.bData_Page1(40), GlobalVar.GetInSetting.iSec)
    End Sub

    ''' <summary>
    ''' Inverse of GetDateTime. For -5:30, the low nibble is 5 with bit 7 set (&amp;H85), and 30/15
    ''' = 2 shifted into bits 4 to 6 gives &amp;HA5. The year is written as two BCD digits, so it
    ''' must be 0 to 99.
    ''' </summary>
    Public Sub SetDateTime()
        Dim _timezone As Byte = 0
        Dim _timezoneM As Integer = 0
        If SetOutSetting.iTimeZoneH < 0 Then
            _timezone = (Math.Abs(SetOutSetting.iTimeZoneH) And &HF) Or &H80
        Else
            _timezone = (SetOutSetting.iTimeZoneH And &HF)
        End If
        ' "/" produces a Double that is rounded on assignment to Integer, so minutes that are not
        ' a multiple of 15 snap to the nearest quarter; 40 minutes becomes 3 quarters.
        _timezoneM = SetOutSetting.iTimeZoneM / 15
        _timezoneM = CByte(_timezoneM << 4)
        _timezone = CByte(_timezone Or _timezoneM)
        GlobalVar.SetOutSetting.bData_Page1(46) = _timezone
        IntToHex(SetOutSetting.iYear, GlobalVar.SetOutSetting.bData_Page1(45))
        IntToHex(SetOutSetting.iMon, GlobalVar.SetOutSetting.bData_Page1(44))
        IntToHex(SetOutSetting.iDay, GlobalVar.SetOutSetting.bData_Page1(43))
        IntToHex(SetOutSetting.iHour, GlobalVar.SetOutSetting.bData_Page1(42))
        IntToHex(SetOutSetting.iMin, GlobalVar.SetOutSetting.bData_Page1(41))
        IntToHex(SetOutSetting.iSec, GlobalVar.SetOutSetting.bData_Page1(40))
    End Sub

    ''' <summary>
    ''' Hours come from bytes 78 (low) and 79 (high) as a binary number; for example, &amp;H01 and
    ''' &amp;H02 give 513. Minutes and seconds are raw single bytes.
    ''' </summary>
    Public Sub GetDelayTime()
        Dim val As Short
        Dim tmp As Short
        tmp = GlobalVar.GetInSetting.bData_Page1(78)
        val = GlobalVar.GetInSetting.bData_Page1(79)
        GlobalVar.GetInSetting.sDelayHour = val << 8 Or tmp
        GlobalVar.GetInSetting.bDelayMinute = GlobalVar.GetInSetting.bData_Page1(77)
        GlobalVar.GetInSetting.bDelaySecond = GlobalVar.GetInSetting.bData_Page1(76)
    End Sub

    ''' <summary>
    ''' Mirror of GetDelayTime, writing the hour word low byte first into byte 78.
    ''' </summary>
    Public Sub SetDelayTime()
        GlobalVar.SetOutSetting.bData_Page1(79) = GlobalVar.SetOutSetting.sDelayHour >> 8 And &HFF
        GlobalVar.SetOutSetting.bData_Page1(78) = GlobalVar.SetOutSetting.sDelayHour And &HFF
        GlobalVar.SetOutSetting.bData_Page1(77) = GlobalVar.SetOutSetting.bDelayMinute
        GlobalVar.SetOutSetting.bData_Page1(76) = GlobalVar.SetOutSetting.bDelaySecond
    End Sub

    ''' <summary>
    ''' Minutes are four BCD digits in bytes 9 (low) and 10 (high), and seconds are two BCD digits
    ''' in byte 8. For example, bytes 9 and 10 holding &amp;H30 and &amp;H00 give 30 minutes.
    ''' </summary>
    Public Sub GetInterval()
        Dim _usTemp As ULong = GlobalVar.GetInSetting.bData_Page1(10)
        _usTemp = _usTemp << 8 Or GlobalVar.GetInSetting.bData_Page1(9)
        wHexToDecInt(_usTemp, GlobalVar.GetInSetting.iIntervalMin)


        _usTemp = GlobalVar.GetInSetting.bData_Page1(8)
        bHexToDecInt(_usTemp, GlobalVar.GetInSetting.iIntervalSec)
    End Sub

    ''' <summary>
    ''' Mirror of GetInterval; the same temporary holds the BCD minutes word and then the BCD
    ''' seconds.
    ''' </summary>
    Public Sub SetInterval()
        Dim _usTemp As UInt16 = 0
        IntToHex(SetOutSetting.iIntervalMin, _usTemp)
        GlobalVar.SetOutSetting.bData_Page1(9) = _usTemp And &HFF
        GlobalVar.SetOutSetting.bData_Page1(10) = (_usTemp >> 8) And &HFF
        IntToHex(SetOutSetting.iIntervalSec, _usTemp)
        GlobalVar.SetOutSetting.bData_Page1(8) = _usTemp And &HFF
    End Sub

    '=========================================================
    Public Sub GetTm()
        ' Bytes 4 to 6 form a 24-bit binary value, low byte first; for example, &H10 &H27 &H00
        ' gives 10000. GetLogStatus uses it as the limit in mode 2.
        GlobalVar.GetInSetting.lTm = 0
        Dim tHex As UInt16() = New UInt16() {GlobalVar.GetInSetting.bData_Page1(4), GlobalVar.GetInSetting.bData_Page1(5), GlobalVar.GetInSetting.bData_Page1(6)}
        GlobalVar.GetInSetting.lTm = CLng(tHex(2)) << 16 Or tHex(1) << 8 Or tHex(0)
    End Sub

    ''' <summary>
    ''' Mirror of GetTm; bits above 23 of lTm are dropped.
    ''' </summary>
    Public Sub SetTm()
        GlobalVar.SetOutSetting.bData_Page1(6) = (GlobalVar.SetOutSetting.lTm >> 16 And &HFF)
        GlobalVar.SetOutSetting.bData_Page1(5) = (GlobalVar.SetOutSetting.lTm >> 8 And &HFF)
        GlobalVar.SetOutSetting.bData_Page1(4) = (GlobalVar.SetOutSetting.lTm And &HFF)
    End Sub

    ''' <summary>
    ''' Decodes one channel from fixed offsets. Channels 1, 2 and 3 use the name at page 1 bytes 80,
    ''' 96 and 112, the unit at page 0 bytes 16, 24 and 32, and BCD high level, offset and point
    ''' count in the following page 0 bytes. The alarm status and BCD high and low alarms sit at
    ''' page 1 bytes 16, 24 and 32 onward. Always returns True.
    ''' </summary>
    Public Function GetChInf(ByVal ChNum As Integer) As Boolean
        Dim channelIndex As Integer = 0
        Dim index As Integer = 0
        Dim _utemp As Long
        Dim _usTemp As ULong

        Dim strtemp As String = Nothing
        _usTemp = 0

        If ChNum = 0 And ChNum > 3 Then
            Return False
        End If

        If ChNum = 1 Then
            channelIndex = 80
        ElseIf ChNum = 2 Then
            channelIndex = 96
        ElseIf ChNum = 3 Then
            channelIndex = 112
        End If

        ' Only the first name byte is tested, because index is still 0 here. A non-empty name
        ' takes all 16 bytes, so a shorter name keeps its trailing zero bytes as Chr(0)
        ' characters.
        If GlobalVar.GetInSetting.bData_Page1(channelIndex + index) = 0 Then
            strtemp = Nothing
        Else
            For index = 0 To 15
                strtemp = strtemp & Chr(GlobalVar.GetInSetting.bData_Page1(channelIndex + index))
            Next
        End If


        If ChNum = 1 Then
            GlobalVar.GetInSetting.strChannelName_1 = strtemp
            GlobalVar.GetInSetting.bChannelTempUnit_1 = GlobalVar.GetInSetting.bData_Page0(16)
        ElseIf ChNum = 2 Then
            GlobalVar.GetInSetting.strChannelName_2 = strtemp
            GlobalVar.GetInSetting.bChannelTempUnit_2 = GlobalVar.GetInSetting.bData_Page0(24)
        ElseIf ChNum = 3 Then
            GlobalVar.GetInSetting.strChannelName_3 = strtemp
            GlobalVar.GetInSetting.bChannelTempUnit_3 = GlobalVar.GetInSetting.bData_Page0(32)
        End If
        _utemp = 0
        If ChNum = 1 Then
            _usTemp = GlobalVar.GetInSetting.bData_Page0(18)
            _utemp = _usTemp << 8 Or GlobalVar.GetInSetting.bData_Page0(17)
            wHexToDecInt(_utemp, GlobalVar.GetInSetting.iChHiLevel1)
            _usTemp = GlobalVar.GetInSetting.bData_Page0(20)
            _utemp = _usTemp << 8 Or GlobalVar.GetInSetting.bData_Page0(19)
            wHexToDecInt(_utemp, GlobalVar.GetInSetting.iChOffset1)

            GlobalVar.GetInSetting.bChPointNum1 = GlobalVar.GetInSetting.bData_Page0(21)

            '--------ALARM----------------------------------------
            GlobalVar.GetInSetting.bChAlStatus1 = GlobalVar.GetInSetting.bData_Page1(16) ' channel 1 state

            _usTemp = GlobalVar.GetInSetting.bData_Page1(18)  ' channel 1 high value
            _utemp = _usTemp << 8 Or GlobalVar.GetInSetting.bData_Page1(17)
            wHexToDecInt(_utemp, GlobalVar.GetInSetting.iChHiAldata1)
            ' The alarm is stored with the offset added in, so it is made offset-relative here.
            ' For example, raw &H0300 with offset 50 gives 300-50 = 250.
            GlobalVar.GetInSetting.iChHiAldata1 = GlobalVar.GetInSetting.iChHiAldata1 - GlobalVar.GetInSetting.iChOffset1


            _usTemp = GlobalVar.GetInSetting.bData_Page1(20)  ' channel 1 low value
            _utemp = _usTemp << 8 Or GlobalVar.GetInSetting.bData_Page1(19)
            wHexToDecInt(_utemp, GlobalVar.GetInSetting.iChLoAldata1)
            GlobalVar.GetInSetting.iChLoAldata1 = GlobalVar.GetInSetting.iChLoAldata1 - GlobalVar.GetInSetting.iChOffset1


            '===============================
            SetOutSetting.iChOffset1 = GlobalVar.GetInSetting.iChOffset1
            ' Copying these into SetOutSetting means a later write carries the device's offset,
            ' point count and high level unchanged.
            SetOutSetting.bChPointNum1 = GlobalVar.GetInSetting.bChPointNum1
            SetOutSetting.iChHiLevel1 = GlobalVar.GetInSetting.iChHiLevel1
        ElseIf ChNum = 2 Then
            _usTemp = GlobalVar.GetInSetting.bData_Page0(26)
            _utemp = _usTemp << 8 Or GlobalVar.GetInSetting.bData_Page0(25)
            wHexToDecInt(_utemp, GlobalVar.GetInSetting.iChHiLevel2)
            _usTemp = GlobalVar.GetInSetting.bData_Page0(28)
            _utemp = _usTemp << 8 Or GlobalVar.GetInSetting.bData_Page0(27)
            wHexToDecInt(_utemp, GlobalVar.GetInSetting.iChOffset2)

            GlobalVar.GetInSetting.bChPointNum2 = GlobalVar.GetInSetting.bData_Page0(29)

            '--------ALARM----------------------------------------
            GlobalVar.GetInSetting.bChAlStatus2 = GlobalVar.GetInSetting.bData_Page1(24) ' channel 2 state

            _usTemp = GlobalVar.GetInSetting.bData_Page1(26)  ' channel 2 high value
            _utemp = _usTemp << 8 Or GlobalVar.GetInSetting.bData_Page1(25)
            wHexToDecInt(_utemp, GlobalVar.GetInSetting.iChHiAldata2)
            GlobalVar.GetInSetting.iChHiAldata2 = GlobalVar.GetInSetting.iChHiAldata2 - GlobalVar.GetInSetting.iChOffset2

            _usTemp = GlobalVar.GetInSetting.bData_Page1(28)    ' channel 2 low value
            _utemp = _usTemp << 8 Or GlobalVar.GetInSetting.bData_Page1(27)
            wHexToDecInt(_utemp, GlobalVar.GetInSetting.iChLoAldata2)
            GlobalVar.GetInSetting.iChLoAldata2 = GlobalVar.GetInSetting.iChLoAldata2 - GlobalVar.GetInSetting.iChOffset2

            '===============================
            SetOutSetting.iChOffset2 = GlobalVar.GetInSetting.iChOffset2
            SetOutSetting.bChPointNum2 = GlobalVar.GetInSetting.bChPointNum2
            SetOutSetting.iChHiLevel2 = GlobalVar.GetInSetting.iChHiLevel2
        ElseIf ChNum = 3 Then
            _usTemp = GlobalVar.GetInSetting.bData_Page0(34)
            _utemp = _usTemp << 8 Or GlobalVar.GetInSetting.bData_Page0(33)
            wHexToDecInt(_utemp, GlobalVar.GetInSetting.iChHiLevel3)
            _usTemp = GlobalVar.GetInSetting.bData_Page0(36)
            _utemp = _usTemp << 8 Or GlobalVar.GetInSetting.bData_Page0(35)
            wHexToDecInt(_utemp, GlobalVar.GetInSetting.iChOffset3)

            GlobalVar.GetInSetting.bChPointNum3 = GlobalVar.GetInSetting.bData_Page0(37)

            '--------ALARM----------------------------------------
            GlobalVar.GetInSetting.bChAlStatus3 = GlobalVar.GetInSetting.bData_Page1(32) ' channel 3 state

            _usTemp = GlobalVar.GetInSetting.bData_Page1(34)  ' channel 3 high value
            _utemp = _usTemp << 8 Or GlobalVar.GetInSetting.bData_Page1(33)
            wHexToDecInt(_utemp, GlobalVar.GetInSetting.iChHiAldata3)
            GlobalVar.GetInSetting.iChHiAldata3 = GlobalVar.GetInSetting.iChHiAldata3 - GlobalVar.GetInSetting.iChOffset3

            _usTemp = GlobalVar.GetInSetting.bData_Page1(36)    ' channel 3 low value
            _utemp = _usTemp << 8 Or GlobalVar.GetInSetting.bData_Page1(35)
            wHexToDecInt(_utemp, GlobalVar.GetInSetting.iChLoAldata3)
            GlobalVar.GetInSetting.iChLoAldata3 = GlobalVar.GetInSetting.iChLoAldata3 - GlobalVar.GetInSetting.iChOffset3

            '===============================
            SetOutSetting.iChOffset3 = GlobalVar.GetInSetting.iChOffset3
            SetOutSetting.bChPointNum3 = GlobalVar.GetInSetting.bChPointNum3
            SetOutSetting.iChHiLevel3 = GlobalVar.GetInSetting.iChHiLevel3

        End If

        Return True
    End Function

    ''' <summary>
    ''' Writes one channel's alarm block into page 1: the status byte at 16, 24 or 32, the high
    ''' alarm as a BCD word in the next two bytes and the low alarm in the two after that, each low
    ''' byte first.
    ''' </summary>
    Public Function SetChAlarm(ByVal ChNum) As Boolean
        Dim channelIndex As Integer
        channelIndex = 0
        Dim _usTemp As Short = 0

        If (ChNum = 0) And (ChNum > 3) Then
            Return False
        End If
        If ChNum = 1 Then
            channelIndex = 16
            GlobalVar.SetOutSetting.bData_Page1(channelIndex) = GlobalVar.SetOutSetting.bChAlStatus1
        ElseIf ChNum = 2 Then
            channelIndex = 24
            GlobalVar.SetOutSetting.bData_Page1(channelIndex) = GlobalVar.SetOutSetting.bChAlStatus2
        ElseIf ChNum = 3 Then
            channelIndex = 32
            GlobalVar.SetOutSetting.bData_Page1(channelIndex) = GlobalVar.SetOutSetting.bChAlStatus3
        End If


        If ChNum = 1 Then
            channelIndex = 17
            ' Adding the offset back reverses GetChInf's subtraction. For example, alarm 250 with
            ' offset 50 becomes 300, which is encoded as &H0300 and written as &H00, &H03.
            IntToHex(GlobalVar.SetOutSetting.iChHiAldata1 + GlobalVar.SetOutSetting.iChOffset1, _usTemp)
        ElseIf ChNum = 2 Then
            channelIndex = 25
            IntToHex(GlobalVar.SetOutSetting.iChHiAldata2 + GlobalVar.SetOutSetting.iChOffset2, _usTemp)
        ElseIf ChNum = 3 Then
            channelIndex = 33
            IntToHex(GlobalVar.SetOutSetting.iChHiAldata3 + GlobalVar.SetOutSetting.iChOffset3, _usTemp)
        End If

        GlobalVar.SetOutSetting.bData_Page1(channelIndex) = _usTemp And &HFF
        GlobalVar.SetOutSetting.bData_Page1(channelIndex + 1) = (_usTemp >> 8) And &HFF


        If ChNum = 1 Then
            channelIndex = 19
            IntToHex(GlobalVar.SetOutSetting.iChLoAldata1 + GlobalVar.SetOutSetting.iChOffset1, _usTemp)
        ElseIf ChNum = 2 Then
            channelIndex = 27
            IntToHex(GlobalVar.SetOutSetting.iChLoAldata2 + GlobalVar.SetOutSetting.iChOffset2, _usTemp)
        ElseIf ChNum = 3 Then
            channelIndex = 35
            IntToHex(GlobalVar.SetOutSetting.iChLoAldata3 + GlobalVar.SetOutSetting.iChOffset3, _usTemp)
        End If

        GlobalVar.SetOutSetting.bData_Page1(channelIndex) = _usTemp And &HFF
        GlobalVar.SetOutSetting.bData_Page1(channelIndex + 1) = (_usTemp >> 8) And &HFF
        Return True
    End Function


    ''' <summary>
    ''' Writes the name into the 16-byte block at 80, 96 or 112, one character code per byte. Unused
    ''' bytes are padded with 0, and characters past the 16th are dropped.
    ''' </summary>
    Public Function SetChName(ByVal ChNum) As Boolean 'ASCII capital (A~Z)(a~z)(0~9)(_ ) operation
        Dim channelIndex As Integer = 0
        Dim index As Integer = 0
        Dim bbuf() As Byte = New Byte(0 To 15) {}
        Dim strtemp As String = Nothing
        Dim NullFlag As Boolean = False

        If (ChNum = 0) And (ChNum > 3) Then
            Return False
        End If

        If ChNum = 1 Then
            channelIndex = 80
            strtemp = SetOutSetting.strChannelName_1
        ElseIf ChNum = 2 Then
            channelIndex = 96
            strtemp = SetOutSetting.strChannelName_2
        ElseIf ChNum = 3 Then
            channelIndex = 112
            strtemp = SetOutSetting.strChannelName_3
        End If

        ' VB string comparison treats "" as equal to Nothing, so an empty name also clears all 16
        ' bytes.
        If strtemp = Nothing Then
            NullFlag = True
        End If


        For index = 0 To 15
            If NullFlag Then

                GlobalVar.SetOutSetting.bData_Page1(channelIndex + index) = 0

            Else

                If index < strtemp.Length Then
                    If strtemp = Nothing Then
                        GlobalVar.SetOutSetting.bData_Page1(channelIndex + index) = 0
                    Else
                        ' Asc reads only the first character of the Mid result, so each pass
                        ' encodes the character at position index+1.
                        GlobalVar.SetOutSetting.bData_Page1(channelIndex + index) = Asc(Mid(strtemp, index + 1, index + 1))
                    End If
                Else
                    GlobalVar.SetOutSetting.bData_Page1(channelIndex + index) = 0
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Replaces A to Z with a to z by adding 32 to the character code and keeps every other
    ''' character. For example, "Ab_1" becomes "ab_1". An empty input leaves buf as Nothing. Always
    ''' returns True.
    ''' </summary>
    Public Function ConvertCap(ByRef buf As String) As Boolean
        Dim index As Integer = 0  '         A--Z   a--z          01234 56789
        Dim bytetemp As Byte = 0 '         65-90  97-122       '48 49 50 51 --- 64
        Dim strtemp As String = Nothing

        For index = 1 To buf.Length

            bytetemp = Asc(Mid(buf, index, index))

            If (bytetemp >= 65 And bytetemp <= 90) Then
                bytetemp = bytetemp + 32
            End If
            strtemp = strtemp + Chr(bytetemp)
        Next
        buf = strtemp
        Return True
    End Function

    ''' <summary>
    ''' Reads the low 16 bits as four BCD digits; for example, &amp;H1234 gives 1234. If any nibble
    ''' is 10 or more, it returns False and leaves intDec unassigned.
    ''' </summary>
    Public Function wHexToDecInt(ByVal wHex As ULong, ByRef intDec As Integer) As Boolean
        wHex = wHex And &HFFFF
        Dim i As Integer
        Dim ultemp As ULong = wHex
        i = 0

        For i = 0 To 3
            ultemp = wHex >> (i * 4)
            If (ultemp And &HF) >= 10 Then
                Return False
            End If
        Next

        intDec = CInt((wHex And &HF000) / &H1000S * 1000 + (wHex And &HF00) / &H100S * 100 + (wHex And &HF0) / &H10S * 10 + (wHex And &HF))
        Return True
    End Function

    ''' <summary>
    ''' Two-digit form of wHexToDecInt that uses only the low byte. For example, &amp;H59 gives 59,
    ''' while &amp;H5A returns False without assigning.
    ''' </summary>
    Public Function bHexToDecInt(ByVal wHex As UInt16, ByRef intDec As Integer) As Boolean
        Dim ultemp As UInt16
        Dim i As Integer
        ultemp = wHex And &HFF

        For i = 0 To 1
            If (((ultemp >> 0 >> (i * 4)) And &HF)) >= 10 Then
                Return False
            End If
        Next

        intDec = CType((wHex And &HF0) / &H10 * 10 + (wHex And &HF), Integer)

        Return True
    End Function


    ''' <summary>
    ''' Converts a decimal number to a BCD word by peeling off thousands, hundreds, tens and units
    ''' into successive nibbles. For example, 1234 gives &amp;H1234 and 59 gives &amp;H0059. Values
    ''' below 1 give 0, and the result is a valid BCD word only for 0 to 9999.
    ''' </summary>
    Public Sub IntToHex(ByVal intValue As Integer, ByRef ulOutHex As UInt16)
        Dim ultemp As UInt16
        Dim tempVal As Integer
        tempVal = 0
        ultemp = 0

        If (intValue >= 1000) Then
            tempVal = intValue \ 1000
            intValue = intValue - tempVal * 1000
            ultemp = tempVal << 12
        End If
        If (intValue >= 100) Then
            tempVal = intValue \ 100
            intValue = intValue - tempVal * 100
            ultemp = ultemp Or (tempVal << 8)
        End If
        If (intValue >= 10) Then
            tempVal = intValue \ 10
            intValue = intValue - tempVal * 10
            ultemp = ultemp Or (tempVal << 4)
        End If
        If (intValue >= 1) Then
            tempVal = intValue \ 1
            intValue = intValue - tempVal * 1
            ultemp = ultemp Or (tempVal)
        End If
        ulOutHex = ultemp
    End Sub

    Public Sub GetModeOfRecording()

        ' Page 1 byte 0 holds the recording mode that GetLogStatus tests (0, 1 or 2).
        GlobalVar.GetInSetting.bModeOfRec = GlobalVar.GetInSetting.bData_Page1(0)
    End Sub

    Public Sub SetModeOfRecording()
        GlobalVar.SetOutSetting.bData_Page1(0) = GlobalVar.SetOutSetting.bModeOfRec
    End Sub

    Public Sub GetLoggingConfig()
        ' Page 1 byte 1 is copied raw, with no decoding.
        GlobalVar.GetInSetting.bLoggingConfig = GlobalVar.GetInSetting.bData_Page1(1)

    End Sub

    Public Sub SetLoggingConfig()
        GlobalVar.SetOutSetting.bData_Page1(1) = GlobalVar.SetOutSetting.bLoggingConfig
    End Sub

    Public Sub GetProductMode()
        ' Page 0 byte 8 is copied raw, with no decoding.
        GlobalVar.GetInSetting.bProductMode = GlobalVar.GetInSetting.bData_Page0(8)
    End Sub

    Public Sub SetProductMode()
        GlobalVar.SetOutSetting.bData_Page0(8) = GlobalVar.SetOutSetting.bProductMode
    End Sub

    ''' <summary>
    ''' Clears the decoded identity, so VerifyDevice then compares the entered values against
    ''' Nothing.
    ''' </summary>
    Public Sub ClearDeviceSetting()
        GlobalVar.GetInSetting.strSerialNo = Nothing
        GlobalVar.GetInSetting.strLoggerID = Nothing
        GlobalVar.strLoggerPwd = Nothing
    End Sub


    ''' <summary>
    ''' Reads up to eight characters from page 1 bytes 64 to 71. Zero bytes are skipped rather than
    ''' ending the string, and the password stays Nothing when all eight bytes are zero.
    ''' </summary>
    Public Sub GetPwd()
        Dim index As Integer = 0
        Dim strtemp As String = Nothing

        '=======================================================================================================
        strLoggerPwd = Nothing
        For index = 0 To 7
            If GlobalVar.GetInSetting.bData_Page1(64 + index) = 0 Then
                strtemp = Nothing
            Else
                strtemp = Chr(GlobalVar.GetInSetting.bData_Page1(64 + index))
            End If
            strLoggerPwd &= strtemp
        Next
    End Sub

    ''' <summary>
    ''' Writes up to eight password characters into bytes 64 to 71 and pads with 0. strLoggerPwd
    ''' must not be Nothing, because its Length is read on every pass.
    ''' </summary>
    Public Sub SetPwd()
        Dim index As Integer = 0
        Dim bytetemp As Byte = 0
        For index = 0 To 7
            If index < strLoggerPwd.Length Then
                bytetemp = Asc(Mid(strLoggerPwd, index + 1, index + 1))
            Else
                bytetemp = 0
            End If
            GlobalVar.SetOutSetting.bData_Page1(64 + index) = bytetemp
        Next
    End Sub

    ''' <summary>
    ''' Reads the 16-byte ID at page 1 byte 48. It stays Nothing when the first byte is 0; otherwise
    ''' all 16 bytes are taken, including any trailing zeros.
    ''' </summary>
    Public Sub GetLoggerID()
        Dim index As Integer = 0
        GlobalVar.GetInSetting.strLoggerID = Nothing

        If GlobalVar.GetInSetting.bData_Page1(48 + index) = 0 Then
            GlobalVar.GetInSetting.strLoggerID = Nothing
        Else
            For index = 0 To 15
                GlobalVar.GetInSetting.strLoggerID = GlobalVar.GetInSetting.strLoggerID & Chr(GlobalVar.GetInSetting.bData_Page1(48 + index))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes the ID into bytes 48 to 63 and pads with 0. strLoggerID must not be Nothing, because
    ''' Length is read before the Nothing test.
    ''' </summary>
    Public Sub SetLoggerID()
        Dim index As Integer = 0
        For index = 0 To 15
            If index < SetOutSetting.strLoggerID.Length Then
                If SetOutSetting.strLoggerID = Nothing Then
                    GlobalVar.SetOutSetting.bData_Page1(48 + index) = 0
                Else
                    GlobalVar.SetOutSetting.bData_Page1(48 + index) = Asc(Mid(SetOutSetting.strLoggerID, index + 1, index + 1))
                End If
            Else
                GlobalVar.SetOutSetting.bData_Page1(48 + index) = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' Takes all eight bytes of page 0 bytes 0 to 7 as characters, zero bytes included.
    ''' </summary>
    Public Sub GetSerialNo()
        GlobalVar.GetInSetting.strSerialNo = Nothing
        Dim index As Integer = 0
        For index = 0 To 7
            GlobalVar.GetInSetting.strSerialNo = GlobalVar.GetInSetting.strSerialNo & Chr(GlobalVar.GetInSetting.bData_Page0(index))
        Next
    End Sub

    ''' <summary>
    ''' Writes one byte per character from page 0 byte 0 onward. Bytes past the string's length keep
    ''' their previous contents.
    ''' </summary>
    Public Sub SetSerialNo()
        Dim index As Integer = 0
        For index = 0 To Len(SetOutSetting.strSerialNo) - 1
            GlobalVar.SetOutSetting.bData_Page0(index) = Asc(Mid(SetOutSetting.strSerialNo, index + 1, index + 1))
        Next
    End Sub

    ''' <summary>
    ''' Sends command &amp;H40. It succeeds only when the transport reports 0, the reply echoes
    ''' &amp;H40 in its first byte and the checksum passes. ReadLastPage calls it before reading
    ''' page 2.
    ''' </summary>
    Public Function SaveLastPage() As Boolean
        Dim inputArray As Byte() = New Byte() {&H40}
        Dim outputArray As Byte() = New Byte(0) {}
        Dim result As Integer = DataloggerMain.UartDeviceCmd(inputArray, outputArray)

        If result Then
            Return False
        End If

        If Not &H40 = outputArray(0) Then
            Return False
        End If
        If Not (DataloggerMain.CheckSum(Device2PC, outputArray)) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Repeats command &amp;H00 with no retry limit until a reply passes the checksum. A nonzero
    ''' transport result clears ComEnable and returns False.
    ''' </summary>
    Public Function WakeUpCmd() As Boolean
        Dim inputArray As Byte() = New Byte() {&H0}
        Dim outputArray As Byte() = New Byte(0) {}
        Dim result As Integer = 0

        Do
            result = DataloggerMain.UartDeviceCmd(inputArray, outputArray)
            If result Then
                ComEnable = False
                Return False
            End If

            If Not (DataloggerMain.CheckSum(Device2PC, outputArray)) Then
                Continue Do
            Else : Exit Do
            End If
        Loop

        Return True
    End Function

    ''' <summary>
    ''' Clamps the interval to 1 through &amp;HF0; for example, 0 becomes 1 and 250 becomes 240. It
    ''' returns 0 with the raw reply in res, 1 on a transport error and 2 when the reply is shorter
    ''' than four bytes. No checksum is checked.
    ''' </summary>
    Public Function RealTimeStart(ByVal [interval] As Byte, ByRef res As Byte()) As Integer
        If [interval] > &HF0 Then
            [interval] = &HF0
        Else
            If [interval] = 0 Then
                [interval] = 1
            End If
        End If
        Dim inputArray As Byte() = New Byte() {&H5C, [interval]}
        Dim outputArray As Byte() = New Byte(0) {}
        Dim result As Integer = DataloggerMain.UartDeviceCmd(inputArray, outputArray)
        If result Then
            Return 1
        End If

        If Not (outputArray.Length >= 4) Then
            Return 2
        End If

        res = outputArray
        Return 0
    End Function

    ''' <summary>
    ''' True only when the transport reports 0 and the reply echoes &amp;H3A.
    ''' </summary>
    Public Function RealTimeStop() As Boolean
        Dim inputArray As Byte() = New Byte() {&H3A}
        Dim outputArray As Byte() = New Byte(0) {}
        Dim result As Integer = DataloggerMain.UartDeviceCmd(inputArray, outputArray)

        If result = 0 Then

            If Not (&H3A = outputArray(0)) Then
                Return False
            End If
        Else
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns reply byte 1 on success and 255 when the transport reports an error.
    ''' </summary>
    Public Function GetBatteryStatus() As Byte
        Dim inputArray As Byte() = New Byte() {&H3F}
        Dim outputArray As Byte() = New Byte(0) {}
        Dim result As Integer = DataloggerMain.UartDeviceCmd(inputArray, outputArray)
        Dim batteryStatus As Byte = 0

        If result = 0 Then
            batteryStatus = outputArray(1)
        Else
            batteryStatus = 255
        End If


        Return batteryStatus
    End Function

    ''' <summary>
    ''' Returns 0 on success, 1 for transport result 1, 2 for a wrong echo or transport result 2 or
    ''' 3, and 3 for a page other than 0 or 1, in which case nothing is sent.
    ''' </summary>
    Public Function WritePage0_1(ByVal page As Integer, ByVal inbuf As Byte()) As Integer
        ' New Byte(n) has n+1 elements, which leaves room for the command byte ahead of the page
        ' data.
        Dim outbuf As Byte() = New Byte(inbuf.Length) {}
        If page = 0 Then
            outbuf(0) = &H20
        ElseIf page = 1 Then
            outbuf(0) = &H23
        Else
            Return 3
        End If

        Dim i As Integer = 0
        For i = 0 To inbuf.Length - 1
            outbuf(i + 1) = inbuf(i)
        Next

        Dim result As Integer
        Dim outputArray As Byte() = New Byte(0) {}
        result = DataloggerMain.UartDeviceCmd(outbuf, outputArray)
        If result = 0 Then
            If (page = 0) Then
                If outputArray(0) <> &H20 Then
                    Return 2
                End If
            ElseIf (page = 1) Then
                If (outputArray(0) <> &H23) Then
                    Return 2
                End If
            End If
        ElseIf result = 1 Then

            Return 1
        ElseIf result = 2 Or result = 3 Then
            Return 2
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Sends &amp;H43 followed by the page number, low byte first. It loops with no retry limit
    ''' until a reply passes the checksum and carries a payload. Transport result 1 returns 1 and
    ''' result 2 retries.
    ''' </summary>
    Public Function ReadPage(ByVal page As UShort, ByRef outbuf As Byte()) As Integer
        Dim pageAddress1 As Byte = page And &HFF
        Dim pageAddress2 As Byte = (page And &HFF00) >> 8

        Dim inputArray As Byte() = New Byte() {&H43, pageAddress1, pageAddress2}
        Dim outputArray As Byte() = New Byte(0) {}
        Dim result As Integer = 0
        Dim pageData As Byte()
        Dim index As Integer

        Do
            result = DataloggerMain.UartDeviceCmd(inputArray, outputArray)
            If result = 0 Then
                outbuf = outputArray
            ElseIf result = 1 Then
                Return 1
            ElseIf result = 2 Then
                Continue Do
            End If
            If DataloggerMain.CheckSum(Device2PC, outputArray) Then
                ' Keeps reply bytes 1 through Length-2, dropping the first and last bytes; for
                ' example, a 130-byte reply yields 128 page bytes.
                pageData = New Byte(outputArray.Length - 3) {}
                For index = 0 To outputArray.Length - 3
                    pageData(index) = outputArray(index + 1)
                Next
                If pageData.Length <> 0 Then
                    Exit Do
                Else
                    Continue Do
                End If
            Else
                Continue Do
            End If
        Loop
        outbuf = pageData

        Return 0
    End Function


End Module
