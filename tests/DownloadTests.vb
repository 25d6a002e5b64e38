Imports System.Reflection
Imports SelmeZo

''' <summary>The Download window's jobs: .dlog open and save, CSV save and the summary rules they rest on.</summary>
Public Class DownloadTests
    Inherits DownloadWindowTest

    ''' <summary>Readings of the .dlog fixture, one a minute from 2026-12-15 08:00:00 at GMT+08:00.</summary>
    Friend Shared ReadOnly Readings As Single() = {20, 25, 30, 31.5, 28, 12, 10, 9.5}

    ''' <summary>Writes a .dlog as DataTable2Txt lays it out: high alarm 30, low alarm 10 unless given.</summary>
    Friend Shared Function WriteDlog(Optional ByVal hi As Integer = 30, Optional ByVal lo As Integer = 10) As String
        ' TempFile records the path, so the fixture is deleted when the test's instance is
        ' disposed.
        Dim path = TempFile(".dlog")
        ' The first line is the title a saved .dlog must also begin with, the second the download
        ' time, the third the column header. Columns are split by a tab and a semicolon, and the
        ' CSV save turns these into plain commas.
        Dim lines As New List(Of String) From {"Summary of Downloaded Data:", "2026-12-15 09:00:00    GMT+08:00",
            "Sample" & vbTab & ";Origin GMT+08:00" & vbTab & ";Destination GMT+08:00" & vbTab & ";C" & vbTab & ";F" & vbTab & ";K"}
        ' Origin and destination get the same time because ShowDownload puts the computer at
        ' GMT+08:00, the zone the header names.
        Dim start As New DateTime(2026, 12, 15, 8, 0, 0)
        For i = 0 To Readings.Length - 1
            Dim t = start.AddMinutes(i).ToString("yyyy-MM-dd HH:mm:ss")
            ' A row is the sample number, origin, destination, then C, F (C × 1.8 + 32) and K (C +
            ' 273.15). For sample 4, 31.5 gives 88.7 and 304.65, which SaveCsvWritesTheTable
            ' expects.
            lines.Add(String.Join(vbTab & ";", {CStr(i + 1), t, t, CStr(Readings(i)), CStr(Readings(i) * 1.8 + 32), CStr(Readings(i) + 273.15)}))
        Next
        ' End closes the readings, and each setting follows on its own line after an @. The last
        ' two settings are the high and low alarm limits.
        lines.Add("End")
        For Each v In {"SN000042", "1", "1", "64", "2", "ROOM-A", "0", "0", "0", "62000", "0", "1", "0", "0",
                       "26", "12", "15", "8", "0", "0", "8", "0", "Cold room", "100", "0", "62", "3", CStr(hi), CStr(lo)}
            lines.Add("@" & v)
        Next
        IO.File.WriteAllText(path, String.Join(vbLf, lines) & vbLf)
        Return path
    End Function

    ''' <summary>Shows the Download window as the Data menu does, with the computer at GMT+08:00.</summary>
    Friend Shared Function ShowDownload() As Download
        ' The main window is shown first so it can be the MDI parent. The zone is set only after
        ' that, because showing the window stores the computer's own zone in SysTimeZoneH and
        ' SysTimeZoneM.
        Dim main = Forms.DataloggerMain
        main.Show()
        SysTimeZoneH = 8
        SysTimeZoneM = 0
        Dim d = Forms.Download
        d.MdiParent = main
        d.Show()
        Return d
    End Function

    ''' <summary>Types a path into the next file dialog the program shows and presses its Open/Save button.</summary>
    Friend Shared Sub AnswerFileDialog(ByVal dialog As FileDialog, ByVal path As String)
        ' Reads a non-public field of the dialog by name through reflection, because the name box
        ' and the Open/Save button are not public.
        Dim field = Function(name As String) GetType(FileDialog).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)
        ' Mono opens the last folder used or the Desktop, and warns in a message box if it is gone.
        dialog.InitialDirectory = IO.Path.GetDirectoryName(path)
        ' Showing the dialog blocks, so a Windows Forms timer answers it from inside the dialog's
        ' message loop. It polls every 50 ms and stops before typing so it answers once. Because
        ' of this, it must be set up before the click that shows the dialog.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim box = CType(field("fileNameComboBox"), ComboBox)
                                   If box IsNot Nothing AndAlso box.Visible Then
                                       timer.Stop()
                                       box.Text = path
                                       CType(field("openSaveButton"), Button).PerformClick()
                                   End If
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' The answer is queued first because the btnOpen click returns only after the dialog closes.
    ''' </summary>
    Friend Shared Function OpenDlog(ByVal path As String) As Download
        Dim d = ShowDownload()
        AnswerFileDialog(d.OpenFileDialog1, path)
        d.btnOpen.PerformClick()
        Return d
    End Function

    ''' <summary>
    ''' Gives one text line per row of DataTable1, with cells joined by commas, so two loads can be
    ''' compared as plain strings.
    ''' </summary>
    Private Shared Function TableText() As String
        Return String.Join(vbLf, MainDataSet.DataTable1.Rows.Cast(Of DataRow).Select(Function(r) String.Join(",", r.ItemArray)))
    End Function

    <Fact>
    Sub DlogSavedReopensAsSameTableAndSummary()
        Dim d = OpenDlog(WriteDlog())
        Assert.Equal(Readings.Length, MainDataSet.DataTable1.Rows.Count)
        Dim table = TableText()
        ' The summary boxes are captured before saving so they can be compared after the reopen.
        Dim summary = {d.txtSTOri.Text, d.txtEDDes.Text, d.txtTotalNum.Text, d.txtCH1AverageTemp.Text, d.txtDurationAlarm.Text, d.txtLoggerIDShow.Text}
        Dim saved = TempFile(".dlog")
        AnswerFileDialog(d.SaveFileDialog1, saved)
        d.btnSave.PerformClick()
        Assert.Equal("Summary of Downloaded Data:", IO.File.ReadAllLines(saved)(0))

        ' Emptying the table makes the reopen fill it again instead of leaving the first load's
        ' rows.
        MainDataSet.DataTable1.Clear()
        ' The reopen goes through Forms.Download, the same default instance d holds while it stays
        ' open, so d's boxes show the reopened summary.
        OpenDlog(saved)
        Assert.Equal(table, TableText())
        Assert.Equal(summary, {d.txtSTOri.Text, d.txtEDDes.Text, d.txtTotalNum.Text, d.txtCH1AverageTemp.Text, d.txtDurationAlarm.Text, d.txtLoggerIDShow.Text})
    End Sub

    <Fact>
    Sub SaveCsvWritesTheTable()
        Dim d = OpenDlog(WriteDlog())
        Dim saved = TempFile(".csv")
        ' Tab 2 holds the grid dgvDownload, and the CSV is saved with that tab selected.
        d.tabDownload.SelectedIndex = 2
        AnswerFileDialog(d.SaveFileDialog1, saved)
        d.btnSaveCSV.PerformClick()
        Dim lines = IO.File.ReadAllLines(saved)
        ' The first CSV line is the download time and the second the header with commas. One line
        ' per reading follows, so 8 readings give 10 lines, and lines(5) is sample 4 at 31.5.
        Assert.Equal("Download time:," & d.txtSummaryOfDLdata.Text, lines(0))
        Assert.Equal("Sample,Origin GMT+08:00,Destination GMT+08:00,C,F,K", lines(1))
        Assert.Equal(Readings.Length + 2, lines.Length)
        Assert.StartsWith("4,", lines(5))
        Assert.EndsWith(",31.5,88.7,304.65", lines(5))
    End Sub

    ''' <summary>Connects to the stand-in, opens Data > Download and presses Download.</summary>
    Friend Shared Function DownloadFrom(ByVal link As LoggerLink) As Download
        ' Connecting comes first because the Data menu items stay disabled until the program is
        ' connected.
        link.Connect()
        ' The computer is put at GMT+01:00 while the logger's times are at GMT+08:00, so each
        ' destination time below runs seven hours behind its origin.
        SysTimeZoneH = 1
        SysTimeZoneM = 0
        Forms.DataloggerMain.MI3Strip2.PerformClick()
        Dim d = Forms.Download
        d.btnDownload.PerformClick()
        Return d
    End Function

    <Fact>
    Sub DownloadShowsReadingsInSummaryGraphAndTable()
        Using link As New LoggerLink()
            Dim d = DownloadFrom(link)
            Assert.Empty(link.Messages)
            ' 141 samples at 5 min span 140 × 5 = 700 min, from 08:00 to 19:40, which is the
            ' 11:40:00 duration.
            Assert.Equal("141", d.txtTotalNum.Text)
            Assert.Equal("2026-12-01 08:00:00     GMT+08:00", d.txtSTOri.Text)
            Assert.Equal("2026-12-01 01:00:00     GMT+01:00", d.txtSTDes.Text)
            Assert.Equal("2026-12-01 19:40:00     GMT+08:00", d.txtEDOri.Text)
            Assert.Equal("2026-12-01 12:40:00     GMT+01:00", d.txtEDDes.Text)
            Assert.Equal({"5min", "11:40:00", "Immediate Start", "End At", "8.6", "3.5"},
                         {d.txtSampleInterval.Text, d.txtLoggerDuration.Text, d.txtLoggerConfig.Text, d.txtModeOfRec.Text, d.txtCH1MaxTemp.Text, d.txtCH1MinTemp.Text})
            ' Row index 70 is sample 71, taken 70 × 5 = 350 min after 08:00. That is 13:50 origin,
            ' or 06:50 at GMT+01:00. It reads 8.6, the only high alarm, so the alarm lasts one
            ' interval, 00:05:00.
            Assert.Equal("2026-12-01 06:50:00 GMT +01:00", d.txt1stMaxAlarmT.Text)
            Assert.Equal({"1", "0", "00:05:00"}, {d.txtSampleMaxAlarm.Text, d.txtSampleMinAlarm.Text, d.txtDurationAlarm.Text})

            Dim graph = d.Pesgo1.PeData
            Assert.Equal(141, graph.Points)
            Assert.Equal(8.6F, graph.Y(0, 70))
            ' Graph X values are destination times as OLE Automation dates, compared to six
            ' decimal places.
            Assert.Equal(New DateTime(2026, 12, 1, 6, 50, 0).ToOADate(), graph.Xii(0, 70), 6)
            Assert.Equal({8.0, 2.0}, {d.Pesgo1.PeAnnotation.Line.YAxis(0), d.Pesgo1.PeAnnotation.Line.YAxis(1)})

            d.tabDownload.SelectedIndex = 2
            Assert.Equal(141, d.dgvDownload.Rows.Count)
            ' F and K hold one decimal, so 8.6 × 1.8 + 32 = 47.48 shows as 47.5 and 8.6 + 273.15 =
            ' 281.75 as 281.8. The sample cell is a Long.
            Assert.Equal({71L, 8.6F, 47.5F, 281.8F}, {d.dgvDownload.Rows(70).Cells(0).Value, d.dgvDownload.Rows(70).Cells(3).Value, d.dgvDownload.Rows(70).Cells(4).Value, d.dgvDownload.Rows(70).Cells(5).Value})
            Assert.Equal(Drawing.Color.Red, d.dgvDownload.Rows(70).DefaultCellStyle.BackColor)
        End Using
    End Sub

    ''' <summary>A data page as the logger holds it: header bytes, then each reading as BCD tenths, low byte first.</summary>
    Private Shared Function DataPage(ByVal header As String, ByVal first As Integer, ByVal count As Integer) As String
        ' Each sample number is written as four decimal digits read as BCD tenths, with its last
        ' two digits first, so 123 gives "2301". A 4-byte header plus 62 two-byte readings fills
        ' 128 bytes.
        Return header & String.Concat(Enumerable.Range(first, count).Select(Function(s) s.ToString("0000").Substring(2) & s.ToString("0000").Substring(0, 2)))
    End Function

    ''' <summary>
    ''' Endless loop over a memory of the given pages (under 100) that has filled full pages and last
    ''' readings: full page k sits on page 3 + k Mod pages. Each reading is its sample number in tenths.
    ''' </summary>
    Private Shared Function EndlessMemory(ByVal pages As Integer, ByVal full As Integer, ByVal last As Integer) As List(Of String)
        ' The first two pages of LoggerLink.Sample() serve as setting pages, and the page count is
        ' patched into page 0.
        Dim lines = LoggerLink.Sample().Take(2).ToList()
        LoggerLink.Patch(lines, 0, 10, pages.ToString("00") & "00")
        LoggerLink.Patch(lines, 1, 0, "01")
        ' The third page's header gives, in hex, the number of full pages and the readings on the
        ' last page, which hold the samples after page full - 1. With full 6 and last 10, those
        ' are 373 to 382.
        lines.Add(DataPage(full.ToString("X2") & "0000" & last.ToString("X2"), full * 62 + 1, last))
        For j = 0 To pages - 1
            ' Slot j holds the newest full page k with k Mod pages = j. With 4 pages and 6 full,
            ' slots 0 to 3 hold pages 4, 5, 2 and 3, and page k starts at sample k × 62 + 1. The
            ' header 3E is 62 readings.
            lines.Add(DataPage("0000003E", (j + pages * ((full - 1 - j) \ pages)) * 62 + 1, 62))
        Next
        Return lines
    End Function

    ''' <summary>
    ''' A 4-page memory that has filled 6 pages and 10 readings keeps the last 52 of page 5 as its
    ''' oldest; a 2-page memory that has filled both and has readings on the last page keeps the
    ''' last 52 of its first page. Every row must read its own sample number.
    ''' </summary>
    <Theory>
    <InlineData(4, 6, 10)>
    <InlineData(2, 2, 10)>
    Sub DownloadOfWrappedEndlessLoopKeepsTheNewestReadings(ByVal pages As Integer, ByVal full As Integer, ByVal last As Integer)
        Using link As New LoggerLink(EndlessMemory(pages, full, last))
            Dim d = DownloadFrom(link)
            Dim rows = MainDataSet.DataTable1.Rows.Cast(Of DataRow)()
            ' Only the newest pages × 62 readings survive. For (4, 6, 10) the memory ends at 382,
            ' so the oldest kept is (6 - 4) × 62 + 10 + 1 = 135; for (2, 2, 10) it is 11.
            Dim first = (full - pages) * 62 + last + 1
            Assert.Equal(Enumerable.Range(first, pages * 62).Select(Function(s) CStr(s)), rows.Select(Function(r) CStr(r("Sample"))))
            ' Each C value times ten must equal its sample number, so a misplaced page or reading
            ' fails.
            Assert.Equal(rows.Select(Function(r) CStr(r("Sample"))), rows.Select(Function(r) CStr(CInt(r("C") * 10))))
            ' The first kept row is (first - 1) × 5 min after 08:00, so sample 135 falls at 19:10.
            Assert.Equal(New DateTime(2026, 12, 1, 8, 0, 0).AddMinutes((first - 1) * 5), rows.First()(1))
            Assert.Equal({CStr(pages * 62), "Endless Loop"}, {d.txtTotalNum.Text, d.txtModeOfRec.Text})
        End Using
    End Sub

    <Fact>
    Sub FullEndlessMemoryReopensFromItsDlogWithTheSameSummary()
        ' Two full pages with no last readings hold samples 1 to 124, so the last one falls at
        ' 08:00 + 123 × 5 min = 18:15.
        Using link As New LoggerLink(EndlessMemory(2, 2, 0))
            Dim d = DownloadFrom(link)
            ' This is a function, so the boxes are read again after the reopen.
            Dim summary = Function() {d.txtSTOri.Text, d.txtEDOri.Text, d.txtEDDes.Text, d.txtLoggerDuration.Text, d.txtTotalNum.Text}
            Dim downloaded = summary()
            Dim saved = TempFile(".dlog")
            AnswerFileDialog(d.SaveFileDialog1, saved)
            d.btnSave.PerformClick()
            AnswerFileDialog(d.OpenFileDialog1, saved)
            d.btnOpen.PerformClick()
            Assert.Equal(downloaded, summary())
            Assert.Equal("2026-12-01 18:15:00     GMT+08:00", downloaded(1))
        End Using
    End Sub

    <Fact>
    Sub AReadingOfZeroShowsAsTheMinimum()
        Dim path = WriteDlog()
        ' 9.5 is followed by a tab only in the C column, since K is last on the line, so only that
        ' cell becomes 0.
        IO.File.WriteAllText(path, IO.File.ReadAllText(path).Replace(vbTab & ";9.5" & vbTab, vbTab & ";0" & vbTab))
        Dim d = OpenDlog(path)
        Assert.Equal({"31.5", "0"}, {d.txtCH1MaxTemp.Text, d.txtCH1MinTemp.Text})
    End Sub

    <Fact>
    Sub TableTabColoursAlarmRows()
        Dim d = OpenDlog(WriteDlog())
        d.tabDownload.SelectedIndex = 2
        ' An unset back colour is Color.Empty, whose Name is "0".
        Dim colours = d.dgvDownload.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.DefaultCellStyle.BackColor.Name)
        ' With limits 30 and 10, the readings 30 and 31.5 are red and 10 and 9.5 are blue, so a
        ' reading equal to a limit is in alarm.
        Assert.Equal({"0", "0", "Red", "Red", "0", "0", "Blue", "Blue"}, colours)
    End Sub

    <Theory>
    <InlineData(8, 0, 1, 0, "2026-12-15 01:00:00")>
    <InlineData(-3, 30, 0, 0, "2026-12-15 11:30:00")>
    <InlineData(5, 30, 8, 0, "2026-12-15 10:30:00")>
    <InlineData(0, 0, -5, 0, "2026-12-15 03:00:00")>
    <InlineData(8, 0, -3, 30, "2026-12-14 20:30:00")>
    <InlineData(5, 30, -3, 30, "2026-12-14 23:00:00")>
    <InlineData(5, 0, 5, 30, "2026-12-15 08:30:00")>
    Sub DestinationTimeMovesFromLoggerZoneToComputerZone(ByVal loggerH As Integer, ByVal loggerM As Integer, ByVal sysH As Integer, ByVal sysM As Integer, ByVal destination As String)
        ' The logger clock reads 08:00 on the day given by iYear 26, iMon 12 and iDay 15, in the
        ' logger's own zone.
        DownloadSetting = New SettingData With {.iYear = 26, .iMon = 12, .iDay = 15, .iHour = 8, .iTimeZoneH = loggerH, .iTimeZoneM = loggerM}
        SysTimeZoneH = sysH
        SysTimeZoneM = sysM
        Using d As New Download
            d.GetDateTime()
            Assert.Equal(New DateTime(2026, 12, 15, 8, 0, 0), d.OriginDT)
            ' Destination is origin minus the logger zone plus the computer zone, with minutes
            ' taking the sign of the hours. For example, 08:00 - 8:00 + 1:00 = 01:00, and 08:00 -
            ' 8:00 - 3:30 = 20:30 on the day before.
            Assert.Equal(destination, d.DestinDT.ToString("yyyy-MM-dd HH:mm:ss"))
        End Using
    End Sub

    ''' <summary>Readings are BCD tenths stored with the channel offset added: 0x0245 is 24.5, less the offset.</summary>
    <Theory>
    <InlineData(0, "24.5,40,0.5")>
    <InlineData(40, "-15.5,0,-39.5")>
    Sub PagesDecodeLessTheChannelOffset(ByVal offset As Integer, ByVal expected As String)
        DownloadSetting.iChOffset1 = offset
        Dim page(127) As Byte
        ' Byte 3 is the reading count, 3 here. Each reading is a BCD word with the low byte first:
        ' 45 02 gives 24.5, 00 04 gives 40 and 05 00 gives 0.5. An offset of 40 lowers each by 40.
        page(3) = 3
        page(4) = &H45 : page(5) = &H2 : page(6) = &H0 : page(7) = &H4 : page(8) = &H5 : page(9) = &H0
        Dim full As Single() = Nothing, last As Single() = Nothing
        ' The full-page and last-page decoders must agree on the same page.
        ProcessPagedata(page, full)
        ProcessLastPage(page, last)
        Assert.Equal(expected, String.Join(",", full))
        Assert.Equal(expected, String.Join(",", last))
    End Sub

    <Theory>
    <InlineData(30, 10, "2", "2", "00:02:00", "00:04:00")>
    <InlineData(25, 25, "3", "5", "00:03:00", "00:08:00")>
    <InlineData(40, 0, "-", "-", "--:--:--", "--:--:--")>
    Sub SummaryCountsAlarmsAndTheirDurations(ByVal hi As Integer, ByVal lo As Integer, ByVal highCount As String, ByVal lowCount As String, ByVal highDuration As String, ByVal total As String)
        ' The readings are one minute apart. Limits 30 and 10 give 2 high and 2 low. With 25 and
        ' 25 every reading counts once, 25 going to low, so 3 + 5 = 00:08:00. Limits 40 and 0
        ' catch none, so dashes show.
        Dim d = OpenDlog(WriteDlog(hi, lo))
        Assert.Equal(highDuration, d.txtDurationMaxAlarm.Text)
        Assert.Equal(total, d.txtDurationAlarm.Text)
        Assert.Equal(highCount, d.txtSampleMaxAlarm.Text)
        Assert.Equal(lowCount, d.txtSampleMinAlarm.Text)
    End Sub
End Class

''' <summary>Tests of the Download window: afterwards the main window closes with it, and the computer's
''' time zone goes back to what DataloggerMain reads.</summary>
Public MustInherit Class DownloadWindowTest
    Implements IDisposable

    ''' <summary>
    ''' The list is shared, and xUnit disposes each test's instance, which empties it.
    ''' </summary>
    Shared ReadOnly files As New List(Of String)

    ''' <summary>A new file name in the temporary folder, deleted after the test.</summary>
    Friend Shared Function TempFile(ByVal extension As String) As String
        files.Add(IO.Path.Combine(IO.Path.GetTempPath(), "selmezo-" & Guid.NewGuid().ToString("N") & extension))
        Return files.Last()
    End Function

    Overridable Sub Dispose() Implements IDisposable.Dispose
        ' File.Delete raises no error for a name that was never written.
        files.ForEach(AddressOf IO.File.Delete)
        files.Clear()
        ' The zone is restored as the main window's load reads it, with hours signed and minutes
        ' unsigned, so -3:30 becomes -3 and 30.
        Dim offset = TimeZoneInfo.Local.BaseUtcOffset
        SysTimeZoneH = offset.Hours
        SysTimeZoneM = Math.Abs(offset.Minutes)
        ' Closing the main window also closes the Download window it parents.
        Forms.DataloggerMain.Close()
    End Sub
End Class
