Public Class DataloggerMain
    Dim WaitCnt As Integer = 0
    ''' <summary>
    ''' Countdown shared by SysDelay and Timer1_Tick: SysDelay sets it and spins until the tick
    ''' handler has counted it down to zero.
    ''' </summary>
    Dim DelayTimer As Integer = 0
    Private Sub DataloggerMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackgroundImageLayout = Windows.Forms.ImageLayout.Stretch
        If ComEnable = True Then
            StripMenuEnable()
        Else
            StripMenuDisable()
        End If

        ' Timer1 drives both the SysDelay countdown and the reset check, so it must be running
        ' before any serial command waits.
        Timer1.Interval = 1
        Timer1.Enabled = True

        ' Custom TimeSpan formats drop the sign, so it is added by hand; BaseUtcOffset leaves
        ' daylight saving out of the name.
        SystemTimeZoneName = "(UTC" & If(TimeZoneInfo.Local.BaseUtcOffset < TimeSpan.Zero, "-", "+") & TimeZoneInfo.Local.BaseUtcOffset.ToString("hh\:mm") & ")"
        ' The name is built as Windows writes DisplayName, "(UTC+hh:mm)...", since Mono gives only
        ' an abbreviation such as "UTC". Character 5 is the sign (43 is "+"), 6-7 are
        ' the hours and 9-10 are the minutes. Example: "(UTC-03:30)" gives H = -3 and M = 30, so
        ' the minutes keep no sign.
        If Asc(Mid(SystemTimeZoneName, 5, 1)) = 43 Then
            SysTimeZoneH = Val(Mid(SystemTimeZoneName, 6, 2))
        Else
            SysTimeZoneH = -Val(Mid(SystemTimeZoneName, 6, 2))
        End If
        SysTimeZoneM = Val(Mid(SystemTimeZoneName, 9, 2))
    End Sub

    Private Sub ConnectToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ConnectToolStripMenuItem.Click
        If Downloading = True Then
            MsgBox("Logger is downloading. Please waitting download finish!")
        Else
            Connect.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' End stops the whole program at once, not just this form.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        End
    End Sub

    Private Sub MI2Strip1_Click(sender As System.Object, e As System.EventArgs) Handles MI2Strip1.Click
        If Downloading = True Then
            MsgBox("Logger is downloading. Please waitting download finish!")
        Else
            formChangePwd.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' Both menu states leave MI2Strip3 and MI3Strip3 disabled, so only the load routine, the
    ''' Timer1 reset and MI3Strip2 switch the other four entries as the connection state changes.
    ''' </summary>
    Public Sub StripMenuEnable()
        MI2Strip1.Enabled = True
        MI2Strip2.Enabled = True
        MI2Strip3.Enabled = False
        MI3Strip1.Enabled = True
        MI3Strip2.Enabled = True
        MI3Strip3.Enabled = False
    End Sub

    Public Sub StripMenuDisable()
        MI2Strip1.Enabled = False
        MI2Strip2.Enabled = False
        MI2Strip3.Enabled = False
        MI3Strip1.Enabled = False
        MI3Strip2.Enabled = False
        MI3Strip3.Enabled = False
    End Sub
    ''' <summary>
    ''' Sends inbuffer and returns 0 with the reply in outbuffer, 1 when the port is closed or
    ''' nothing arrives, 2 when the read gets no bytes, and 3 after repeated 0x5F replies. Waiting
    ''' ends after 99 one-tick delays, then another 99, so 198 delays in all before 1 is returned.
    ''' </summary>
    Function UartDeviceCmd(ByVal inbuffer() As Byte, ByRef outbuffer() As Byte) As Integer
        Dim buflen = inbuffer.Length
        Dim RdBytes As Integer
        Dim RngCnt As Integer
        Dim TrgCnt As Integer
        Dim RxCnt As Integer
        Dim ReCnt As Integer
        Dim inputbuf() As Byte
        ReCnt = 0
        ' CheckSum runs once, before the retry label, so each resend transmits the same buffer;
        ' buflen is read again because CheckSum may lengthen it.
        CheckSum(PC2Device, inbuffer)
        buflen = inbuffer.Length

ReTransmit:
        ' Pumps messages before each send, which also lets Timer1 keep ticking between resends.
        Application.DoEvents()
        RngCnt = 0
        TrgCnt = 0
        If Not UART.IsOpen() Then
            Return 1
        End If

        UART.Write(inbuffer, 0, buflen)

        RxCnt = UART.BytesToRead
        Do While RxCnt = 0
            If RngCnt >= 99 Then
                If TrgCnt >= 1 Then
                    Return 1
                End If
                TrgCnt = TrgCnt + 1
                RngCnt = 0
            End If
            RngCnt = RngCnt + 1
            SysDelay(1)
            If Not UART.IsOpen() Then
                Return 1
            End If
            RxCnt = UART.BytesToRead
        Loop
        TrgCnt = 0
        RngCnt = 0

        ' Only the bytes queued at this moment are read; bytes that arrive later stay in the port
        ' buffer for the next read.
        ReDim inputbuf(0 To RxCnt - 1)
        RdBytes = UART.Read(inputbuf, 0, RxCnt)

        If RdBytes = 0 Then
            Return 2
        ElseIf inputbuf(0) = 95 Then
            ' ReCnt counts the resends, so a third 0x5F in a row gives up with 3.
            If ReCnt = 2 Then
                Return 3
            Else
                ReCnt = ReCnt + 1
                GoTo ReTransmit
            End If
        Else
            ' Any other first byte is taken as the reply; its checksum is not checked here.
            outbuffer = inputbuf
        End If

        Return 0

    End Function
    ''' <summary>
    ''' Waits for incoming bytes without sending anything and returns 0, 1 or 2 as UartDeviceCmd
    ''' does, but with no handling of 0x5F.
    ''' </summary>
    Function UartReceive(ByRef buf() As Byte) As Integer

        Dim RdBytes As Integer
        Dim inputbuf() As Byte
        Dim RngCnt As Integer
        Dim RxCnt As Integer
        RngCnt = 0

        RxCnt = UART.BytesToRead
        Do While RxCnt = 0
            ' Waits for at least one byte, for at most 99 delays of 1000 ticks, and returns 1 if
            ' none comes or the port is closed meanwhile.
            SysDelay(1000)
            RngCnt = RngCnt + 1
            If RngCnt >= 99 Or Not UART.IsOpen() Then
                Return 1
            End If
            RxCnt = UART.BytesToRead
        Loop

        ReDim inputbuf(0 To RxCnt - 1)
        RdBytes = UART.Read(inputbuf, 0, RxCnt)

        If RdBytes = 0 Then
            Return 2
        Else
            buf = inputbuf
        End If

        Return 0

    End Function
    ''' <summary>
    ''' The checksum is the low byte of all bytes plus 0xFF. Example: bytes 01 02 give 1 + 2 + 255 =
    ''' 258, so 0x02. Direction 0 grows the buffer by one and stores it there. Any other direction
    ''' checks the last byte against the sum of the rest. UInt64 keeps long sums from overflowing.
    ''' </summary>
    Function CheckSum(ByVal direction As Integer, ByRef buffer() As Byte) As Boolean
        Dim Cnt = 0
        Dim buflen = buffer.Length
        Dim Sum As UInt64 = 0

        If direction = 0 Then
            For Cnt = 0 To buffer.Length - 1
                Sum = Sum + buffer(Cnt)
            Next
            Sum = Sum + &HFF
            ReDim Preserve buffer(0 To buflen)
            buffer(buflen) = Sum And &HFF
        Else
            For Cnt = 0 To buflen - 2
                Sum = Sum + buffer(Cnt)
            Next
            Sum = Sum + &HFF
            Sum = Sum And &HFF
            If Sum <> buffer(buflen - 1) Then
                Return False
            End If
        End If

        Return True

    End Function
    ''' <summary>
    ''' SerialPort refuses a new PortName while open, so any open port is closed first. Parity and
    ''' handshake keep whatever UART already holds, and any exception from Open comes back as False.
    ''' </summary>
    Function UartOpen(ByVal decnum As String) As Boolean

        UartClose()

        UART.PortName = decnum
        UART.BaudRate = 19200
        UART.DataBits = 8
        UART.StopBits = IO.Ports.StopBits.One

        Try
            UART.Open()

            If UART.IsOpen() = False Then
                Return (False)
            End If

        Catch ex As Exception
            Return (False)

        End Try


        Return (True)

    End Function

    Sub UartClose()

        If UART IsNot Nothing Then
            If UART.IsOpen Then UART.Close()
        End If

    End Sub

    ''' <summary>
    ''' Refreshes tmpComName and looks for an exact match of "COM" followed by ComNum. For example,
    ''' ComNum 3 needs "COM3" in the list.
    ''' </summary>
    Function UartDetect() As Boolean
        Dim i = 0
        Dim findCom As String


        tmpComName = IO.Ports.SerialPort.GetPortNames
        If tmpComName.Length = 0 Then
            Return False
        End If

        findCom = "COM" & ComNum

        For i = 0 To tmpComName.Length - 1
            If tmpComName(i) = findCom Then
                Return True
            End If
        Next

        Return False

    End Function
    ''' <summary>
    ''' Refreshes the shared tmpComName list and returns True when at least one port exists.
    ''' </summary>
    Function UartReflash() As Boolean
        tmpComName = IO.Ports.SerialPort.GetPortNames
        If tmpComName.Length = 0 Then
            Return False
        End If

        Return True

    End Function
    ''' <summary>
    ''' Busy-waits while pumping messages, because Timer1_Tick runs on this same thread and only
    ''' runs during DoEvents. TimeCount 0 returns at once.
    ''' </summary>
    Sub SysDelay(ByVal TimeCount As Integer)
        DelayTimer = TimeCount
        While DelayTimer <> 0
            Application.DoEvents()
        End While

    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        If DelayTimer <> 0 Then
            DelayTimer = DelayTimer - 1
        End If

        ' ResetComEnable is a request flag set elsewhere and polled here. It is cleared first so
        ' each request runs the reset only once, closing the port and clearing every connection
        ' and download flag.
        If ResetComEnable = True Then
            ResetComEnable = False
            ComEnable = False
            ComNum = 0
            ClearDeviceSetting()
            UartClose()
            StripMenuDisable()

            DownloadFlag = False
            Downloading = False
            LoggerStatus = False
            EnableDownload = False
            OpenFlag = False
            boolCaptured = False
            CSVOpen = False
        End If
    End Sub

    Private Sub MI2Strip2_Click(sender As System.Object, e As System.EventArgs) Handles MI2Strip2.Click
        If Downloading = True Then
            MsgBox("Logger is downloading. Please waitting download finish!")
        Else
            Retrieve.ShowDialog()

            ' Checked again after the dialog closes, since Retrieve may have started a download.
            If Downloading = True Then
                MsgBox("Logger is downloading. Please waitting download finish!")
            End If
        End If

    End Sub

    Private Sub MI3Strip1_Click(sender As System.Object, e As System.EventArgs) Handles MI3Strip1.Click
        If Downloading = True Then
            MsgBox("Logger is downloading. Please waitting download finish!")
        Else
            Settings.ShowDialog()
            ' Settings sets EnableDownload to ask for the Download window. Clearing it first means
            ' each request opens the window once.
            If EnableDownload = True Then
                EnableDownload = False
                Download.MdiParent = Me
                Download.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens Download without the Downloading check. When no connection exists, it disables the
    ''' menus and asks for one through Connect.
    ''' </summary>
    Private Sub MI3Strip2_Click(sender As System.Object, e As System.EventArgs) Handles MI3Strip2.Click
        Download.MdiParent = Me
        Download.Show()
        If ComEnable = False Then
            StripMenuDisable()
            Connect.ShowDialog()
        End If
    End Sub

    Private Sub MenuItem4_Click(sender As System.Object, e As System.EventArgs) Handles MenuItem4.Click
        About.ShowDialog()
    End Sub

    Private Sub DataloggerMain_SizeChanged(sender As System.Object, e As System.EventArgs) Handles MyBase.SizeChanged
        ' Repaints the whole form so the stretched background image follows the new size.
        Me.Refresh()
    End Sub
End Class
