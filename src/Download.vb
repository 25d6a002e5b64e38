' Downloads temperature samples from a data logger, or reloads them from a saved .dlog or CSV
' file, into the shared GlobalVar.MainDataSet tables, and shows them on three tabs: summary, chart
' and grid. btnDownload_Click reads the device settings and memory pages, builds one row per
' sample with its number and times, fills Celsius values page by page and derives the F and K
' columns. btnOpen_Click does the same work through ReadDlog. Both then call DownloadTabShow,
' which fills the summary, the alarm statistics, the chart and the grid. GlobalVar flags
' (DownloadFlag, OpenFlag, CSVOpen, Downloading) record which source is loaded and gate saving,
' printing and filtering, while OriginDT and DestinDT hold the start time in the logger and system
' zones.
Imports System.IO
Imports System.Text

''' <summary>
''' Handlers share state through the public fields below. btnFilter_Click fills StPoint, EdPoint and
''' EndDateTime before it opens the Filter dialog, and reads FilterEvent and the filter bounds after
''' the dialog closes. All sample data lives in GlobalVar.MainDataSet: DataTable1 holds downloads
''' and .dlog files, CSVTable holds CSV files and FilterTable holds filtered or alarm rows. The form
''' keeps only references to these tables and the derived values.
''' </summary>
Public Class Download
    ''' <summary>
    ''' True only while Report.ShowDialog runs from btnPrint_Click. btnPreview_Click opens the same
    ''' dialog with it False.
    ''' </summary>
    Public DirectPrint As Boolean = False

    ''' <summary>
    ''' DownloadTabShow sets this to the count of rows that meet the high alarm condition.
    ''' Multiplied by the sample interval, it gives the high alarm duration, and it is added to
    ''' AlarmMin for the total alarm duration.
    ''' </summary>
    Private AlarmMax As Integer              'record number of high alarm case
    ''' <summary>
    ''' The count of rows that meet the low alarm condition, used in the same way as AlarmMax for
    ''' the low alarm duration and the total duration.
    ''' </summary>
    Private AlarmMin As Integer              'record number of low alarm case
    Private bTableTimer As Integer
    Private boolInit As Boolean
    Private boolDlogOpen As Boolean = False
    Private boolshown As Boolean = False
    ''' <summary>
    ''' DeclareMainTable binds these to DataTable1's six columns and renames and retypes them
    ''' through these references. The column order is fixed as sample, origin time, destination
    ''' time, C, F and K, and the rest of the form addresses the columns by index 0 to 5.
    ''' </summary>
    Public colSample As DataColumn, colOrigin As DataColumn, colDeatination As DataColumn
    Public colTempC As DataColumn, colTempF As DataColumn, colTempK As DataColumn
    Public colFSample As DataColumn, colFOrigin As DataColumn, colFDeatination As DataColumn
    Public colFTempC As DataColumn, colFTempF As DataColumn, colFTempK As DataColumn
    ''' <summary>
    ''' btnFilter_Click sets these to the sample numbers of the first row and of the last used row
    ''' just before it opens the Filter dialog.
    ''' </summary>
    Public StPoint As ULong = 0, EdPoint As ULong = 0                                   'a varible to store start point of table filter
    ''' <summary>
    ''' The highest and lowest shown temperatures, parsed back from the one-decimal summary text, so
    ''' they carry the same rounding as the display. Both are 0 when nothing was captured. They set
    ''' the chart's manual Y range and decide whether TableAlarmChk colors any rows.
    ''' </summary>
    Public MaxTemp As Single = 0, MinTemp As Single = 0
    Public iOriginTimeZone As Integer
    ''' <summary>
    ''' The destination zone fields start from the system zone in GlobalVar when the form is
    ''' created. ConvertOriginToDestin reads GlobalVar.SysTimeZoneH and SysTimeZoneM directly
    ''' instead of these fields.
    ''' </summary>
    Public iDestinTimeZone As Integer = GlobalVar.SystemTimeZone    'iDestinTimeZone = Destination time zone; a integer to store the destination time zone
    Public iOriginTimeZoneH As Integer
    Public iOriginTimeZoneM As Integer
    Public iDestinTimeZoneH As Integer = GlobalVar.SysTimeZoneH         'iDestinTimeZoneH = Destination time zone Hour
    Public iDestinTimeZoneM As Integer = GlobalVar.SysTimeZoneM        'iDestinTimeZoneM = Destination time zone Minute
    ''' <summary>
    ''' OriginDT is the logger's first sample time in its own zone, after any start delay, and
    ''' DestinDT is the same instant in the system zone. GetDateTime sets both from DownloadSetting,
    ''' while btnOpen_Click and btnOpenCSV_Click may take them from a file's first row.
    ''' DownloadTabShow and btnFilter_Click rewrite EndDateTime.
    ''' </summary>
    Public StartDateTime As DateTime, EndDateTime As DateTime, OriginDT As DateTime, DestinDT As DateTime
    ''' <summary>
    ''' btnClose_Click sets this flag. The page loops in btnDownload_Click and the line loops in
    ''' ReadCSV and ReadDlog test it after DoEvents and stop early. No code in this class sets it
    ''' back to False, so it stays set for the life of the form instance.
    ''' </summary>
    Private boolStopDownload As Boolean = False
    Public SummaryArray(2) As String

    ''' <summary>
    ''' The start time read from the logger before the delay is added. GetDateTime sets it only for
    ''' a manual start (bLoggingConfig 2), and btnDownload_Click compares it with OriginDT.
    ''' </summary>
    Public ManualStDT As DateTime
    ''' <summary>
    ''' Read after the Filter dialog closes. The value 0 leaves the view unfiltered, 1 selects by
    ''' sample number (iFilterSt to iFilterEd), 2 by destination time (dtFilterSt to dtFilterEd),
    ''' and 3 by temperature (sigFilterLow to sigFilterUp, in the unit given by iFilterTempUnit). A
    ''' download or an opened .dlog file resets it to 0.
    ''' </summary>
    Public FilterEvent As Integer = 0               'a integer to store the type of table filter(by sample number, date time or temperature)
    ''' <summary>
    ''' When True, btnPrint_Click and btnPreview_Click rename FilterTable's time columns around the
    ''' report instead of DataTable1's. A download or an opened .dlog file resets it to False.
    ''' </summary>
    Public FilterEnable As Boolean = False
    Public FSampleF As Integer = 0, FSampleT As Integer = 0, iFilterTempUnit As Integer 'Ffrom = filter from; Fto = filter to
    Public strOrigin As String, strDestin As String
    Public iFilterSt As Integer, iFilterEd As Integer
    Public dtFilterSt As DateTime, dtFilterEd As DateTime
    Public sigFilterUp As Single, sigFilterLow As Single
    ''' <summary>
    ''' These single-letter strings name the three temperature columns of the tables. They also
    ''' serve as unit labels and as names inside Compute and Select expressions such as "Avg(C)" or
    ''' "C &gt;= 30".
    ''' </summary>
    Private Const strTempC As String = "C"
    Private Const strTempF As String = "F"
    Private Const strTempK As String = "K"
    ''' <summary>
    ''' Sample is the column used to sort every Select result. DeclareMainTable appends a zone
    ''' suffix to the origin and destination prefixes, giving names such as "Origin GMT+08:00".
    ''' </summary>
    Private Const strColumnSample As String = "Sample"
    Private Const strColumnOrigin As String = "Origin GMT"
    Private Const strColumnDestination As String = "Destination GMT"
    Private Const strTempCtoF As String = "C*(9/5)+32"
    Private Const strTempCtoK As String = "C+273.15"
    Private Const strTempFtoC As String = "(F-32)*(5/9)"
    Private Const strTempFtoK As String = "(F+459.67)*(5/9)"
    Private Const strTempKtoC As String = "K-273.15"
    Private Const strTempKtoF As String = "(K*(9/5))-459.67"
    ''' <summary>
    ''' True when both alarms are enabled and their limits are equal. The high alarm then uses a
    ''' strict &gt; test while the low alarm keeps &lt;=, so a reading exactly at the shared limit
    ''' counts only as a low alarm. DownloadTabShow sets this flag and TableAlarmChk reads it.
    ''' </summary>
    Public SpeaialAlarmCase As Boolean = False

    ''' <summary>
    ''' When GlobalVar.DownloadFlag shows that data from an earlier download or open is still
    ''' loaded, the summary, chart and grid are rebuilt from it. Otherwise every field is reset to a
    ''' placeholder. GetDateTime must run first because DownloadTabShow reads OriginDT and DestinDT.
    ''' </summary>
    Private Sub Download_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnOpenCSV.Visible = False
        dgvDownload.DataSource = Nothing
        If GlobalVar.DownloadFlag Then
            GetDateTime()
            DownloadTabShow()
            boolInit = True
        Else
            DownloadSummaryInit()
        End If
        tabDownload.SelectedIndex = 0         'if the download procedure not run yet, start the UI by Summary tab
    End Sub

    ''' <summary>
    ''' A download or file read still running under DoEvents sees the stop flag and leaves its loop.
    ''' Clearing DownloadFlag during a download keeps partly filled tables from being treated as a
    ''' finished download the next time the form loads.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        boolStopDownload = True
        If GlobalVar.Downloading Then
            GlobalVar.DownloadFlag = False
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs a full download. It checks the connection and the device, reads the settings and the
    ''' last page, decides whether the logger holds data, and builds one row per kept sample with
    ''' its number and times. It then reads the memory pages into column C and derives the F and K
    ''' columns. The progress bar covers 0–10% for the times, 10–90% for the pages and 90–100% for
    ''' the conversions.
    ''' </summary>
    Private Sub btnDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDownload.Click
        Dim strtempstamp() As String
        Dim i As Integer
        ' OpenFlag and CSVOpen are cleared so that DownloadTabShow and the print handlers treat
        ' the data as a fresh download. Downloading stays True until the end or one of the exit
        ' paths clears it.
        GlobalVar.Downloading = True
        GlobalVar.OpenFlag = False
        GlobalVar.CSVOpen = False
        btnDisable()
        Pesgo1.PeFunction.Reset()                                   'Reset PESGO OUI to default
        Pesgo1.Refresh()
        DownloadSummaryInit()

        ' The page buffer passed to the GlobalVar read routines. After each ReadPage, the wrapped
        ' branch below compares its Length with PageSize128.
        Dim Addressbyte() As Byte = {&H0}
        Dim LastPageData() As Single
        Dim Pagedata() As Single
        Dim Pagedata1() As Single
        Dim DataPerPage As Integer
        Dim LinesOfData As Integer
        ' A nonzero result from GetDeviceSetting and a failed VerifyDevice are both handled as
        ' connection failures: ResetComEnable is raised, Downloading is cleared and the form
        ' closes.
        If GlobalVar.GetDeviceSetting <> 0 Then
            GlobalVar.ResetComEnable = True
            MsgBox("Decive connector error")
            GlobalVar.Downloading = False
            Me.Close()
            Return
        End If

        If Not GlobalVar.VerifyDevice() Then
            GlobalVar.ResetComEnable = True
            MsgBox("Device verify error")
            GlobalVar.Downloading = False
            Me.Close()
            Return
        End If
        ' DownloadSetting must be loaded before GetDateTime below, which builds the start time
        ' from its date, delay and zone fields, and before the start-mode checks.
        GlobalVar.DownloadSetting = GlobalVar.GetInSetting
        ' A False result from ReadLastPage closes the form without a message box, unlike the two
        ' checks above.
        If Not GlobalVar.ReadLastPage(Addressbyte) Then
            GlobalVar.ResetComEnable = True
            GlobalVar.Downloading = False
            Me.Close()
            Return
        End If
        Dim Progresspercent As Single = 0
        GetDateTime()
        '********** Check logger has data or not **********
        If GlobalVar.DownloadSetting.bLoggingConfig = 0 Then                                'GlobalVar.DownloadSetting.bLoggingConfig = Logger configuration                               
            GlobalVar.boolCaptured = True
        ElseIf GlobalVar.DownloadSetting.bLoggingConfig = 1 Then                            'Start it with delay
            ' DestinDT is the delayed start expressed in the system zone, and it is compared with
            ' the computer clock. If the delay has not yet passed, no sample exists.
            If Now <= DestinDT Then
                GlobalVar.boolCaptured = False
                GlobalVar.TotalPoint = 0
                GlobalVar.RealPoint = 0
                GlobalVar.Downloading = False
                MsgBox("There is no data inside the logger")
                DownloadSummaryInit()
                btnEnable()
                Exit Sub
            Else
                GlobalVar.boolCaptured = True
            End If
        ElseIf GlobalVar.DownloadSetting.bLoggingConfig = 2 Then                            'Start it manually
            ' GetDateTime sets ManualStDT to the raw start time and OriginDT to that time plus the
            ' delay fields, so this test is true only when the added delay is zero or negative.
            ' For example, a 5-minute delay makes OriginDT five minutes later, and the data is
            ' read.
            If ManualStDT >= OriginDT Then
                GlobalVar.boolCaptured = False
                GlobalVar.TotalPoint = 0
                GlobalVar.RealPoint = 0
                GlobalVar.Downloading = False
                MsgBox("There is no data inside the logger")
                DownloadSummaryInit()
                btnEnable()
                Exit Sub
            Else
                GlobalVar.boolCaptured = True
            End If
        End If

        '********** Read Data & Save data to "dlog" **********   
        GlobalVar.DownloadDateTime = Now
        ' The download time is stamped now. During daylight saving time, DaylightCHK moves it back
        ' one hour, changing it in place through ByRef.
        DaylightCHK(GlobalVar.DownloadDateTime)
        FilterEvent = 0                      'After Re-Download, "filter" clear to none filter status
        FilterEnable = False
        ' DownloadFlag stays False until every page has been read, so any early exit from here on
        ' leaves no complete-download flag behind.
        GlobalVar.DownloadFlag = False
        ' The formula treats PageAdr as a count of full 62-value pages and LpDataNum as the values
        ' after them. For example, PageAdr 3 and LpDataNum 10 give TotalPoint 3*62+10 = 196
        ' samples.
        GlobalVar.GetPageAddress(Addressbyte, GlobalVar.PageAdr, GlobalVar.LpDataNum)
        GlobalVar.TotalPoint = (GlobalVar.PageAdr) * 62 + GlobalVar.LpDataNum
        '######Read data only when boolCaptured = true, and no error message box show######	   
        If GlobalVar.TotalPoint = 0 Then
            GlobalVar.boolCaptured = False
            GlobalVar.TotalPoint = 0
            GlobalVar.RealPoint = 0
            GlobalVar.Downloading = False
            MsgBox("There is no data inside the logger")
            DownloadSummaryInit()
            btnEnable()
            Exit Sub
        End If

        LastPageData = {}
        Pagedata1 = {}
        ' iPageNum*124/2 equals iPageNum*62, the number of values that all pages hold. With 64
        ' pages the capacity is 3968: a TotalPoint of 4000 gives RealPoint 3968, StOffset 32 and
        ' Endoffset 3968. A TotalPoint of 196 takes the else branch and gives RealPoint 196,
        ' StOffset 1 and Endoffset 196.
        If (GlobalVar.TotalPoint) > ((GlobalVar.DownloadSetting.iPageNum * 124) / 2) Then    '1 page = 62 data point, total_point> (total page/2)*62/2, than save half data to prevent overwrite
            GlobalVar.RealPoint = (GlobalVar.DownloadSetting.iPageNum * 124) / 2
            GlobalVar.StOffset = GlobalVar.TotalPoint - GlobalVar.RealPoint
            GlobalVar.Endoffset = (GlobalVar.DownloadSetting.iPageNum * 124) / 2
        Else
            GlobalVar.RealPoint = CInt(GlobalVar.TotalPoint)
            ' TotalPoint minus RealPoint is 0 here, so StOffset is always 1 and the sample numbers
            ' start at 1.
            GlobalVar.StOffset = GlobalVar.TotalPoint - GlobalVar.RealPoint + 1
            GlobalVar.Endoffset = CInt(GlobalVar.TotalPoint)
        End If
        ' LastPageData's Length is used below in two ways: as the size of the final, newest chunk,
        ' and, after a wrap, as the number of oldest values to skip on the page being overwritten.
        GlobalVar.ProcessLastPage(Addressbyte, LastPageData)
        iOriginTimeZoneH = GlobalVar.DownloadSetting.iTimeZoneH
        iOriginTimeZoneM = GlobalVar.DownloadSetting.iTimeZoneM
        ' Rows from an earlier download or opened file are dropped. The row indices used below
        ' assume the table starts empty.
        GlobalVar.MainDataSet.DataTable1.Clear()                                       'clear Main Data Table before download
        DeclareMainTable()                                                          'assignment the datatables' header first.
        Dim RecordPoint As Integer
        Dim IrregularFixHour As Integer
        Dim TmpDestinDT As DateTime
        Dim TmpOriginDT As DateTime

        RecordPoint = 0
        TmpOriginDT = OriginDT
        TmpDestinDT = DestinDT
        IrregularFixHour = 0
        ' In endless loop mode (bModeOfRec 1) after a wrap, the first kept row is sample
        ' StOffset+1. Its time is therefore moved StOffset intervals past the logger start, and
        ' IrregularFixHour adds 1 to every sample number so the last row equals TotalPoint. With
        ' StOffset 32 and a 1-minute interval, the first row is sample 33 at start + 32 min.
        If GlobalVar.DownloadSetting.bModeOfRec = 1 Then
            If (GlobalVar.TotalPoint) > ((GlobalVar.DownloadSetting.iPageNum * 124) / 2) Then
                ' Throughout the form, a minute interval takes priority and the seconds interval
                ' is used only when the minutes are zero. When both are zero, times never advance.
                If (GlobalVar.DownloadSetting.iIntervalMin <> 0) Then
                    TmpOriginDT = TmpOriginDT.AddMinutes(GlobalVar.DownloadSetting.iIntervalMin * GlobalVar.StOffset)
                    TmpDestinDT = TmpDestinDT.AddMinutes(GlobalVar.DownloadSetting.iIntervalMin * GlobalVar.StOffset)
                ElseIf (GlobalVar.DownloadSetting.iIntervalSec <> 0) Then
                    TmpOriginDT = TmpOriginDT.AddSeconds(GlobalVar.DownloadSetting.iIntervalSec * GlobalVar.StOffset)
                    TmpDestinDT = TmpDestinDT.AddSeconds(GlobalVar.DownloadSetting.iIntervalSec * GlobalVar.StOffset)
                End If
                IrregularFixHour = 1
            End If
        End If

        ' Each kept sample gets a row here with its number and times only. The page loops below
        ' fill column C by the same row index, so the rows must exist first. Column 0 is
        ' RecordPoint + StOffset + IrregularFixHour, giving 1..196 without a wrap and 33..4000 in
        ' the wrapped example.
        For RecordPoint = 0 To (GlobalVar.RealPoint - 1)                                'Subtract 1 because start from "0", calculate data point
            ' DoEvents keeps the window responsive during long loops and lets a Close click be
            ' processed.
            Application.DoEvents()
            GlobalVar.MainDataSet.DataTable1.Rows.Add()
            If RecordPoint <> 0 Then
                If GlobalVar.DownloadSetting.iIntervalMin <> 0 Then
                    TmpOriginDT = TmpOriginDT.AddMinutes(GlobalVar.DownloadSetting.iIntervalMin)
                    TmpDestinDT = TmpDestinDT.AddMinutes(GlobalVar.DownloadSetting.iIntervalMin)
                ElseIf GlobalVar.DownloadSetting.iIntervalSec <> 0 Then
                    TmpOriginDT = TmpOriginDT.AddSeconds(GlobalVar.DownloadSetting.iIntervalSec)
                    TmpDestinDT = TmpDestinDT.AddSeconds(GlobalVar.DownloadSetting.iIntervalSec)
                End If
            End If

            GlobalVar.MainDataSet.DataTable1.Rows(RecordPoint)(0) = RecordPoint + GlobalVar.StOffset + IrregularFixHour       'From record 0 means from first data record
            ' Times are written as text. DeclareMainTable typed these columns as DateTime, so the
            ' table converts the text back on assignment.
            GlobalVar.MainDataSet.DataTable1.Rows(RecordPoint)(1) = Format(TmpOriginDT, "yyyy-MM-dd HH:mm:ss")
            GlobalVar.MainDataSet.DataTable1.Rows(RecordPoint)(2) = Format(TmpDestinDT, "yyyy-MM-dd HH:mm:ss")
            ' Row creation fills 0–10% of the bar. With 196 rows, the 98th row sets 98*10/196 = 5.
            Progresspercent = (((RecordPoint + 1) * 10) / GlobalVar.RealPoint)
            pbarProcess.Value = (Progresspercent)
        Next RecordPoint
        Pagedata = {}
        LinesOfData = 0
        RecordPoint = 0
        DataPerPage = 0
        ' PageAdr below iPageNum means the memory has not wrapped. Pages are read in order,
        ' and the final partial page comes from LastPageData, read earlier by ReadLastPage.
        If GlobalVar.PageAdr < GlobalVar.DownloadSetting.iPageNum Then              'if download data hasn't overwrite the original data, only read page from "3~lastpage", Eg. "0" mean First page"1" mean Second page, data start from page1 mean real data from Second page to Last page
            ' Page index i is read from device page 3+i. The loop runs PageAdr+1 times, and the
            ' last pass takes LastPageData instead of reading the device. With PageAdr 3, it reads
            ' device pages 3, 4 and 5, then appends the values of the partly filled page.
            For i = 0 To GlobalVar.PageAdr
                Application.DoEvents()
                ' A lost connection closes the form. A Close click only stops the loop, since the
                ' form is already closing. In both cases DownloadFlag stays False.
                If Not GlobalVar.ComEnable Then
                    GlobalVar.Downloading = False
                    Me.Close()
                    Exit Sub
                End If
                If boolStopDownload Then
                    GlobalVar.Downloading = False
                    Exit Sub
                End If
                If i <> GlobalVar.PageAdr Then
                    If GlobalVar.ReadPage((3 + i), Addressbyte) <> 0 Then
                        GlobalVar.ResetComEnable = True
                        MsgBox("Decive connector error")
                        GlobalVar.Downloading = False
                        Me.Close()
                        Exit Sub
                    End If
                    GlobalVar.ProcessPagedata(Addressbyte, Pagedata)
                End If
                If i <> GlobalVar.PageAdr Then                                  'Except while read to last page
                    ' For each full page, RecordPoint starts at the number of rows filled so far.
                    ' The last pass does not reset it. It relies on the previous For loop leaving
                    ' RecordPoint one past its limit, which equals LinesOfData before the last
                    ' page is added, or 0 when PageAdr is 0.
                    RecordPoint = LinesOfData      'Array start from 0, if collect 1 page data, 62 data will save to array(0)~array(61), RecordPoint must plus 62 by using LinesOfData, or it will save overlap data for first page data
                    LinesOfData = LinesOfData + (Pagedata.Length)       ' plus Pagedata.Length because all data in first page data are complete
                Else
                    LinesOfData = LinesOfData + (LastPageData.Length)
                    Pagedata = LastPageData
                End If
                DataPerPage = 0
                ' The page's values are copied in order into column C of rows RecordPoint to
                ' LinesOfData-1. DataPerPage indexes the page array from 0.
                For RecordPoint = RecordPoint To (LinesOfData - 1)
                    GlobalVar.MainDataSet.DataTable1.Rows(RecordPoint)(3) = Pagedata(DataPerPage)
                    DataPerPage = DataPerPage + 1
                Next RecordPoint
                ' Pages fill 10–90% of the bar. With PageAdr 3, pass i=2 sets 2*80/4+10 = 50.
                Progresspercent = (((i * 80) / (GlobalVar.PageAdr + 1)) + 10)
                pbarProcess.Value = (Progresspercent)
            Next i
        Else
            Dim PostLast As Integer
            ' The memory has wrapped. PostLast is the page PageAdr points at within the ring of
            ' iPageNum pages. From that page only the last 62 minus LastPageData.Length values
            ' are kept (the first ones are older than the kept range), so 10 values on the last
            ' page leave 52.
            PostLast = GlobalVar.PageAdr Mod GlobalVar.DownloadSetting.iPageNum
            Dim PageAdrFile As UInt32
            Dim LpDataNumFile As Integer
            Dim CalculatePageNum As Integer
            Dim RecordPageStPoint As Integer
            PageAdrFile = 0
            LpDataNumFile = 0
            CalculatePageNum = 0
            RecordPageStPoint = 0
            ReDim Pagedata1(62 - LastPageData.Length - 1)
            ' The read is repeated until the returned buffer has the full PageSize128 length. Only
            ' a nonzero status from ReadPage ends the repetition with an error.
            Do
                If GlobalVar.ReadPage((3 + PostLast), Addressbyte) <> 0 Then
                    GlobalVar.ResetComEnable = True
                    MsgBox("Decive connector error")
                    GlobalVar.Downloading = False
                    Me.Close()
                    Return
                End If
            Loop Until (Addressbyte.Length = GlobalVar.PageSize128)
            GlobalVar.ProcessPagedata(Addressbyte, Pagedata)
            ' The first LastPageData.Length values of the page are skipped. The values from that
            ' index onward become rows 0 upward, as the oldest values kept.
            For i = 0 To (Pagedata1.Length - 1)
                Pagedata1(i) = Pagedata(i + LastPageData.Length)
            Next i
            LinesOfData = Pagedata1.Length
            DataPerPage = 0
            For RecordPoint = RecordPoint To (LinesOfData - 1)
                GlobalVar.MainDataSet.DataTable1.Rows(RecordPoint)(3) = Pagedata1(DataPerPage)
                DataPerPage = DataPerPage + 1
            Next RecordPoint
            ' The remaining iPageNum-1 pages follow the overwritten page in ring order, oldest
            ' first. The page number wraps past the last page back to device page 3. With 64 pages
            ' and PostLast 62, i=1 reads page 66 and i=2 reads page 3.
            For i = 1 To (GlobalVar.DownloadSetting.iPageNum - 1)
                Application.DoEvents()
                If Not GlobalVar.ComEnable Then
                    GlobalVar.Downloading = False
                    Me.Close()
                    Exit Sub
                End If
                If boolStopDownload Then
                    GlobalVar.Downloading = False
                    Exit Sub
                End If
                If ((i + PostLast) <= (GlobalVar.DownloadSetting.iPageNum - 1)) Then
                    CalculatePageNum = 3 + i + PostLast
                Else
                    CalculatePageNum = 3 + i + PostLast - GlobalVar.DownloadSetting.iPageNum
                End If
                Do
                    If GlobalVar.ReadPage(CalculatePageNum, Addressbyte) <> 0 Then
                        GlobalVar.ResetComEnable = True
                        MsgBox("Decive connector error")
                        GlobalVar.Downloading = False
                        Me.Close()
                        Exit Sub
                    End If
                Loop Until (Addressbyte.Length = GlobalVar.PageSize128)
                GlobalVar.GetPageAddress(Addressbyte, PageAdrFile, LpDataNumFile)
                GlobalVar.ProcessPagedata(Addressbyte, Pagedata)
                ' RecordPageStPoint marks where this page's rows begin, so each page continues
                ' directly after the previous one.
                RecordPageStPoint = LinesOfData
                LinesOfData = LinesOfData + (Pagedata.Length)
                DataPerPage = 0
                For RecordPoint = RecordPageStPoint To (LinesOfData - 1)
                    GlobalVar.MainDataSet.DataTable1.Rows(RecordPoint)(3) = Pagedata(DataPerPage)
                    DataPerPage = DataPerPage + 1
                Next RecordPoint
                ' Here the progress divides by iPageNum+1, so with 64 pages the last pass (i=63)
                ' shows 63*80/65+10, about 87.5.
                Progresspercent = (((i * 80) / (GlobalVar.DownloadSetting.iPageNum + 1)) + 10)
                pbarProcess.Value = (Progresspercent)
            Next i
            ' The newest values, from the partly filled page, go last. With full 62-value pages
            ' the total is (62-L) + (iPageNum-1)*62 + L = iPageNum*62 rows, which matches
            ' RealPoint.
            RecordPageStPoint = LinesOfData
            LinesOfData = LinesOfData + (LastPageData.Length)
            DataPerPage = 0
            For RecordPoint = RecordPageStPoint To (LinesOfData - 1)
                GlobalVar.MainDataSet.DataTable1.Rows(RecordPoint)(3) = LastPageData(DataPerPage)
                DataPerPage = DataPerPage + 1
            Next RecordPoint
        End If

        'Temparory fix the floating point display problem
        For i = 0 To (GlobalVar.Endoffset - 1)      'Array start from 0, Eg.The last record number = Number (62)-1
            ' Column 3 holds Celsius as read. F and K are derived from it and rounded to one
            ' decimal by the ".#" format before the Single columns convert them back; for example,
            ' 20.5 C gives 68.9 F. Endoffset equals RealPoint in both branches above, so every row
            ' is converted.
            GlobalVar.MainDataSet.DataTable1.Rows(i)(4) = Format(GlobalVar.MainDataSet.DataTable1.Rows(i)(3) * 1.8 + 32, ".#")
            GlobalVar.MainDataSet.DataTable1.Rows(i)(5) = Format(GlobalVar.MainDataSet.DataTable1.Rows(i)(3) + 273.15, ".#")
            ' The conversions fill the last 90–100% of the bar.
            Progresspercent = (((i + 1) * 10) / GlobalVar.RealPoint + 90)
            pbarProcess.Value = (Progresspercent)
        Next i
        ' DownloadTabShow must run before DownloadFlag is set below, because it copies
        ' DownloadDateTime into DLDateTime only while DownloadFlag is still False.
        tabDownload.SelectedIndex = 0
        DownloadTabShow()
        btnEnable()

        ' Only a captured download marks the data as ready for saving, printing and filtering.
        If GlobalVar.boolCaptured Then
            GlobalVar.DownloadFlag = True           'if download data success, change download flag to 1
        Else
            GlobalVar.DownloadFlag = False
        End If

        GlobalVar.Downloading = False
        ' SaveFileName is cut from the title text, which starts "yyyy-MM-dd HH:mm:ss". Characters
        ' 1–4, 6–7, 9–10, 12–13 and 15–16 give the year, month, day, hour and minute, joined by
        ' underscores as yyyy_MM_dd_HH_mm. btnSave_Click offers it as the default .dlog name.
        ReDim strtempstamp(8)
        strtempstamp(0) = Mid(txtTableTitle.Text, 1, 4)
        strtempstamp(1) = "_"
        strtempstamp(2) = Mid(txtTableTitle.Text, 6, 2)
        strtempstamp(3) = "_"
        strtempstamp(4) = Mid(txtTableTitle.Text, 9, 2)
        strtempstamp(5) = "_"
        strtempstamp(6) = Mid(txtTableTitle.Text, 12, 2)
        strtempstamp(7) = "_"
        strtempstamp(8) = Mid(txtTableTitle.Text, 15, 2)

        GlobalVar.SaveFileName = String.Concat(strtempstamp)
    End Sub

    ''' <summary>
    ''' Builds OriginDT by converting text made from the logger's stored start fields, with the year
    ''' counted from 2000, using the current culture's date parsing. Delayed and manual starts then
    ''' add the delay, and ConvertOriginToDestin derives DestinDT, so both times always come out
    ''' consistent. DownloadSetting must be loaded before this runs.
    ''' </summary>
    Sub GetDateTime()
        '********** Get date time **********
        OriginDT = (2000 + GlobalVar.DownloadSetting.iYear) & "-" & GlobalVar.DownloadSetting.iMon & "-" & GlobalVar.DownloadSetting.iDay & " " & GlobalVar.DownloadSetting.iHour & ":" & GlobalVar.DownloadSetting.iMin & ":" & GlobalVar.DownloadSetting.iSec
        '#############  check the start time and start mode   ############# 
        If GlobalVar.DownloadSetting.bLoggingConfig = 1 Then                  'GlobalVar.DownloadSetting.bLoggingConfig = 1 ( start with delay)
            OriginDT = Format(OriginDT, "yyyy-MM-dd HH:mm:ss")
        ElseIf GlobalVar.DownloadSetting.bLoggingConfig = 2 Then
            ' ManualStDT is captured before the delay is added, so it holds the raw start while
            ' OriginDT holds the raw start plus the delay.
            ManualStDT = OriginDT
        End If

        If GlobalVar.DownloadSetting.bLoggingConfig = 1 Or GlobalVar.DownloadSetting.bLoggingConfig = 2 Then
            ' The delay's seconds, minutes and hours are added in turn. For example, a delay of 1
            ' h 30 min 0 s moves a start of 08:00:00 to 09:30:00.
            OriginDT = OriginDT.AddSeconds(GlobalVar.DownloadSetting.bDelaySecond)    'Add DownloadSetting.bDelaySecond on OriginDT 
            OriginDT = OriginDT.AddMinutes(GlobalVar.DownloadSetting.bDelayMinute)    'Add DownloadSetting.bDelayMinute on OriginDT 
            OriginDT = OriginDT.AddHours(GlobalVar.DownloadSetting.sDelayHour)        'Add DownloadSetting.sDelayHour on OriginDT 
        End If

        ConvertOriginToDestin()
    End Sub

    ''' <summary>
    ''' Sets DestinDT to OriginDT moved from the logger's time zone to this computer's.
    ''' </summary>
    Sub ConvertOriginToDestin()
        DestinDT = OriginDT
        ' Destination time = origin - logger hours + system hours. Logger +08 and system +01 move
        ' it back 7 hours. The adjustments run only when the zones differ, and the minute ones
        ' only when either zone has minutes.
        If GlobalVar.DownloadSetting.iTimeZoneH <> GlobalVar.SysTimeZoneH Or GlobalVar.DownloadSetting.iTimeZoneM <> GlobalVar.SysTimeZoneM Then
            DestinDT = DestinDT.AddHours(-GlobalVar.DownloadSetting.iTimeZoneH)                 'Subtract original time zone
            DestinDT = DestinDT.AddHours(GlobalVar.SysTimeZoneH)                                'Add customize time zone
            If GlobalVar.DownloadSetting.iTimeZoneM <> 0 Or GlobalVar.SysTimeZoneM <> 0 Then
                ' Each minute part takes the sign of its hour part. For a logger at GMT-03:30 and a
                ' system at GMT+00:00, the result is +3 h and then +30 min.
                If GlobalVar.DownloadSetting.iTimeZoneH < 0 Then
                    DestinDT = DestinDT.AddMinutes(GlobalVar.DownloadSetting.iTimeZoneM)        'Add original minute
                Else
                    DestinDT = DestinDT.AddMinutes(-GlobalVar.DownloadSetting.iTimeZoneM)       'Subtract original minute
                End If
                DestinDT = DestinDT.AddMinutes(If(GlobalVar.SysTimeZoneH < 0, -GlobalVar.SysTimeZoneM, GlobalVar.SysTimeZoneM)) 'Add customize time zone on minute, with the sign of its hours
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills the Summary, Graph and Table tabs from DataTable1, DownloadSetting, OriginDT and
    ''' DestinDT. It serves fresh downloads, opened .dlog files and the form reload. It recomputes
    ''' the zone labels, end times, duration, alarm counts and alarm durations, and recounts
    ''' GlobalVar.RealPoint from the table. The chart and grid are drawn only when boolCaptured is
    ''' True.
    ''' </summary>
    Sub DownloadTabShow()                                       'To write the Download UI setting from here 
        ' An opened file has no capture check, so boolCaptured is forced True for this call and
        ' forced False again at the end.
        If GlobalVar.OpenFlag Then
            GlobalVar.boolCaptured = True
        End If
        Dim CalculateSampleInterval As DateTime
        Dim filteredRows() As DataRow
        Dim Filterstr As String
        Dim Filterunit As String
        Dim TmpSystem As String
        Dim TmpDestinDT As DateTime
        Dim iDurationPointMin As Integer, iDurationPointSec As Integer
        Dim AlarmDate As Date
        Dim AlarmT1 As DateTime
        Dim AlarmT2 As TimeSpan
        Dim strAvgTemp As String, strMxTemp As String, strMnTemp As String
        Dim StDateTime1 As DateTime
        Dim iIntervalCount As Integer
        Dim RecordPoint As Integer
        Dim strTempStamp As String
        Dim strTempTimeZoneSig As String

        StDateTime1 = (2000 + GlobalVar.DownloadSetting.iYear) & "-" & GlobalVar.DownloadSetting.iMon & "-" & GlobalVar.DownloadSetting.iDay & " " & GlobalVar.DownloadSetting.iHour & ":" & GlobalVar.DownloadSetting.iMin & ":" & GlobalVar.DownloadSetting.iSec 'To covert byte data to real date time
        ' Zone labels get "+" only for positive hours, and the "00" format keeps the minus sign.
        ' So +8:00 shows " GMT+08:00", -3:30 shows " GMT-03:30" and 0:30 shows " GMT00:30".
        strTempTimeZoneSig = " GMT"
        If GlobalVar.DownloadSetting.iTimeZoneH > 0 Then
            strTempTimeZoneSig = strTempTimeZoneSig & "+"
        End If
        strTempTimeZoneSig = strTempTimeZoneSig & Format(GlobalVar.DownloadSetting.iTimeZoneH, "00") & ":" & Format(GlobalVar.DownloadSetting.iTimeZoneM, "00")

        TmpSystem = " GMT"
        If GlobalVar.SysTimeZoneH > 0 Then
            TmpSystem = TmpSystem & "+"
        End If
        TmpSystem = TmpSystem & Format(GlobalVar.SysTimeZoneH, "00") & ":" & Format(GlobalVar.SysTimeZoneM, "00")

        ' Only a fresh download copies the stamped download time. With OpenFlag or DownloadFlag
        ' set, DLDateTime keeps the value read from the .dlog file or from the earlier download.
        If (GlobalVar.OpenFlag = False) And (GlobalVar.DownloadFlag = False) Then
            GlobalVar.DLDateTime = Format(GlobalVar.DownloadDateTime, "yyyy-MM-dd HH:mm:ss")    'Value from hardware
        End If
        txtSummaryOfDLdata.Text = Format(GlobalVar.DLDateTime, "yyyy-MM-dd HH:mm:ss") & "    " & TmpSystem 'When open dlog, show the saved download datetime. Prevent show different date time from current date
        txtTableTitle.Text = Format(GlobalVar.DLDateTime, "yyyy-MM-dd HH:mm:ss") & "    " & TmpSystem

        txtLoggerIDShow.Text = GlobalVar.DownloadSetting.strLoggerID
        txtSNShow.Text = GlobalVar.DownloadSetting.strSerialNo
        '#############  check the time zone ###############
        EndDateTime = Nothing
        txtSTOri.Text = Format(OriginDT, "yyyy-MM-dd HH:mm:ss") & "    " & strTempTimeZoneSig
        txtSTDes.Text = Format(DestinDT, "yyyy-MM-dd HH:mm:ss") & "    " & TmpSystem

        iIntervalCount = 0
        If GlobalVar.RealPoint = 0 Then
            iIntervalCount = 0
        Else
            iIntervalCount = GlobalVar.RealPoint - 1                 'To minus 1 because Ex: start from 1, but sample range only 1~1, so need  start time + (125-1)
        End If

        If GlobalVar.DownloadSetting.iIntervalMin <> 0 Then                             'GlobalVar.DownloadSetting.iIntervalMin = Sample period
            EndDateTime = OriginDT.AddMinutes(GlobalVar.DownloadSetting.iIntervalMin * (iIntervalCount))  'To minus 1 because Ex: start from 1, but sample range only 1~1, so need  start time + (125-1)
        ElseIf GlobalVar.DownloadSetting.iIntervalSec <> 0 Then
            EndDateTime = OriginDT.AddSeconds(GlobalVar.DownloadSetting.iIntervalSec * (iIntervalCount))
        End If

        If GlobalVar.DownloadSetting.bModeOfRec = 1 Then                                'GlobalVar.DownloadSetting.bModeOfRec = Operating mode of recording
            ' In endless mode after a wrap, the end is the last sample ever taken: start +
            ' (TotalPoint-1) intervals. With TotalPoint 4000 and a 1-minute interval, that is
            ' start + 3999 min. Otherwise the end is start + (RealPoint-1) intervals, computed
            ' once from OriginDT for the origin box and again from DestinDT for the destination
            ' box.
            If (GlobalVar.TotalPoint) > ((GlobalVar.DownloadSetting.iPageNum * 124) / 2) Then    'Mode = 1, because run out of Memory space & regain the Memroy space by overwrite it the earlier data (starting from 1st sample)
                Dim dtTempOriginTime As DateTime
                Dim dtTempDestinTime As DateTime
                dtTempOriginTime = Nothing
                dtTempDestinTime = Nothing
                iIntervalCount = (GlobalVar.TotalPoint - 1)
                dtTempOriginTime = OriginDT
                dtTempDestinTime = DestinDT
                If GlobalVar.DownloadSetting.iIntervalMin <> 0 Then                             'GlobalVar.DownloadSetting.iIntervalMin = Sample period
                    dtTempOriginTime = dtTempOriginTime.AddMinutes(GlobalVar.DownloadSetting.iIntervalMin * (iIntervalCount))  'To minus 1 because Ex: start from 1, but sample range only 1~1, so need  start time + (125-1)
                    dtTempDestinTime = dtTempDestinTime.AddMinutes(GlobalVar.DownloadSetting.iIntervalMin * (iIntervalCount))
                ElseIf GlobalVar.DownloadSetting.iIntervalSec <> 0 Then
                    dtTempOriginTime = dtTempOriginTime.AddSeconds(GlobalVar.DownloadSetting.iIntervalSec * (iIntervalCount))
                    dtTempDestinTime = dtTempDestinTime.AddSeconds(GlobalVar.DownloadSetting.iIntervalSec * (iIntervalCount))
                End If
                txtEDOri.Text = Format(dtTempOriginTime, "yyyy-MM-dd HH:mm:ss") & "    " & strTempTimeZoneSig 'value from Datalogger hardware
                txtEDDes.Text = Format(dtTempDestinTime, "yyyy-MM-dd HH:mm:ss") & "    " & TmpSystem
            Else
                txtEDOri.Text = Format(EndDateTime, "yyyy-MM-dd HH:mm:ss") & "    " & strTempTimeZoneSig 'value from Datalogger hardware, EndDateTime was declared at above) The format of time display
                If GlobalVar.DownloadSetting.iIntervalMin <> 0 Then                             'GlobalVar.DownloadSetting.iIntervalMin = Sample period
                    EndDateTime = DestinDT.AddMinutes(GlobalVar.DownloadSetting.iIntervalMin * (iIntervalCount))  'To add time on original date time to "To minus 1 because Ex: start from 1, but sample range only 1~1, so need  start time + (125-1)"
                ElseIf GlobalVar.DownloadSetting.iIntervalSec <> 0 Then
                    EndDateTime = DestinDT.AddSeconds(GlobalVar.DownloadSetting.iIntervalSec * (iIntervalCount))
                End If
                txtEDDes.Text = Format(EndDateTime, "yyyy-MM-dd HH:mm:ss") & "    " & TmpSystem 'EndDateTime was declared at above) The format of time display
            End If
        Else
            txtEDOri.Text = Format(EndDateTime, "yyyy-MM-dd HH:mm:ss") & "    " & strTempTimeZoneSig 'value from Datalogger hardware, EndDateTime was declared at above) The format of time display
            If GlobalVar.DownloadSetting.iIntervalMin <> 0 Then                             'GlobalVar.DownloadSetting.iIntervalMin = Sample period
                EndDateTime = DestinDT.AddMinutes(GlobalVar.DownloadSetting.iIntervalMin * (iIntervalCount))  'To add time on original date time to "To minus 1 because Ex: start from 1, but sample range only 1~1, so need  start time + (125-1)"
            ElseIf GlobalVar.DownloadSetting.iIntervalSec <> 0 Then
                EndDateTime = DestinDT.AddSeconds(GlobalVar.DownloadSetting.iIntervalSec * (iIntervalCount))
            End If
            txtEDDes.Text = Format(EndDateTime, "yyyy-MM-dd HH:mm:ss") & "    " & TmpSystem 'EndDateTime was declared at above) The format of time display
        End If

        If GlobalVar.DownloadSetting.iIntervalMin <> 0 Then
            txtSampleInterval.Text = GlobalVar.DownloadSetting.iIntervalMin & "min"
        ElseIf GlobalVar.DownloadSetting.iIntervalSec <> 0 Then
            txtSampleInterval.Text = GlobalVar.DownloadSetting.iIntervalSec & "s"
        End If
        ' RealPoint is recounted as the number of rows with a value in column C. The total shown
        ' below is this count in every recording mode.
        GlobalVar.RealPoint = CInt(GlobalVar.MainDataSet.DataTable1.Compute("Count(C)", ""))
        If GlobalVar.DownloadSetting.bModeOfRec = 1 Then                                'GlobalVar.DownloadSetting.bModeOfRec = Operating mode of recording
            iIntervalCount = GlobalVar.RealPoint
            If (GlobalVar.TotalPoint) > ((GlobalVar.DownloadSetting.iPageNum * 124) / 2) Then
                iIntervalCount = GlobalVar.RealPoint
            End If
            txtTotalNum.Text = iIntervalCount
        Else
            txtTotalNum.Text = GlobalVar.RealPoint
        End If

        ' The duration is measured by adding (points-1) intervals to DateTime.MinValue (year 1,
        ' month 1, day 1) and then subtracting 1 from its year, month and day. A RealPoint of 0 is
        ' treated as one point, giving 00:00:00. For example, 125 samples at 1 min give 124 min,
        ' shown as "02:04:00", and 3000 samples give 2999 min, shown as "2 day 01:59:00".
        CalculateSampleInterval = Nothing
        If GlobalVar.DownloadSetting.iIntervalMin <> 0 Then
            iDurationPointMin = GlobalVar.RealPoint
            If GlobalVar.RealPoint = 0 Then
                iDurationPointMin = 1
            ElseIf GlobalVar.DownloadSetting.bModeOfRec = 1 Then                                'GlobalVar.DownloadSetting.bModeOfRec = Operating mode of recording
                If (GlobalVar.TotalPoint) > ((GlobalVar.DownloadSetting.iPageNum * 124) / 2) Then
                    iDurationPointMin = GlobalVar.RealPoint
                End If
            Else
                iDurationPointMin = GlobalVar.RealPoint
            End If
            CalculateSampleInterval = CalculateSampleInterval.AddMinutes(GlobalVar.DownloadSetting.iIntervalMin * (iDurationPointMin - 1))    'counting the download time range.Eg. Sample start from 1, total 125 data, so 125-1=124(To minus 1 is because start from "1")
        ElseIf GlobalVar.DownloadSetting.iIntervalSec <> 0 Then
            iDurationPointSec = GlobalVar.RealPoint
            If GlobalVar.RealPoint = 0 Then
                iDurationPointSec = 1
            ElseIf GlobalVar.DownloadSetting.bModeOfRec = 1 Then                                'GlobalVar.DownloadSetting.bModeOfRec = Operating mode of recording
                If (GlobalVar.TotalPoint) > ((GlobalVar.DownloadSetting.iPageNum * 124) / 2) Then
                    iDurationPointSec = GlobalVar.RealPoint
                End If
            Else
                iDurationPointSec = GlobalVar.RealPoint
            End If
            CalculateSampleInterval = CalculateSampleInterval.AddSeconds(GlobalVar.DownloadSetting.iIntervalSec * (iDurationPointSec - 1))
        End If
        ' Months are calendar months counted from the first of January, so a duration of exactly
        ' 31 days shows as "1 Month 0 day 00:00:00".
        If (CalculateSampleInterval.Year - 1) <> 0 Then
            txtLoggerDuration.Text = (CalculateSampleInterval.Year - 1) & " Year " & (CalculateSampleInterval.Month - 1) & " Month " & (CalculateSampleInterval.Day - 1) & " day" & Format(CalculateSampleInterval, " HH:mm:ss") 'Eg. Start from 1, total 125+1, (126-1)-31 -1 => Day minus 1 ( logger configuration, total duration, sampling peroid will show in Report )
        ElseIf (CalculateSampleInterval.Month - 1) <> 0 Then
            txtLoggerDuration.Text = (CalculateSampleInterval.Month - 1) & " Month " & (CalculateSampleInterval.Day - 1) & " day" & Format(CalculateSampleInterval, " HH:mm:ss") 'Eg. Start from 1, total 125+1, (126-1)-31 -1 => Day minus 1 ( logger configuration, total duration, sampling peroid will show in Report )
        ElseIf (CalculateSampleInterval.Day - 1) = 0 Then
            txtLoggerDuration.Text = Format(CalculateSampleInterval, "HH:mm:ss") 'Eg. Start from 1, total 125+1, (126-1)-31 -1 => Day minus 1 ( logger configuration, total duration, sampling peroid will show in Report )
        Else
            txtLoggerDuration.Text = (CalculateSampleInterval.Day - 1) & " day" & Format(CalculateSampleInterval, " HH:mm:ss") 'Eg. Start from 1, total 125+1, (126-1)-31 -1 => Day minus 1 ( logger configuration, total duration, sampling peroid will show in Report )
        End If
        ' StartMode is reused as scratch text for three lookups in turn. A value outside 0–2
        ' leaves the text from the previous lookup in place.
        Dim StartMode As String = Nothing
        If GlobalVar.DownloadSetting.bLoggingConfig = 0 Then                            'GlobalVar.DownloadSetting.bLoggingConfig = Logger configuration
            StartMode = "Immediate Start"
        ElseIf GlobalVar.DownloadSetting.bLoggingConfig = 1 Then
            StartMode = "Delay Start"
        ElseIf GlobalVar.DownloadSetting.bLoggingConfig = 2 Then
            StartMode = "Manual Start"
        End If
        txtLoggerConfig.Text = StartMode                                                'Display the Logger configuration text

        If GlobalVar.DownloadSetting.bModeOfRec = 0 Then                                'GlobalVar.DownloadSetting.bModeOfRec = Operating mode of recording
            StartMode = "One-time"
        ElseIf GlobalVar.DownloadSetting.bModeOfRec = 1 Then
            StartMode = "Endless Loop"
        ElseIf GlobalVar.DownloadSetting.bModeOfRec = 2 Then
            StartMode = "End At"
        End If
        txtModeOfRec.Text = StartMode                                                   'Display the Mode of recording text

        txtCH1Name.Text = GlobalVar.DownloadSetting.strChannelName_1                    'GlobalVar.DownloadSetting.strChannelName_1 = Channel Name
        If GlobalVar.DownloadSetting.bTemperatureUnit = 0 Then                          'GlobalVar.DownloadSetting.bTemperatureUnit = Unit of Temperature
            StartMode = strTempC
        ElseIf GlobalVar.DownloadSetting.bTemperatureUnit = 1 Then
            StartMode = strTempF
        ElseIf GlobalVar.DownloadSetting.bTemperatureUnit = 2 Then
            StartMode = strTempK
        End If
        txtCH1TempUnit.Text = StartMode                                                 'Condition to display the Unit of Temperature

        ' Bit 0 of bChAlStatus1 enables the high alarm and bit 1 the low alarm. The masked integer
        ' converts to True when it is nonzero, so a status of 3 ticks both boxes.
        chkbCH1MaxAlarm.Checked = (GlobalVar.DownloadSetting.bChAlStatus1 And &H1) 'GlobalVar.DownloadSetting.bChAlStatus1; Compare GlobalVar.DownloadSetting.bChAlStatus1 with &H1
        chkbCH1MinAlarm.Checked = (GlobalVar.DownloadSetting.bChAlStatus1 And &H2) 'GlobalVar.DownloadSetting.bChAlStatus1; to check tickon box
        txtCH1MaxALStatus.Text = (GlobalVar.DownloadSetting.iChHiAldata1)              'GlobalVar.DownloadSetting.iChHiAldata1 = High Alarm Setting
        txtCH1MinALStatus.Text = (GlobalVar.DownloadSetting.iChLoAldata1)              'GlobalVar.DownloadSetting.iChLoAldata1 = Low Alarm Setting

        'Cal CH1 Result from unit of Temperature
        strAvgTemp = "" : strMxTemp = "" : strMnTemp = ""
        ' The statistics use the column that matches the logger's unit; for example, unit 1 gives
        ' "Max(F)".
        If GlobalVar.DownloadSetting.bTemperatureUnit = 0 Then
            strAvgTemp = "Avg(C)"
            strMxTemp = "Max(C)"
            strMnTemp = "Min(C)"
        ElseIf GlobalVar.DownloadSetting.bTemperatureUnit = 1 Then
            strAvgTemp = "Avg(F)"
            strMxTemp = "Max(F)"
            strMnTemp = "Min(F)"
        ElseIf GlobalVar.DownloadSetting.bTemperatureUnit = 2 Then
            strAvgTemp = "Avg(K)"
            strMxTemp = "Max(K)"
            strMnTemp = "Min(K)"
        End If

        ' MaxTemp and MinTemp are parsed from the formatted text, so they keep the display's
        ' one-decimal rounding. The average uses ".#", which prints 0.5 as ".5", while the maximum
        ' and minimum use "0.#".
        If GlobalVar.boolCaptured Then
            txtCH1AverageTemp.Text = Format(GlobalVar.MainDataSet.DataTable1.Compute(strAvgTemp, ""), ".#")
            txtCH1MaxTemp.Text = Format(GlobalVar.MainDataSet.DataTable1.Compute(strMxTemp, ""), "0.#")
            txtCH1MinTemp.Text = Format(GlobalVar.MainDataSet.DataTable1.Compute(strMnTemp, ""), "0.#")
            MaxTemp = CSng(txtCH1MaxTemp.Text)
            MinTemp = CSng(txtCH1MinTemp.Text)
        Else
            txtCH1AverageTemp.Text = "---"
            txtCH1MaxTemp.Text = "---"
            txtCH1MinTemp.Text = "---"
            MaxTemp = 0
            MinTemp = 0
        End If
        '#############  Show Max Min filter when pass than criteria   ############# 
        Filterstr = ""
        Filterunit = ""
        AlarmT1 = Nothing
        If GlobalVar.DownloadSetting.bTemperatureUnit = 0 Then                                      '*** Temp ***
            Filterunit = strTempC
        ElseIf GlobalVar.DownloadSetting.bTemperatureUnit = 1 Then
            Filterunit = strTempF
        ElseIf GlobalVar.DownloadSetting.bTemperatureUnit = 2 Then
            Filterunit = strTempK
        End If

        ' Each enabled alarm selects its rows from DataTable1, copies them into FilterTable, shows
        ' the destination time of the first alarm, and shows a duration of count × interval. That
        ' duration counts alarm samples, not the elapsed time from the first alarm to the last.
        ' With both alarms on, FilterTable ends up holding the low alarm rows.
        SpeaialAlarmCase = False
        AlarmMax = 0 : AlarmMin = 0                                     'counts of this data only, not of an earlier download or file
        If chkbCH1MaxAlarm.Checked And chkbCH1MinAlarm.Checked Then
            If GlobalVar.DownloadSetting.iChHiAldata1 = GlobalVar.DownloadSetting.iChLoAldata1 Then
                SpeaialAlarmCase = True
            End If

        End If

        ' The filter text is built from the unit letter and the limit in the text box, for example
        ' "C >= 30", or "C > 30" when SpeaialAlarmCase is set. Select returns the rows sorted by
        ' Sample, so row 0 is the first alarm.
        If chkbCH1MaxAlarm.Checked = True Then                             'If Critria Match, search record and sampleindex ..\Alarm case
            If SpeaialAlarmCase Then
                Filterstr = Filterunit & " > " & txtCH1MaxALStatus.Text
            Else
                Filterstr = Filterunit & " >= " & txtCH1MaxALStatus.Text
            End If

            filteredRows = GlobalVar.MainDataSet.DataTable1.Select(Filterstr, strColumnSample) 'Store the table if pass on criteria
            If filteredRows.Length <> 0 Then                                               'Filter table input to Datatable
                AlarmT1 = Nothing
                AlarmMax = filteredRows.Length                             'Length = numbers of alarm case   
                GlobalVar.MainDataSet.FilterTable.Clear()
                Dim k, j As Integer
                For k = 0 To filteredRows.Length - 1                                         'create new row
                    GlobalVar.MainDataSet.FilterTable.Rows.Add()
                    For j = 0 To 5
                        GlobalVar.MainDataSet.FilterTable.Rows(k)(j) = filteredRows(k)(j)        'To add record to Filter Table
                    Next j
                Next k
                strTempTimeZoneSig = " GMT "
                If GlobalVar.SysTimeZoneH > 0 Then
                    strTempTimeZoneSig = strTempTimeZoneSig & "+"
                End If
                strTempTimeZoneSig = strTempTimeZoneSig & Format(GlobalVar.SysTimeZoneH, "00") & ":" & Format(GlobalVar.SysTimeZoneM, "00")
                txt1stMaxAlarmT.Text = Format(GlobalVar.MainDataSet.FilterTable.Rows(0)(2), "yyyy-MM-dd HH:mm:ss") & strTempTimeZoneSig 'Time display
                ' AlarmT1 starts at DateTime.MinValue and advances by count × interval, and
                ' subtracting MinValue turns it into a TimeSpan. For example, 1500 alarm samples
                ' at 1 min give 25 h; Days is then 1, so the text becomes "1 Days 01:00:00". Under
                ' one day, TimeSpan.ToString gives the hh:mm:ss form.
                If GlobalVar.DownloadSetting.iIntervalMin <> 0 Then               'GlobalVar.DownloadSetting.iIntervalMin = Sample period
                    AlarmT1 = AlarmT1.AddMinutes(GlobalVar.DownloadSetting.iIntervalMin * (AlarmMax))
                ElseIf GlobalVar.DownloadSetting.iIntervalSec <> 0 Then
                    AlarmT1 = AlarmT1.AddSeconds(GlobalVar.DownloadSetting.iIntervalSec * (AlarmMax))
                End If

                AlarmDate = Nothing
                AlarmT2 = AlarmT1.Subtract(AlarmDate)
                If AlarmT2.Days = 0 Then
                    txtDurationMaxAlarm.Text = AlarmT2.ToString()
                Else
                    ' The hours, minutes and seconds are rebuilt as "H:M:S" text and parsed as a
                    ' time of day only to pad them to HH:mm:ss.
                    Dim strTmpMaxAlarm(4) As String, tmpAlarmT3 As DateTime
                    strTmpMaxAlarm(0) = AlarmT2.Hours.ToString : strTmpMaxAlarm(1) = ":" : strTmpMaxAlarm(2) = AlarmT2.Minutes.ToString : strTmpMaxAlarm(3) = ":" : strTmpMaxAlarm(4) = AlarmT2.Seconds.ToString
                    tmpAlarmT3 = String.Concat(strTmpMaxAlarm)
                    txtDurationMaxAlarm.Text = AlarmT2.Days.ToString & " Days " & Format(tmpAlarmT3, "HH:mm:ss")
                End If

            Else
                txt1stMaxAlarmT.Text = "--:--:--"
                txtDurationMaxAlarm.Text = "--:--:--"

            End If
        Else
            txt1stMaxAlarmT.Text = "--:--:--"
            txtDurationMaxAlarm.Text = "--:--:--"
        End If

        ' The low alarm always uses <=, so a reading exactly at the limit counts. It replaces the
        ' contents of FilterTable with its own rows.
        If chkbCH1MinAlarm.Checked = True Then                                                'If Critria Match, search record and sampleindex ..\Alarm case
            Filterstr = Filterunit & " <= " & txtCH1MinALStatus.Text
            filteredRows = GlobalVar.MainDataSet.DataTable1.Select(Filterstr, strColumnSample) 'Store the table if pass on criteria
            If filteredRows.Length <> 0 Then

                AlarmT1 = Nothing
                AlarmMin = filteredRows.Length
                GlobalVar.MainDataSet.FilterTable.Clear()
                Dim k, j As Integer
                For k = 0 To filteredRows.Length - 1                                         'create new row
                    GlobalVar.MainDataSet.FilterTable.Rows.Add()
                    For j = 0 To 5
                        GlobalVar.MainDataSet.FilterTable.Rows(k)(j) = filteredRows(k)(j)        'To add record to Filter Table
                    Next j
                Next k
                strTempTimeZoneSig = " GMT "
                If GlobalVar.SysTimeZoneH > 0 Then
                    strTempTimeZoneSig = strTempTimeZoneSig & "+"
                End If

                strTempTimeZoneSig = strTempTimeZoneSig & Format(GlobalVar.SysTimeZoneH, "00") & ":" & Format(GlobalVar.SysTimeZoneM, "00")
                txt1stMinAlarmT.Text = Format(GlobalVar.MainDataSet.FilterTable.Rows(0)(2), "yyyy-MM-dd HH:mm:ss") & strTempTimeZoneSig 'Time display
                If GlobalVar.DownloadSetting.iIntervalMin <> 0 Then               'GlobalVar.DownloadSetting.iIntervalMin = Sample period
                    AlarmT1 = AlarmT1.AddMinutes(GlobalVar.DownloadSetting.iIntervalMin * (AlarmMin))
                ElseIf GlobalVar.DownloadSetting.iIntervalSec <> 0 Then
                    AlarmT1 = AlarmT1.AddSeconds(GlobalVar.DownloadSetting.iIntervalSec * (AlarmMin))
                End If
                AlarmDate = Nothing
                AlarmT2 = AlarmT1.Subtract(AlarmDate)
                If AlarmT2.Days = 0 Then
                    txtDurationMinAlarm.Text = AlarmT2.ToString()
                Else
                    Dim strTmpMinAlarm(4) As String
                    strTmpMinAlarm(0) = AlarmT2.Hours.ToString
                    strTmpMinAlarm(1) = ":"
                    strTmpMinAlarm(2) = AlarmT2.Minutes.ToString
                    strTmpMinAlarm(3) = ":"
                    strTmpMinAlarm(4) = AlarmT2.Seconds.ToString
                    AlarmDate = String.Concat(strTmpMinAlarm)
                    txtDurationMinAlarm.Text = AlarmT2.Days.ToString & " Days " & Format(AlarmDate, "HH:mm:ss")
                End If

            Else
                txt1stMinAlarmT.Text = "--:--:--"
                txtDurationMinAlarm.Text = "--:--:--"
            End If
        Else
            txt1stMinAlarmT.Text = "--:--:--"
            txtDurationMinAlarm.Text = "--:--:--"
        End If

        ' The total duration adds both counts. With equal limits, a reading at the limit is
        ' counted once, in AlarmMin. For example, 10 high and 5 low samples at 30 s give 450 s,
        ' shown as "00:07:30".
        If chkbCH1MaxAlarm.Checked = True Or chkbCH1MinAlarm.Checked = True Then                  'Total Duration of Alarm
            If (AlarmMax + AlarmMin) > 0 Then
                AlarmT1 = Nothing
                If GlobalVar.DownloadSetting.iIntervalMin <> 0 Then
                    AlarmT1 = AlarmT1.AddMinutes(GlobalVar.DownloadSetting.iIntervalMin * (AlarmMax + AlarmMin))
                ElseIf GlobalVar.DownloadSetting.iIntervalSec <> 0 Then
                    AlarmT1 = AlarmT1.AddSeconds(GlobalVar.DownloadSetting.iIntervalSec * (AlarmMax + AlarmMin))
                End If

                AlarmDate = Nothing
                AlarmT2 = AlarmT1.Subtract(AlarmDate)
                If AlarmT2.Days = 0 Then
                    txtDurationAlarm.Text = AlarmT2.ToString()
                Else
                    Dim strTmpAlarm(4) As String
                    strTmpAlarm(0) = AlarmT2.Hours.ToString
                    strTmpAlarm(1) = ":"
                    strTmpAlarm(2) = AlarmT2.Minutes.ToString
                    strTmpAlarm(3) = ":"
                    strTmpAlarm(4) = AlarmT2.Seconds.ToString
                    AlarmDate = String.Concat(strTmpAlarm)
                    txtDurationAlarm.Text = AlarmT2.Days.ToString & " Days " & Format(AlarmDate, "HH:mm:ss")
                End If
                txtSampleMaxAlarm.Text = AlarmMax
                txtSampleMinAlarm.Text = AlarmMin
            Else

                txtDurationAlarm.Text = "--:--:--"
                txtSampleMaxAlarm.Text = "-"
                txtSampleMinAlarm.Text = "-"
            End If
        Else

            txtDurationAlarm.Text = "--:--:--"
        End If
        '#############################################################################################

        '###If GlobalVar.boolCaptured = False, show nothing. if TRUE = TRUE (include Graph, Table setting)###
        If GlobalVar.boolCaptured Then
            '*********** Show Graph **********                              'fix sample time
            GraphSetting()                                              'initial graph setting
            ' The chart uses real date X values (Xii holds OLE automation dates), so the axis
            ' shows destination times. X starts at DestinDT and, in endless mode after a wrap, is
            ' shifted by StOffset intervals, the same shift applied to the table's first row.
            Pesgo1.PeData.UsingXDataii = True                           'Dataii with rangeX
            Pesgo1.PeData.DateTimeMode = True
            Pesgo1.PeData.Precision = CType(1, Gigasoft.ProEssentials.Enums.DataPrecision)
            Dim dateTempstep As DateTime
            TmpDestinDT = DestinDT
            Dim step_value As Integer = 0
            If GlobalVar.DownloadSetting.iIntervalMin <> 0 Then
                step_value = GlobalVar.DownloadSetting.iIntervalMin
            ElseIf GlobalVar.DownloadSetting.iIntervalSec <> 0 Then
                step_value = GlobalVar.DownloadSetting.iIntervalSec
            End If
            If GlobalVar.DownloadSetting.bModeOfRec = 1 Then                                'GlobalVar.DownloadSetting.bModeOfRec = Operating mode of recording
                dateTempstep = DestinDT
                If (GlobalVar.TotalPoint > ((GlobalVar.DownloadSetting.iPageNum * 124) / 2)) Then
                    If (GlobalVar.DownloadSetting.iIntervalMin <> 0) Then
                        TmpDestinDT = dateTempstep.AddMinutes(GlobalVar.DownloadSetting.iIntervalMin * (GlobalVar.StOffset))
                    ElseIf (GlobalVar.DownloadSetting.iIntervalSec <> 0) Then
                        TmpDestinDT = dateTempstep.AddSeconds(GlobalVar.DownloadSetting.iIntervalSec * (GlobalVar.StOffset))
                    End If
                End If
            End If

            ' Y values come from column 3 + bTemperatureUnit, that is C, F or K to match the
            ' logger's unit. The X value advances by step_value minutes or seconds after each
            ' point.
            Pesgo1.PeData.Subsets = 1
            Pesgo1.PeData.Points = GlobalVar.RealPoint
            ' With a single recorded sample, only point 0 is set.
            If GlobalVar.TotalPoint = 1 Then
                Pesgo1.PeData.Xii(0, 0) = TmpDestinDT.ToOADate()
                Pesgo1.PeData.Y(0, 0) = CSng(GlobalVar.MainDataSet.DataTable1.Rows(0)(3 + GlobalVar.DownloadSetting.bTemperatureUnit))
            Else
                For RecordPoint = 0 To (GlobalVar.RealPoint - 1)
                    Pesgo1.PeData.Xii(0, RecordPoint) = TmpDestinDT.ToOADate()
                    If GlobalVar.DownloadSetting.iIntervalMin <> 0 Then
                        TmpDestinDT = TmpDestinDT.AddMinutes(step_value)
                    ElseIf GlobalVar.DownloadSetting.iIntervalSec <> 0 Then
                        TmpDestinDT = TmpDestinDT.AddSeconds(step_value)
                    End If
                    Pesgo1.PeData.Y(0, RecordPoint) = (CSng(GlobalVar.MainDataSet.DataTable1.Rows(RecordPoint)(3 + GlobalVar.DownloadSetting.bTemperatureUnit)))
                Next RecordPoint
            End If

            '***** Set the Manual Scale Control so that the alarm limits stay inside the visible range *****
            Dim ManualMaxY As Single = MaxTemp                                          'To set both maximum and minimum value in Manual Scale Control
            Dim ManualMinY As Single = MinTemp
            Pesgo1.PeGrid.Configure.ManualScaleControlY = Gigasoft.ProEssentials.Enums.ManualScaleControl.MinMax
            ' The Y range is widened to include any enabled alarm limit that lies outside the
            ' data, then padded by 10% of the span on each side. For example, data from 20 to 30
            ' with a high limit of 35 gives a range of 18.5 to 36.5.
            If chkbCH1MaxAlarm.Checked = True Then
                If MaxTemp < GlobalVar.DownloadSetting.iChHiAldata1 Then
                    ManualMaxY = GlobalVar.DownloadSetting.iChHiAldata1
                End If       ' End Max alarm N
            End If
            If chkbCH1MinAlarm.Checked = True Then
                If MinTemp > GlobalVar.DownloadSetting.iChLoAldata1 Then
                    ManualMinY = GlobalVar.DownloadSetting.iChLoAldata1
                End If    ' End Min alarm N
            End If
            Pesgo1.PeGrid.Configure.ManualMaxY = ManualMaxY + ((ManualMaxY - ManualMinY) * 0.1)
            Pesgo1.PeGrid.Configure.ManualMinY = ManualMinY - ((ManualMaxY - ManualMinY) * 0.1)
            Pesgo1.PeAnnotation.InFront = False
            Pesgo1.PeAnnotation.Line.TextSize = 110
            Pesgo1.PeAnnotation.Show = True                         'Set the alarm line both max and min

            '#############  check the High Alarm warning  ############# 
            If chkbCH1MaxAlarm.Checked Then
                ' Annotation slot 0 holds the high line and slot 1 the low line, so either can be
                ' drawn without replacing the other.
                GraphHiAlarmShow()
            End If
            If chkbCH1MinAlarm.Checked Then
                GraphLowAarmShow()
            End If
            Pesgo1.Refresh()

            '*********** Show Table **********dgvDownload
            dgvDownload.DataSource = GlobalVar.MainDataSet.DataTable1.DefaultView
            dgvDownload.Columns(1).DefaultCellStyle.Format = "yyyy-MM-dd HH:mm:ss"
            dgvDownload.Columns(2).DefaultCellStyle.Format = "yyyy-MM-dd HH:mm:ss"
            dgvDownload.Columns(3).DefaultCellStyle.Format = ".#"
            dgvDownload.Columns(4).DefaultCellStyle.Format = ".#"
            dgvDownload.Columns(5).DefaultCellStyle.Format = ".#"
            dgvDownload.Show()
            strTempStamp = ""
            If GlobalVar.DownloadSetting.bTemperatureUnit = 0 Then
                strTempStamp = " C"
            ElseIf GlobalVar.DownloadSetting.bTemperatureUnit = 1 Then
                strTempStamp = " F"
            ElseIf GlobalVar.DownloadSetting.bTemperatureUnit = 2 Then
                strTempStamp = " K"
            End If

            txtT3AvgTemp.Text = txtCH1AverageTemp.Text & strTempStamp   'Average temperature (will be 1decimal point), default value = "---"
            txtT3MaxTemp.Text = txtCH1MaxTemp.Text & strTempStamp       'Max temperature, default value = "---"
            txtT3MinTemp.Text = txtCH1MinTemp.Text & strTempStamp       'Min temperature, default value = "---"

        End If
        ' Undoes the True forced at the start of the method for opened files.
        If GlobalVar.OpenFlag Then
            GlobalVar.boolCaptured = False
        End If

    End Sub

    ''' <summary>
    ''' Colors grid rows red above the high limit and blue below the low limit, in the column of the
    ''' logger's unit. Each scan runs only when MaxTemp or MinTemp shows that some reading passes
    ''' the limit. The comparisons are strict, so readings equal to a limit stay uncolored, unlike
    ''' in TableAlarmChk. Rows are matched by index, so the grid must show DataTable1 in its own row
    ''' order.
    ''' </summary>
    Sub TableAlarmCheck()
        Dim TableTemperatureColumn As Integer = 0                        'indicate main data table temperature column
        ' Columns 3, 4 and 5 hold C, F and K, matching units 0, 1 and 2.
        If GlobalVar.DownloadSetting.bTemperatureUnit = 0 Then        'change the indicator of main data table temperature column as same as user sett
            TableTemperatureColumn = 3
        ElseIf GlobalVar.DownloadSetting.bTemperatureUnit = 1 Then
            TableTemperatureColumn = 4
        ElseIf GlobalVar.DownloadSetting.bTemperatureUnit = 2 Then
            TableTemperatureColumn = 5
        End If
        Dim CountTotalRecord As Integer = GlobalVar.MainDataSet.DataTable1.Count
        Dim i As Integer                                                        'Alarm case table color setting
        If chkbCH1MaxAlarm.Checked Then
            If (MaxTemp > GlobalVar.DownloadSetting.iChHiAldata1) Then
                For i = 0 To (CountTotalRecord - 1)                         'to reset the line color
                    Application.DoEvents()
                    If GlobalVar.MainDataSet.DataTable1.Rows(i)(TableTemperatureColumn) > GlobalVar.DownloadSetting.iChHiAldata1 Then
                        dgvDownload.Rows(i).DefaultCellStyle.BackColor = Color.Red
                    End If
                Next i
            End If
        End If
        If chkbCH1MinAlarm.Checked Then
            If (MinTemp < GlobalVar.DownloadSetting.iChLoAldata1) Then
                For i = 0 To (CountTotalRecord - 1)                         'to reset the line color
                    Application.DoEvents()
                    If GlobalVar.MainDataSet.DataTable1.Rows(i)(TableTemperatureColumn) < GlobalVar.DownloadSetting.iChLoAldata1 Then
                        dgvDownload.Rows(i).DefaultCellStyle.BackColor = Color.Blue
                    End If
                Next i
            End If
        End If
        dgvDownload.Refresh()
        dgvDownload.Show()
    End Sub

    ''' <summary>
    ''' Applies the chart's fixed look and interaction (zoom, scrolling, export defaults, rendering)
    ''' and sets its titles from DLDateTime, the serial number, the logger ID, the system zone and
    ''' the unit. DownloadTabShow calls it before setting data points, and DownloadSummaryInit calls
    ''' it to restore an empty chart. It ends with a Refresh.
    ''' </summary>
    Sub GraphSetting()
        Pesgo1.PeGrid.Option.SpecialScalingY = CType(0, Gigasoft.ProEssentials.Enums.SpecialScaling) 'Modfied the output Scaling setting
        Pesgo1.PeUserInterface.Allow.Zooming = Gigasoft.ProEssentials.Enums.AllowZooming.HorzAndVert
        Pesgo1.PeUserInterface.Scrollbar.MouseDraggingX = True          'Allow sliding by mouse X scrollbar
        Pesgo1.PeUserInterface.Scrollbar.MouseDraggingY = True
        Pesgo1.PeData.Subsets = 1
        Pesgo1.PeUserInterface.Allow.ZoomStyle = CType(1, Gigasoft.ProEssentials.Enums.ZoomStyle)
        Pesgo1.PePlot.Option.GradientBars = 8
        Pesgo1.PeConfigure.TextShadows = CType(1, Gigasoft.ProEssentials.Enums.TextShadows)
        Pesgo1.PeFont.MainTitle.Bold = True                             'Set Main Title font setting to "Bold"
        Pesgo1.PeFont.SubTitle.Bold = True                              'Set Sub Title font setting to "Bold"
        Pesgo1.PeFont.Label.Bold = True
        Pesgo1.PePlot.Option.LineShadows = True                         'Set Shadows under the line/point
        Pesgo1.PeFont.FontSize = Gigasoft.ProEssentials.Enums.FontSize.Medium
        Pesgo1.PeUserInterface.Scrollbar.ScrollingHorzZoom = True       'Allow sliding by mouse on X axis time period
        Pesgo1.PePlot.Method = CType(8, Gigasoft.ProEssentials.Enums.SGraphPlottingMethod)
        Pesgo1.PePlot.Option.PointGradientStyle = CType(17, Gigasoft.ProEssentials.Enums.PlotGradientStyle)
        Pesgo1.PeColor.PointBorderColor = Color.FromArgb(100, 0, 0, 0)
        Pesgo1.PePlot.Option.LineSymbolThickness = 3                    'To thicken the line
        Pesgo1.PePlot.Option.AreaBorder = 1
        Pesgo1.PeUserInterface.Dialog.AllowSvgExport = True             'To allow Svg Export
        Pesgo1.PeUserInterface.Dialog.ExportSizeDef = CType(0, Gigasoft.ProEssentials.Enums.ExportSizeDef)
        Pesgo1.PeUserInterface.Dialog.ExportTypeDef = CType(3, Gigasoft.ProEssentials.Enums.ExportTypeDef)
        Pesgo1.PeUserInterface.Dialog.ExportDestDef = CType(0, Gigasoft.ProEssentials.Enums.ExportDestDef)
        Pesgo1.PeUserInterface.Dialog.ExportUnitXDef = "1280"           'Default export width
        Pesgo1.PeUserInterface.Dialog.ExportUnitYDef = "768"            'Default export height
        Pesgo1.PeUserInterface.Dialog.ExportImageDpi = 300
        Pesgo1.PeConfigure.RenderEngine = Gigasoft.ProEssentials.Enums.RenderEngine.GdiPlus 'Improve the graphics
        Pesgo1.PeConfigure.AntiAliasGraphics = True
        Pesgo1.PeConfigure.AntiAliasText = True
        Dim StrTempTimeZone As String = Nothing
        Dim strTempTimeZone2 As String
        If GlobalVar.DownloadSetting.iTimeZoneH >= 0 Then
            StrTempTimeZone = " GMT +"
        Else
            StrTempTimeZone = " GMT "
        End If
        StrTempTimeZone = StrTempTimeZone & Format(GlobalVar.DownloadSetting.iTimeZoneH, "00") & ":" & Format(GlobalVar.DownloadSetting.iTimeZoneM, "00")
        ' The main title adds "+" only for positive system hours, while the X axis label below
        ' also adds it for zero, giving "GMT+00:00".
        strTempTimeZone2 = " GMT"
        If GlobalVar.SysTimeZoneH > 0 Then
            strTempTimeZone2 = strTempTimeZone2 & "+"
        End If
        strTempTimeZone2 = strTempTimeZone2 & Format(GlobalVar.SysTimeZoneH, "00") & ":" & Format(GlobalVar.SysTimeZoneM, "00")
        Pesgo1.PePlot.MarkDataPoints = True
        Pesgo1.PeString.MainTitle = "Graph of Downloaded Data " & Format(GlobalVar.DLDateTime, "yyyy-MM-dd HH:mm:ss") & strTempTimeZone2 'Display the date format
        If GlobalVar.SysTimeZoneH >= 0 Then
            StrTempTimeZone = "GMT+"
        Else
            StrTempTimeZone = "GMT"
        End If
        StrTempTimeZone = StrTempTimeZone & Format(GlobalVar.SysTimeZoneH, "00") & ":" & Format(GlobalVar.SysTimeZoneM, "00")
        Pesgo1.PeString.XAxisLabel = "Destination Time (" & StrTempTimeZone & ")"
        Pesgo1.PeString.SubTitle = "Datalogger S/N: " & GlobalVar.DownloadSetting.strSerialNo & "  ID: " & GlobalVar.DownloadSetting.strLoggerID
        If GlobalVar.DownloadSetting.bTemperatureUnit = 0 Then
            StrTempTimeZone = strTempC
        ElseIf GlobalVar.DownloadSetting.bTemperatureUnit = 1 Then
            StrTempTimeZone = strTempF
        ElseIf GlobalVar.DownloadSetting.bTemperatureUnit = 2 Then
            StrTempTimeZone = strTempK
        End If
        Pesgo1.PeString.YAxisLabel = "Temperature (" & StrTempTimeZone & ")"

        Pesgo1.PeUserInterface.Cursor.Mode = Gigasoft.ProEssentials.Enums.CursorMode.DataSquare   'Objective: User can drag along the line, mark the current point to show the temperature and sample number
        Pesgo1.PeUserInterface.Cursor.PromptTracking = True
        Pesgo1.PeUserInterface.Cursor.PromptStyle = Gigasoft.ProEssentials.Enums.CursorPromptStyle.XYValues
        Pesgo1.PeUserInterface.HotSpot.Data = True
        Pesgo1.PeUserInterface.Cursor.MouseCursorControl = True
        Pesgo1.Refresh()
    End Sub

    Sub GraphHiAlarmShow()
        Pesgo1.PeAnnotation.Line.YAxis(0) = GlobalVar.DownloadSetting.iChHiAldata1         'Draw the alarm setting line
        Pesgo1.PeAnnotation.Line.YAxisType(0) = Gigasoft.ProEssentials.Enums.LineAnnotationType.ThinSolid
        Pesgo1.PeAnnotation.Line.YAxisColor(0) = Color.FromArgb(197, 0, 0)
        Pesgo1.PeAnnotation.Line.YAxisText(0) = "High Alarm"                               'Display text on Alarm Setting
        Pesgo1.PeAnnotation.Line.YAxisAxis(0) = 0
        Pesgo1.PeAnnotation.Line.YAxisInFront(0) = CType(2, Gigasoft.ProEssentials.Enums.AnnotationInFront)
    End Sub

    Sub GraphLowAarmShow()
        Pesgo1.PeAnnotation.Line.YAxis(1) = GlobalVar.DownloadSetting.iChLoAldata1         'Draw the alarm setting line
        Pesgo1.PeAnnotation.Line.YAxisType(1) = Gigasoft.ProEssentials.Enums.LineAnnotationType.ThinSolid
        Pesgo1.PeAnnotation.Line.YAxisColor(1) = Color.FromArgb(0, 38, 255)
        Pesgo1.PeAnnotation.Line.YAxisText(1) = "Low Alarm"                                'Display text on Alarm Setting
        Pesgo1.PeAnnotation.Line.YAxisAxis(1) = 0
        Pesgo1.PeAnnotation.Line.YAxisInFront(1) = CType(2, Gigasoft.ProEssentials.Enums.AnnotationInFront)
    End Sub

    ''' <summary>
    ''' With a download loaded, the Summary tab prints through the Report form with DirectPrint
    ''' raised, and the Graph tab prints the chart directly. Only the Table tab continues to the
    ''' column renaming below. Without a download, the handler continues only if a CSV file is open.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        If GlobalVar.DownloadFlag = True Then
            If tabDownload.SelectedIndex = 0 Then
                DirectPrint = True
                Report.ShowDialog()         'convert to show report & directly print process , see report form load
                DirectPrint = False
                Exit Sub
            ElseIf tabDownload.SelectedIndex = 1 Then
                PrintDocument1.Print()
                Exit Sub
            ElseIf tabDownload.SelectedIndex <> 2 Then
                Exit Sub
            End If
        ElseIf GlobalVar.CSVOpen = False Then
            MsgBox("Please press'Download' button to download data first")
            Exit Sub
        End If
        ' The time columns are renamed to plain "Origin" and "Destination" only while the Report
        ' dialog is open, and the saved names are restored afterwards. In the filtered case the
        ' saved names come from DataTable1; btnFilter_Click gave FilterTable those same names when
        ' a filter was applied to downloaded data.
        If FilterEnable = False Then
            strOrigin = GlobalVar.MainDataSet.DataTable1.Columns(1).ColumnName
            strDestin = GlobalVar.MainDataSet.DataTable1.Columns(2).ColumnName
            GlobalVar.MainDataSet.DataTable1.Columns(1).ColumnName = "Origin"
            GlobalVar.MainDataSet.DataTable1.Columns(2).ColumnName = "Destination"
        Else
            strOrigin = GlobalVar.MainDataSet.DataTable1.Columns(1).ColumnName
            strDestin = GlobalVar.MainDataSet.DataTable1.Columns(2).ColumnName
            GlobalVar.MainDataSet.FilterTable.Columns(1).ColumnName = "Origin"
            GlobalVar.MainDataSet.FilterTable.Columns(2).ColumnName = "Destination"
        End If
        DirectPrint = True
        Report.ShowDialog()         'convert to show report & directly print process , see report form load
        DirectPrint = False
        If FilterEnable = False Then
            GlobalVar.MainDataSet.DataTable1.Columns(1).ColumnName = strOrigin
            GlobalVar.MainDataSet.DataTable1.Columns(2).ColumnName = strDestin
        Else
            GlobalVar.MainDataSet.FilterTable.Columns(1).ColumnName = strOrigin
            GlobalVar.MainDataSet.FilterTable.Columns(2).ColumnName = strDestin
        End If
        dgvDownload.Columns(1).DefaultCellStyle.Format = "yyyy-MM-dd HH:mm:ss"
        dgvDownload.Columns(2).DefaultCellStyle.Format = "yyyy-MM-dd HH:mm:ss"
        dgvDownload.Columns(3).DefaultCellStyle.Format = ".#"
        dgvDownload.Columns(4).DefaultCellStyle.Format = ".#"
        dgvDownload.Columns(5).DefaultCellStyle.Format = ".#"
    End Sub

    ''' <summary>
    ''' Routes the request like btnPrint_Click, except that it shows the Report without DirectPrint
    ''' and previews the chart in PrintPreviewDialog1. On the Table tab, an opened CSV file has
    ''' CSVTable's columns renamed instead of DataTable1's.
    ''' </summary>
    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        Dim intTemp As Integer
        If GlobalVar.DownloadFlag = True Then

            intTemp = tabDownload.SelectedIndex
            If intTemp = 0 Then
                Report.ShowDialog()
                Exit Sub
            ElseIf intTemp = 1 Then
                PrintPreviewDialog1.Document = PrintDocument1
                PrintPreviewDialog1.ShowDialog()
                Exit Sub
            ElseIf intTemp <> 2 Then
                Exit Sub
            End If
        ElseIf GlobalVar.CSVOpen = False Then
            MsgBox("Please press'Download' button to download data first")
            Exit Sub
        End If
        If FilterEnable = False Then
            If GlobalVar.CSVOpen = True Then
                strOrigin = GlobalVar.MainDataSet.CSVTable.Columns(1).ColumnName
                strDestin = GlobalVar.MainDataSet.CSVTable.Columns(2).ColumnName
                GlobalVar.MainDataSet.CSVTable.Columns(1).ColumnName = "Origin"
                GlobalVar.MainDataSet.CSVTable.Columns(2).ColumnName = "Destination"
            Else
                strOrigin = GlobalVar.MainDataSet.DataTable1.Columns(1).ColumnName
                strDestin = GlobalVar.MainDataSet.DataTable1.Columns(2).ColumnName
                GlobalVar.MainDataSet.DataTable1.Columns(1).ColumnName = "Origin"
                GlobalVar.MainDataSet.DataTable1.Columns(2).ColumnName = "Destination"
            End If
        Else
            strOrigin = GlobalVar.MainDataSet.DataTable1.Columns(1).ColumnName
            strDestin = GlobalVar.MainDataSet.DataTable1.Columns(2).ColumnName
            GlobalVar.MainDataSet.FilterTable.Columns(1).ColumnName = "Origin"
            GlobalVar.MainDataSet.FilterTable.Columns(2).ColumnName = "Destination"
        End If
        Report.ShowDialog()
        If FilterEnable = False Then
            If GlobalVar.CSVOpen = True Then
                GlobalVar.MainDataSet.CSVTable.Columns(1).ColumnName = strOrigin
                GlobalVar.MainDataSet.CSVTable.Columns(2).ColumnName = strDestin
            Else
                GlobalVar.MainDataSet.DataTable1.Columns(1).ColumnName = strOrigin
                GlobalVar.MainDataSet.DataTable1.Columns(2).ColumnName = strDestin
            End If
        Else
            GlobalVar.MainDataSet.FilterTable.Columns(1).ColumnName = strOrigin
            GlobalVar.MainDataSet.FilterTable.Columns(2).ColumnName = strDestin
        End If
        dgvDownload.Columns(1).DefaultCellStyle.Format = "yyyy-MM-dd HH:mm:ss"
        dgvDownload.Columns(2).DefaultCellStyle.Format = "yyyy-MM-dd HH:mm:ss"
        dgvDownload.Columns(3).DefaultCellStyle.Format = ".#"
        dgvDownload.Columns(4).DefaultCellStyle.Format = ".#"
        dgvDownload.Columns(5).DefaultCellStyle.Format = ".#"
    End Sub

    ''' <summary>
    ''' Prepares the bounds for the Filter dialog and shows it. If a filter type was chosen, it
    ''' copies the matching rows of CSVTable or DataTable1 into FilterTable and binds the grid to
    ''' it. Each run starts from the full source table rather than an earlier filtered view, and
    ''' clears FilterTable first.
    ''' </summary>
    Private Sub btnFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilter.Click
        Dim TmpTable() As DataRow
        Dim i As Integer, j As Integer
        Dim strSelect As String
        Dim strClear As String
        Dim strOldDestin As String
        Dim FilterTableStartPoint As Integer
        If GlobalVar.DownloadFlag = True Or GlobalVar.CSVOpen = True Then           'only press "filter" button after download first
        Else
            MsgBox("Please press'Download' button to download data first")
            Exit Sub
        End If
        FilterEvent = 0                                                  'make filter status ready to none filter status
        strSelect = ""
        FilterTableStartPoint = 0
        ' For an opened CSV file, the bounds come from its first and last rows. For a download,
        ' they come from DataTable1's first row and row RealPoint-1, or row 0 when only one sample
        ' exists.
        If GlobalVar.CSVOpen = True Then
            GlobalVar.RealPoint = GlobalVar.MainDataSet.CSVTable.Count
            FilterTableStartPoint = GlobalVar.RealPoint - 1                                    'Eg. MainDataSet.DataTable1.Rows.Count(Total Records / "last record value", Start from 1~63) - 1 (Start from 0~62)  
            DestinDT = GlobalVar.MainDataSet.CSVTable.Rows(0)(2)
            EndDateTime = GlobalVar.MainDataSet.CSVTable.Rows(FilterTableStartPoint)(2)
            StPoint = GlobalVar.MainDataSet.CSVTable.Rows(0)(0)
            EdPoint = GlobalVar.MainDataSet.CSVTable.Rows(FilterTableStartPoint)(0)
        Else
            EndDateTime = Nothing
            If GlobalVar.TotalPoint = 1 Then 'GlobalVar.DownloadSetting.bModeOfRec is no mention when only re-read for 1 record
                FilterTableStartPoint = (GlobalVar.TotalPoint - 1)
            Else
                FilterTableStartPoint = GlobalVar.RealPoint - 1
            End If
            StPoint = GlobalVar.MainDataSet.DataTable1.Rows(0)(0)
            EdPoint = GlobalVar.MainDataSet.DataTable1.Rows(FilterTableStartPoint)(0)
        End If

        ' Whenever an interval is set, EndDateTime is recomputed as DestinDT +
        ' FilterTableStartPoint intervals, replacing the CSV last-row time. For example, 100 rows
        ' at 10 s give DestinDT + 990 s.
        If GlobalVar.DownloadSetting.iIntervalMin <> 0 Then
            EndDateTime = DestinDT.AddMinutes(GlobalVar.DownloadSetting.iIntervalMin * (FilterTableStartPoint))
        ElseIf GlobalVar.DownloadSetting.iIntervalSec <> 0 Then
            EndDateTime = DestinDT.AddSeconds(GlobalVar.DownloadSetting.iIntervalSec * (FilterTableStartPoint))
        End If

        ' FilterEvent was reset to 0 above and stays 0 unless the dialog changes it, in which case
        ' the current view is left untouched.
        With Filter
            .ShowDialog()
            If FilterEvent = 0 Then
            Else
                GlobalVar.MainDataSet.FilterTable.Clear()
                If FilterEvent = 1 Then
                    ' The sample range includes both ends, for example "Sample >= 10 AND Sample <=
                    ' 20".
                    strSelect = strColumnSample & " >= " & iFilterSt & " AND " & strColumnSample & " <= " & iFilterEd
                ElseIf FilterEvent = 2 Then
                    ' The destination column's name contains spaces, "+" and ":", so it is renamed
                    ' to a single word for the expression and restored right after Select. Dates
                    ' are written as #HH:mm:ss yyyy/MM/dd# literals, and both ends are included.
                    If GlobalVar.CSVOpen Then
                        strOldDestin = GlobalVar.MainDataSet.CSVTable.Columns(2).ColumnName
                        GlobalVar.MainDataSet.CSVTable.Columns(2).ColumnName = "Destinatiion"
                        strClear = "Destinatiion"
                        strSelect = strClear & " >= #" & Format(dtFilterSt, "HH:mm:ss yyyy/MM/dd ") & "# AND " & strClear & " <= #" & Format(dtFilterEd, "HH:mm:ss yyyy/MM/dd ") & "#"
                    Else
                        strOldDestin = GlobalVar.MainDataSet.DataTable1.Columns(2).ColumnName
                        GlobalVar.MainDataSet.DataTable1.Columns(2).ColumnName = "Destinatiion"
                        strClear = "Destinatiion"
                        strSelect = strClear & " >= #" & Format(dtFilterSt, "HH:mm:ss yyyy/MM/dd ") & "# AND " & strClear & " <= #" & Format(dtFilterEd, "HH:mm:ss yyyy/MM/dd ") & "#"
                    End If
                ElseIf FilterEvent = 3 Then
                    Dim Tempunit As String = ""
                    Dim CIUP As String = ".#"
                    Dim UpValue As Single = 0.0
                    Dim CILW As String = ".#"
                    Dim LwValue As Single = 0.0
                    If iFilterTempUnit = 0 Then
                        Tempunit = strTempC
                    ElseIf iFilterTempUnit = 1 Then
                        Tempunit = strTempF
                    ElseIf iFilterTempUnit = 2 Then
                        Tempunit = strTempK
                    End If
                    ' A zero bound is written as an integer and any other bound with one decimal.
                    ' For example, a low bound of 0 and an upper bound of 30.5 give "C >= 0 AND C
                    ' <= 30.5".
                    If sigFilterLow = 0 Then                                                                                        '(For Temperature dialog warning checking) If lower value = 0, Temperature is only have "less than X" condition 
                        strSelect = Tempunit & " >= " & CInt(sigFilterLow) & " AND " & Tempunit & " <= " & Format(sigFilterUp, CIUP)
                    ElseIf sigFilterUp = 0 Then                                                                                     '(For Temperature dialog warning checking) If upper value = 0, Temperature is only have "more than X" condition 
                        strSelect = Tempunit & " >= " & Format(sigFilterLow, CILW) & " AND " & Tempunit & " <= " & CInt(sigFilterUp)
                    ElseIf sigFilterUp = 0 And sigFilterLow Then
                        strSelect = Tempunit & " >= " & CInt(sigFilterLow) & " AND " & Tempunit & " <= " & CInt(sigFilterUp)
                    Else
                        strSelect = Tempunit & " >= " & Format(sigFilterLow, CILW) & " AND " & Tempunit & " <= " & Format(sigFilterUp, CIUP)
                    End If
                End If
                ' The results are sorted by Sample whatever the filter type.
                If GlobalVar.CSVOpen Then
                    TmpTable = GlobalVar.MainDataSet.CSVTable.Select(strSelect, strColumnSample)
                    If FilterEvent = 2 Then GlobalVar.MainDataSet.CSVTable.Columns(2).ColumnName = strOldDestin
                Else
                    TmpTable = GlobalVar.MainDataSet.DataTable1.Select(strSelect, strColumnSample)
                    If FilterEvent = 2 Then GlobalVar.MainDataSet.DataTable1.Columns(2).ColumnName = strOldDestin
                End If
                For i = 0 To (TmpTable.Length - 1)                                         'create new row
                    GlobalVar.MainDataSet.FilterTable.Rows.Add()
                    For j = 0 To 5
                        GlobalVar.MainDataSet.FilterTable.Rows(i)(j) = TmpTable(i)(j)        'To add record to Filter Table
                    Next j
                Next i
                ' FilterTable takes its column names from the source table, so the grid headers
                ' and the renaming in the print handlers match it.
                For i = 0 To 5
                    If GlobalVar.CSVOpen Then
                        GlobalVar.MainDataSet.FilterTable.Columns(i).ColumnName = GlobalVar.MainDataSet.CSVTable.Columns(i).ColumnName
                    Else
                        GlobalVar.MainDataSet.FilterTable.Columns(i).ColumnName = GlobalVar.MainDataSet.DataTable1.Columns(i).ColumnName
                    End If

                Next i
                dgvDownload.DataSource = GlobalVar.MainDataSet.FilterTable
                dgvDownload.Columns(1).DefaultCellStyle.Format = "yyyy-MM-dd HH:mm:ss"
                dgvDownload.Columns(2).DefaultCellStyle.Format = "yyyy-MM-dd HH:mm:ss"
                dgvDownload.Columns(3).DefaultCellStyle.Format = ".#"
                dgvDownload.Columns(4).DefaultCellStyle.Format = ".#"
                dgvDownload.Columns(5).DefaultCellStyle.Format = ".#"

                ' Rows of the filtered view are colored against the same limits as the full table.
                TableAlarmChk(1)
                dgvDownload.Show()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Binds the col* fields to DataTable1's columns, names the two time columns after the logger
    ''' and system zones, and types all six columns. A DataColumn's DataType can be changed only
    ''' while the column holds no data, so callers clear DataTable1 first.
    ''' </summary>
    Sub DeclareMainTable()
        Dim TmpDataColumn As String
        colSample = GlobalVar.MainDataSet.DataTable1.Columns(0)
        colOrigin = GlobalVar.MainDataSet.DataTable1.Columns(1)
        colDeatination = GlobalVar.MainDataSet.DataTable1.Columns(2)
        colTempC = GlobalVar.MainDataSet.DataTable1.Columns(3)
        colTempF = GlobalVar.MainDataSet.DataTable1.Columns(4)
        colTempK = GlobalVar.MainDataSet.DataTable1.Columns(5)
        TmpDataColumn = ""
        ' Origin gets "+" only for a positive logger hour, so a logger at +8 gives "Origin
        ' GMT+08:00". TmpDataColumn is set again before the destination name, so the origin's sign
        ' does not carry over.
        If GlobalVar.DownloadSetting.iTimeZoneH > 0 Then
            TmpDataColumn = "+"
        End If
        colOrigin.ColumnName = strColumnOrigin & TmpDataColumn & Format(GlobalVar.DownloadSetting.iTimeZoneH, "00") & ":" & Format(GlobalVar.DownloadSetting.iTimeZoneM, "00")
        If GlobalVar.SysTimeZoneH > 0 Then
            TmpDataColumn = "+"
        Else
            TmpDataColumn = Nothing
        End If
        colDeatination.ColumnName = strColumnDestination & TmpDataColumn & Format(GlobalVar.SysTimeZoneH, "00") & ":" & Format(GlobalVar.SysTimeZoneM, "00")

        colSample.DataType = System.Type.GetType("System.Int64")
        colOrigin.DataType = System.Type.GetType("System.DateTime")
        colDeatination.DataType = System.Type.GetType("System.DateTime")
        colTempC.DataType = System.Type.GetType("System.Single")
        colTempF.DataType = System.Type.GetType("System.Single")
        colTempK.DataType = System.Type.GetType("System.Single")

        ' AutoIncrement is off because the download loop and the file readers write the sample
        ' numbers themselves.
        colSample.AutoIncrement = False
        colSample.AutoIncrementSeed = 1
        colSample.AutoIncrementStep = 1
    End Sub

    ''' <summary>
    ''' Writes DataTable1 as a comma-separated file, with the download time as yyyy_MM_dd_HH_mm for
    ''' the default name. The buttons stay disabled during the write because DataTable2CSV processes
    ''' events.
    ''' </summary>
    Private Sub btnSaveCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveCSV.Click

        If GlobalVar.DownloadFlag = False Then
            MsgBox("Please press'Download' button to download data first")
            Exit Sub
        End If
        btnDisable()
        SaveFileDialog1.FileName = Format(GlobalVar.DownloadDateTime, "yyyy_MM_dd_HH_mm")
        SaveFileDialog1.Filter = "CSV File|*.csv"
        If (SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            If SaveFileDialog1.FileName = Nothing Then
                btnEnable()
                Exit Sub
            End If
            DataTable2CSV(GlobalVar.MainDataSet.DataTable1, SaveFileDialog1.FileName)
            btnEnable()
        Else
            btnEnable()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Loads a CSV file written by DataTable2CSV into CSVTable and shows it in the grid only; the
    ''' summary and chart are not rebuilt. A cancelled dialog leaves FileName empty, which VB's =
    ''' Nothing comparison treats as equal, so the handler ends. The statistics always come from
    ''' column C, and TotalPoint, RealPoint, OriginDT and DestinDT are set from the file for
    ''' btnFilter_Click.
    ''' </summary>
    Private Sub btnOpenCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenCSV.Click
        Dim Result As Boolean
        btnDisable()
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "CSV File|*.csv"
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName = Nothing Then
            btnEnable()
            Exit Sub
        End If
        ' CSVTable is cleared and the grid unbound before reading. A failed read therefore leaves
        ' the grid empty and CSVOpen unchanged.
        GlobalVar.MainDataSet.CSVTable.Clear()
        dgvDownload.DataSource = Nothing
        Result = ReadCSV(OpenFileDialog1.FileName)

        If Not Result Then
            btnEnable()
            Exit Sub
        End If
        txtT3AvgTemp.Text = Format(GlobalVar.MainDataSet.CSVTable.Compute("Avg(C)", ""), ".#")
        txtT3MaxTemp.Text = Format(GlobalVar.MainDataSet.CSVTable.Compute("Max(C)", ""), ".#")
        txtT3MinTemp.Text = Format(GlobalVar.MainDataSet.CSVTable.Compute("Min(C)", ""), ".#")
        MaxTemp = CSng(txtT3MaxTemp.Text)
        MinTemp = CSng(txtT3MinTemp.Text)
        GlobalVar.RealPoint = GlobalVar.MainDataSet.CSVTable.Rows.Count
        ' TotalPoint = first sample number + row count - 1, the last sample number, so first sample
        ' 33 with 3968 rows gives 4000.
        GlobalVar.TotalPoint = GlobalVar.MainDataSet.CSVTable.Rows(0)(0) + GlobalVar.RealPoint - 1
        OriginDT = GlobalVar.MainDataSet.CSVTable.Rows(0)(1)
        DestinDT = GlobalVar.MainDataSet.CSVTable.Rows(0)(2)
        GlobalVar.CSVOpen = True
        dgvDownload.DataSource = GlobalVar.MainDataSet.CSVTable
        dgvDownload.Columns(1).DefaultCellStyle.Format = "yyyy-MM-dd HH:mm:ss"
        dgvDownload.Columns(2).DefaultCellStyle.Format = "yyyy-MM-dd HH:mm:ss"
        dgvDownload.Columns(3).DefaultCellStyle.Format = ".#"
        dgvDownload.Columns(4).DefaultCellStyle.Format = ".#"
        dgvDownload.Columns(5).DefaultCellStyle.Format = ".#"
        btnEnable()
    End Sub

    ''' <summary>
    ''' Saves DataTable1 and the logger settings as a .dlog file. It refuses while CSVOpen is set,
    ''' even when a download is still in DataTable1.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        If GlobalVar.DownloadFlag = False Then
            MsgBox("Please press'Download' button to download data first")
            Exit Sub
        End If

        If GlobalVar.CSVOpen = True Then
            MsgBox("CSV file is opened. Please download again")
            Exit Sub
        End If

        btnDisable()
        ' The default file name is SaveFileName, built from the title after the last download or
        ' open.
        SaveFileDialog1.FileName = GlobalVar.SaveFileName

        SaveFileDialog1.Filter = "Dialog Type|*.dlog"
        If (SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            SaveDlog(GlobalVar.MainDataSet.DataTable1, SaveFileDialog1.FileName)
        End If
        btnEnable()
    End Sub

    ''' <summary>
    ''' Loads a .dlog file into DataTable1 and DownloadSetting, restores the start times, rebuilds
    ''' the destination column for the computer's current zone, and shows everything through
    ''' DownloadTabShow, as after a download. ReadDlog drives the progress bar to about 80%, and the
    ''' destination rebuild fills the rest.
    ''' </summary>
    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        Dim iProgress As Integer
        Dim ChangeDestinDT As DateTime

        btnDisable()
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "Dialog Type|*.dlog"
        If (OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            GlobalVar.Downloading = True
            DownloadSummaryInit()
            ' OpenFlag tells DownloadTabShow to keep DLDateTime from the file and to force
            ' boolCaptured while drawing.
            GlobalVar.OpenFlag = True
            FilterEvent = 0                                             'After Open, "filter" clear to none filter status
            FilterEnable = False
            dgvDownload.DataSource = Nothing
            Pesgo1.PeFunction.Reset()                                   'Reset PESGO OUI to default
            Pesgo1.Refresh()
            GlobalVar.boolCaptured = True
            GlobalVar.MainDataSet.DataTable1.Clear()
            DeclareMainTable()
            ' ReadDlog also loads DownloadSetting, which everything below reads.
            If Not ReadDlog(OpenFileDialog1.FileName) Then
                btnEnable()
                Exit Sub
            End If
            GlobalVar.RealPoint = GlobalVar.MainDataSet.DataTable1.Rows.Count
            ' TotalPoint = first sample number + row count - 1, the last sample number. When it
            ' exceeds RealPoint, the start time comes from the first row's origin column.
            ' Otherwise GetDateTime rebuilds it from the loaded settings.
            GlobalVar.TotalPoint = GlobalVar.MainDataSet.DataTable1.Rows(0)(0) + GlobalVar.RealPoint - 1

            '#############################################################
            'check if original time matched with shift time.
            ChangeDestinDT = Nothing
            Dim strTmpDestin As String = If(GlobalVar.SysTimeZoneH > 0, "+", "")
            If GlobalVar.TotalPoint > GlobalVar.RealPoint Then
                OriginDT = GlobalVar.MainDataSet.DataTable1.Rows(0)(1)
                ConvertOriginToDestin()
            Else

                GetDateTime()
            End If
            '#############################################################

            ChangeDestinDT = DestinDT
            Dim i As Integer
            ' Destination times are regenerated rather than taken from the file, so a file saved
            ' in another zone shows times for the current system zone. The loop starts at DestinDT
            ' and steps by the interval, as the download loop does. DestinDT is saved beforehand
            ' and restored afterwards because the loop advances it.
            For i = 0 To (GlobalVar.RealPoint - 1)
                Application.DoEvents()
                ' Progress runs from about 79 to 99 over the rows. With 200 rows, row 0 gives
                ' 0.1-1+80, stored as 79, and the last row gives 99.
                iProgress = ((i + 1) * 20 / (GlobalVar.RealPoint)) - 1 + 80
                pbarProcess.Value = (iProgress)
                If i <> 0 Then
                    If GlobalVar.DownloadSetting.iIntervalMin <> 0 Then
                        DestinDT = DestinDT.AddMinutes(GlobalVar.DownloadSetting.iIntervalMin)
                    ElseIf GlobalVar.DownloadSetting.iIntervalSec <> 0 Then
                        DestinDT = DestinDT.AddSeconds(GlobalVar.DownloadSetting.iIntervalSec)
                    End If
                End If
                GlobalVar.MainDataSet.DataTable1.Rows(i)(2) = Format(DestinDT, "yyyy-MM-dd HH:mm:ss")
            Next i
            DestinDT = ChangeDestinDT
            ' The header gets the same zone suffix as in DeclareMainTable, replacing the name
            ' ReadDlog took from the file.
            GlobalVar.MainDataSet.DataTable1.Columns(2).ColumnName = strColumnDestination & strTmpDestin & Format(GlobalVar.SysTimeZoneH, "00") & ":" & Format(GlobalVar.SysTimeZoneM, "00")
            GlobalVar.DownloadFlag = True
            GlobalVar.CSVOpen = False
            DownloadTabShow()
            btnEnable()
            pbarProcess.Value = 100
            GlobalVar.Downloading = False

            Dim strtempstamp() As String

            ReDim strtempstamp(8)
            strtempstamp(0) = Mid(txtTableTitle.Text, 1, 4)
            strtempstamp(1) = "_"
            strtempstamp(2) = Mid(txtTableTitle.Text, 6, 2)
            strtempstamp(3) = "_"
            strtempstamp(4) = Mid(txtTableTitle.Text, 9, 2)
            strtempstamp(5) = "_"
            strtempstamp(6) = Mid(txtTableTitle.Text, 12, 2)
            strtempstamp(7) = "_"
            strtempstamp(8) = Mid(txtTableTitle.Text, 15, 2)

            GlobalVar.SaveFileName = String.Concat(strtempstamp)
        Else
            btnEnable()
            Exit Sub
        End If
    End Sub

    Public Function ReadCSV(ByVal path As String) As Boolean
        Dim RecordPoint As Integer
        Dim SplitString1() As String, strdata As String
        Dim strline As String
        Dim Progresspercent As Integer
        Dim filereader As StreamReader
        Dim rowofdata() As String
        Dim TmpdataRow As DataRow
        Try
            filereader = New StreamReader(path)         'Set stream class to read the CSV file.
            strline = filereader.ReadToEnd              '@String, Translate all data of the file
            filereader.Close()                          '@String, Close read the data
            filereader.Dispose()                        '@String, Stop the readstream
            rowofdata = strline.Split(vbLf)
            RecordPoint = 0
            strdata = rowofdata(0).Replace(CStr(vbCr), "")
            ' The prefix "Download time:," is 15 characters long, so the text from character 16
            ' onward is the summary. A length past the end of the string is accepted by Mid.
            txtTableTitle.Text = Mid(strdata, 16, (strdata.Length - 1))

            strdata = rowofdata(1).Replace(CStr(vbCr), "")

            SplitString1 = strdata.Split(",")

            ' Only the two time columns are renamed from the header, which restores their zone
            ' suffixes; the other names in the header are not read.
            For RecordPoint = 1 To 2
                GlobalVar.MainDataSet.CSVTable.Columns(RecordPoint).ColumnName = SplitString1(RecordPoint)

            Next RecordPoint
            Progresspercent = 0
            For RecordPoint = 0 To (rowofdata.Length - 1)

                If boolStopDownload Then
                    Return False
                End If

                Application.DoEvents()
                Progresspercent = ((RecordPoint * 100) / (rowofdata.Length - 1))
                pbarProcess.Value = Progresspercent
                TmpdataRow = GlobalVar.MainDataSet.CSVTable.NewRow
                strdata = rowofdata(RecordPoint).Replace(CStr(vbCr), "")

                If RecordPoint >= 2 Then

                    If strdata <> Nothing Then
                        TmpdataRow.ItemArray = strdata.Split(",")   'Break it by comma to got the data
                        GlobalVar.MainDataSet.CSVTable.Rows.Add(TmpdataRow)
                    End If
                End If
            Next RecordPoint
        Catch excError As Exception
            MsgBox("CSV file open failed!")
            Return False
        End Try
        Return True
    End Function

    Public Sub DataTable2CSV(ByVal table As DataTable, ByVal filename As String)
        DataTable2CSV(table, filename, vbTab)
    End Sub

    ''' <summary>
    ''' Writes a header line with "Download time:," and the summary text, a line of column names,
    ''' and one line per row, all separated by commas. Values use their default string forms, so
    ''' times follow the current culture. The Finally block closes the writer even when writing
    ''' fails.
    ''' </summary>
    Public Sub DataTable2CSV(ByVal table As DataTable, ByVal filename As String, ByVal sepChar As String)

        Dim writer As StreamWriter = Nothing
        Try
            writer = New StreamWriter(filename)

            Dim sep As String = ""
            Dim builder As StringBuilder = New StringBuilder()
            sep = "Download time:," & txtSummaryOfDLdata.Text
            writer.WriteLine(sep.ToString)          'Write data to csv file
            sep = ""

            Dim col As DataColumn
            For Each col In table.Columns
                Application.DoEvents()
                builder.Append(sep).Append(col.ColumnName)
                sep = ","
            Next
            writer.WriteLine(builder.ToString)

            Dim row As DataRow
            For Each row In table.Rows
                Application.DoEvents()
                sep = ""
                builder = New StringBuilder

                For Each col In table.Columns
                    builder.Append(sep).Append(row(col.ColumnName))
                    sep = ","
                Next
                writer.WriteLine(builder.ToString)
            Next
        Finally
            If Not writer Is Nothing Then writer.Close()
        End Try
    End Sub

    Public Sub SaveDlog(ByVal table As DataTable, ByVal filename As String)
        DataTable2Txt(table, filename, vbTab)              ' vbTab = Character constant that represents an ASCII tab character (Chr(9))
    End Sub

    ''' <summary>
    ''' Writes the .dlog layout that ReadDlog reads back: the label text, the summary text, the
    ''' column names, then one line per row with fields separated by a tab followed by ";". After
    ''' the rows come "End" and 29 "@"-prefixed setting lines in a fixed order. ReadDlog maps those
    ''' lines by position, so both lists must change together.
    ''' </summary>
    Public Sub DataTable2Txt(ByVal table As DataTable, ByVal filename As String, ByVal sepChar As String)
        Dim writer As StreamWriter = Nothing

        ' Created before Try, so a file that cannot be created leaves no writer for Finally.
        writer = New StreamWriter(filename)                 'Create or open the file for writing 
        Try
            writer.WriteLine(labSumOfDLdata.Text)           'Title for download data
            writer.WriteLine(txtSummaryOfDLdata.Text)       'Write data to dLog file.
            Dim sep As String = ""
            Dim builder As StringBuilder = New StringBuilder

            For Each col As DataColumn In table.Columns
                builder.Append(sep).Append(col.ColumnName)
                sep = sepChar & ";"
            Next
            writer.WriteLine(builder.ToString)

            For Each row As DataRow In table.Rows
                Application.DoEvents()
                sep = ""
                builder = New StringBuilder
                For Each col As DataColumn In table.Columns
                    builder.Append(sep).Append(row(col.ColumnName))
                    sep = sepChar & ";"
                Next
                writer.WriteLine(builder.ToString)
            Next
        Finally
            ' The trailer is written in Finally, so even a failure while writing rows ends the
            ' file with "End" and the settings before Close.
            writer.WriteLine("End")
            writer.WriteLine("@" & GlobalVar.DownloadSetting.strSerialNo)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.bProductMode)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.bFlashType)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.iPageNum)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.bDataByte)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.strLoggerID)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.bTemperatureUnit)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.bLoggingConfig)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.bModeOfRec)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.iTotalPoint)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.iUsedPoint)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.iIntervalMin)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.iIntervalSec)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.lTm)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.iYear)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.iMon)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.iDay)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.iHour)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.iMin)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.iSec)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.iTimeZoneH)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.iTimeZoneM)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.strChannelName_1)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.iChHiLevel1)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.iChOffset1)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.bChPointNum1)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.bChAlStatus1)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.iChHiAldata1)
            writer.WriteLine("@" & GlobalVar.DownloadSetting.iChLoAldata1)
            writer.Close()
        End Try

    End Sub

    Public Function ReadDlog(ByVal path As String) As Boolean
        Dim RecordPoint As Integer, status As Integer
        Dim DefinitionPoint As Integer
        Dim SplitString1() As String, strdata As String
        Dim SplitString2() As String
        Dim strline As String
        Dim Progresspercent As Integer
        Dim filereader As StreamReader
        Dim rowofdata() As String
        Dim TmpdataRow As DataRow
        Dim tempDefinition() As String
        Dim strTempTitle As String

        Try
            filereader = New StreamReader(path)         'Set stream class to read dLog file.
            strline = filereader.ReadToEnd              '@String, Translate all data of the DLog file
            filereader.Close()                          '@String, Close read the data
            filereader.Dispose()                        '@String, Stop the readstream
            rowofdata = strline.Split(vbLf)
            SplitString2 = rowofdata(3).Split(",")
            RecordPoint = 0
            DefinitionPoint = 0

            ' Splitting on LF leaves the CR of a CRLF line end, so it is taken off before comparing.
            strdata = rowofdata(0).Replace(CStr(vbCr), "")
            If strdata <> labSumOfDLdata.Text Then              'labSumOfDLdata = "Summary of Downloaded Data:"
                MsgBox("File format error")
                Return False
            End If

            strdata = rowofdata(1).ToString
            ' Characters 1–19 hold the download time as yyyy-MM-dd HH:mm:ss. The zone label is
            ' taken from character 23 onward, inside the spacing that follows the time.
            GlobalVar.DLDateTime = Mid(strdata, 1, 19) 'The download time expected message will output (year, month, day, hour, minute, second(2008-01-01 12:00:00))

            strTempTitle = Mid(strdata, 23, 33)
            txtSummaryOfDLdata.Text = Format(GlobalVar.DLDateTime, "yyyy-MM-dd HH:mm:ss") & strTempTitle
            txtTableTitle.Text = txtSummaryOfDLdata.Text

            strdata = rowofdata(2).Replace(CStr(vbCr), "").Replace(vbTab, "")      ' The 3rd line is column's name, replace its characters "vbCr" and the "vbTab" written before each ";"
            SplitString1 = strdata.Split(";")

            ' Only the time columns take their names from the file. btnOpen_Click later replaces
            ' the destination name for the current zone.
            For RecordPoint = 1 To 2
                GlobalVar.MainDataSet.DataTable1.Columns(RecordPoint).ColumnName = SplitString1(RecordPoint)
            Next RecordPoint

            status = 0
            Progresspercent = 0
            ReDim tempDefinition(28)
            For RecordPoint = 3 To (rowofdata.Length - 1)
                If boolStopDownload Then
                    Return False
                End If
                Application.DoEvents()
                Progresspercent = ((RecordPoint + 1) * 80 / (rowofdata.Length - 4))
                pbarProcess.Value = Progresspercent
                strdata = rowofdata(RecordPoint).Replace(CStr(vbCr), "")    'Replace "vbCr" character because the last of data only a character, not numeric data as other data, it will define error
                If RecordPoint >= 3 Then
                    If strdata <> Nothing Then
                        If strdata = "End" Then             'The data reach to end of the record, the status increase, because the common will begin from "End"
                            status = 1
                            DefinitionPoint = 0
                        End If
                        If status = 0 Then                  'about line 2 to second last line
                            TmpdataRow = GlobalVar.MainDataSet.DataTable1.NewRow
                            ' Fields are split on ";" only, so every field except the last keeps
                            ' the tab written before its separator.
                            TmpdataRow.ItemArray = strdata.Split(";")   'Break it by ';' to got the data
                            GlobalVar.MainDataSet.DataTable1.Rows.Add(TmpdataRow)
                        ElseIf status = 1 Then              'Lines after the "End" line
                            If strdata <> "End" Then
                                tempDefinition(DefinitionPoint) = strdata     'Key char
                                ' Every setting line must start with "@", which is stripped before
                                ' the value is stored.
                                If Mid(tempDefinition(DefinitionPoint), 1, 1) <> "@" Then
                                    MsgBox("File format error")
                                    Return False
                                Else
                                    tempDefinition(DefinitionPoint) = tempDefinition(DefinitionPoint).Remove(0, 1)
                                End If
                                DefinitionPoint = DefinitionPoint + 1
                            End If
                        End If
                    End If
                End If
            Next RecordPoint

            ' The index order mirrors the write order in DataTable2Txt. Each string is converted
            ' to the field's type on assignment.
            GlobalVar.DownloadSetting.strSerialNo = tempDefinition(0)
            GlobalVar.DownloadSetting.bProductMode = tempDefinition(1)
            GlobalVar.DownloadSetting.bFlashType = tempDefinition(2)
            GlobalVar.DownloadSetting.iPageNum = tempDefinition(3)
            GlobalVar.DownloadSetting.bDataByte = tempDefinition(4)
            GlobalVar.DownloadSetting.strLoggerID = tempDefinition(5)
            GlobalVar.DownloadSetting.bTemperatureUnit = tempDefinition(6)
            GlobalVar.DownloadSetting.bLoggingConfig = tempDefinition(7)
            GlobalVar.DownloadSetting.bModeOfRec = tempDefinition(8)
            GlobalVar.DownloadSetting.iTotalPoint = tempDefinition(9)
            GlobalVar.DownloadSetting.iUsedPoint = tempDefinition(10)
            GlobalVar.DownloadSetting.iIntervalMin = tempDefinition(11)
            GlobalVar.DownloadSetting.iIntervalSec = tempDefinition(12)
            GlobalVar.DownloadSetting.lTm = tempDefinition(13)
            GlobalVar.DownloadSetting.iYear = tempDefinition(14)
            GlobalVar.DownloadSetting.iMon = tempDefinition(15)
            GlobalVar.DownloadSetting.iDay = tempDefinition(16)
            GlobalVar.DownloadSetting.iHour = tempDefinition(17)
            GlobalVar.DownloadSetting.iMin = tempDefinition(18)
            GlobalVar.DownloadSetting.iSec = tempDefinition(19)
            GlobalVar.DownloadSetting.iTimeZoneH = tempDefinition(20)
            GlobalVar.DownloadSetting.iTimeZoneM = tempDefinition(21)
            GlobalVar.DownloadSetting.strChannelName_1 = tempDefinition(22)
            GlobalVar.DownloadSetting.iChHiLevel1 = tempDefinition(23)
            GlobalVar.DownloadSetting.iChOffset1 = tempDefinition(24)
            GlobalVar.DownloadSetting.bChPointNum1 = tempDefinition(25)
            GlobalVar.DownloadSetting.bChAlStatus1 = tempDefinition(26)
            GlobalVar.DownloadSetting.iChHiAldata1 = tempDefinition(27)
            GlobalVar.DownloadSetting.iChLoAldata1 = tempDefinition(28)

        Catch excError As Exception
            MsgBox("dlog file open fail!ed")
            DownloadSummaryInit()
            Return False

        End Try
        Return True
    End Function

    ''' <summary>
    ''' Re-enables all eight action buttons. It pairs with btnDisable around long operations that
    ''' call DoEvents, so a second click cannot start another operation while one is running.
    ''' </summary>
    Sub btnEnable()
        btnDownload.Enabled = True
        btnSave.Enabled = True
        btnOpen.Enabled = True
        btnPrint.Enabled = True
        btnPreview.Enabled = True
        btnSaveCSV.Enabled = True
        btnOpenCSV.Enabled = True
        btnFilter.Enabled = True
    End Sub

    Sub btnDisable()
        btnDownload.Enabled = False
        btnSave.Enabled = False
        btnOpen.Enabled = False
        btnPrint.Enabled = False
        btnPreview.Enabled = False
        btnSaveCSV.Enabled = False
        btnOpenCSV.Enabled = False
        btnFilter.Enabled = False
    End Sub

    ''' <summary>
    ''' Prints the chart on the page's device context, sized to 90% of the page and offset 5% from
    ''' the top-left corner. For a page of 850 × 1100 hundredths of an inch, the width comes out as
    ''' 19431 and the left offset as 1080. The HDC taken from the Graphics object must be released
    ''' before the event returns.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Dim g As Graphics
        Dim h As IntPtr
        Dim left As Integer
        Dim top As Integer
        Dim width As Integer
        Dim height As Integer
        g = e.Graphics
        h = g.GetHdc()
        width = CInt(e.PageBounds.Width / 100 * 2540 * 0.9)     ' Page bounds are in 1/100 inch, the graph is printed in 1/1000 cm (2540 per inch)
        height = CInt(e.PageBounds.Height / 100 * 2540 * 0.9)   '0.9 means the scale of size = 0.9
        left = CInt(e.PageBounds.Width / 100 * 2540 * 0.05)     ' X * 5% = distance to begin printing from left margin
        top = CInt(e.PageBounds.Height / 100 * 2540 * 0.05)     '0.05 means start up limit = 5% ( If change this value, it would change the start up limit)
        Gigasoft.ProEssentials.Api.PEprintgraphEx(Pesgo1.PeSpecial.HObject, h.ToInt32(), width, height, left, top)
        g.ReleaseHdc(h)
    End Sub

    ''' <summary>
    ''' Only the Graph tab prints in landscape; the other tabs keep the printer's default
    ''' orientation.
    ''' </summary>
    Private Sub PrintDocument1_QueryPageSettings(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.QueryPageSettingsEventArgs) Handles PrintDocument1.QueryPageSettings

        If tabDownload.SelectedIndex = 1 Then           ' 1 means Graph TAB
            e.PageSettings.Landscape = True
        End If

    End Sub

    ''' <summary>
    ''' Resets every summary box to a placeholder, unticks both alarm boxes, reapplies the chart
    ''' settings with the first 21 Y values zeroed, and unbinds the grid. It is called at form load
    ''' without data, at the start of a download or open, when the logger is empty, and when a .dlog
    ''' read fails.
    ''' </summary>
    Public Sub DownloadSummaryInit()
        txtSummaryOfDLdata.Text = "--"
        txtLoggerIDShow.Text = "--"
        txtSNShow.Text = "--"
        txtSTOri.Text = "--"
        txtSTDes.Text = "--"
        txtEDOri.Text = "--"
        txtEDDes.Text = "--"
        txtSampleInterval.Text = "--"
        txtTotalNum.Text = "--"
        txtLoggerDuration.Text = "--"
        txtLoggerConfig.Text = "--"
        txtModeOfRec.Text = "--"
        txtCH1Name.Text = "--"
        txtCH1TempUnit.Text = "-"
        txtCH1MaxALStatus.Text = "---"
        chkbCH1MaxAlarm.Checked = False
        txtCH1MinALStatus.Text = "---"
        chkbCH1MinAlarm.Checked = False
        txtCH1AverageTemp.Text = "---"
        txtCH1MaxTemp.Text = "---"
        txtCH1MinTemp.Text = "---"
        txt1stMaxAlarmT.Text = "-"
        txt1stMinAlarmT.Text = "-"
        txtDurationAlarm.Text = "-"
        txtDurationMaxAlarm.Text = "-"
        txtDurationMinAlarm.Text = "-"
        txtSampleMaxAlarm.Text = "-"
        txtSampleMinAlarm.Text = "-"
        GraphSetting()
        Dim PesgoCounting As Integer = 0
        For PesgoCounting = 0 To 20
            Pesgo1.PeData.Y(0, PesgoCounting) = 0
        Next PesgoCounting
        dgvDownload.DataSource = Nothing
    End Sub

    ''' <summary>
    ''' Row coloring runs each time the Table tab (index 2) is selected: on FilterTable when a
    ''' filter is active and on DataTable1 otherwise. An opened CSV file is shown uncolored.
    ''' </summary>
    Private Sub tabDownload_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabDownload.SelectedIndexChanged
        If tabDownload.SelectedIndex = 2 Then
            If GlobalVar.DownloadFlag Then
                If (GlobalVar.CSVOpen = True) Then
                    Exit Sub
                End If
                If FilterEvent = 0 Then
                    TableAlarmChk(0)
                Else
                    TableAlarmChk(1)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Colors grid rows against the alarm limits in the column of the logger's unit: red for high
    ''' alarm rows and blue for low ones. selecttable 0 takes the row count from DataTable1 and 1
    ''' from FilterTable, and the grid must already be bound to that table. Each scan runs only when
    ''' MaxTemp or MinTemp shows a reading past the limit. Colors are only ever set here, never
    ''' cleared.
    ''' </summary>
    Public Sub TableAlarmChk(ByVal selecttable As Integer)
        Dim TableTemperatureColumn As Integer = 0
        If GlobalVar.DownloadSetting.bTemperatureUnit = 0 Then        'change the indicator of main data table temperature column as same as user sett
            TableTemperatureColumn = 3
        ElseIf GlobalVar.DownloadSetting.bTemperatureUnit = 1 Then
            TableTemperatureColumn = 4
        ElseIf GlobalVar.DownloadSetting.bTemperatureUnit = 2 Then
            TableTemperatureColumn = 5
        End If
        Dim CountTotalRecord As Integer = 0
        Dim i, t, j, H As Integer
        If selecttable = 0 Then                                                  'Main data table
            CountTotalRecord = GlobalVar.MainDataSet.DataTable1.Count
            If chkbCH1MaxAlarm.Checked Then
                If SpeaialAlarmCase Then
                    If (MaxTemp > GlobalVar.DownloadSetting.iChHiAldata1) Then
                        For j = 0 To (CountTotalRecord - 1)                         'to reset the line color
                            If (dgvDownload.Rows(j).Cells(TableTemperatureColumn).Value >= GlobalVar.DownloadSetting.iChHiAldata1) Then
                                dgvDownload.Rows(j).DefaultCellStyle.BackColor = System.Drawing.Color.Red
                            End If
                        Next j
                    End If
                Else
                    If (MaxTemp >= GlobalVar.DownloadSetting.iChHiAldata1) Then
                        For t = 0 To (CountTotalRecord - 1)                         'to reset the line color
                            If (dgvDownload.Rows(t).Cells(TableTemperatureColumn).Value >= GlobalVar.DownloadSetting.iChHiAldata1) Then
                                dgvDownload.Rows(t).DefaultCellStyle.BackColor = System.Drawing.Color.Red
                            End If
                        Next t
                    End If
                End If
            End If
            ' The low pass runs after the high pass, so a row that matches both ends up blue.
            If chkbCH1MinAlarm.Checked Then
                If (MinTemp <= GlobalVar.DownloadSetting.iChLoAldata1) Then
                    For i = 0 To (CountTotalRecord - 1)                         'to reset the line color
                        If (dgvDownload.Rows(i).Cells(TableTemperatureColumn).Value <= GlobalVar.DownloadSetting.iChLoAldata1) Then
                            dgvDownload.Rows(i).DefaultCellStyle.BackColor = System.Drawing.Color.Blue
                        End If
                    Next i
                End If
            End If
        ElseIf selecttable = 1 Then                                              'Filter data table
            CountTotalRecord = GlobalVar.MainDataSet.FilterTable.Count
            If chkbCH1MaxAlarm.Checked Then
                If SpeaialAlarmCase Then
                    If (MaxTemp > GlobalVar.DownloadSetting.iChHiAldata1) Then
                        For H = 0 To (CountTotalRecord - 1)                         'to reset the line color
                            If (dgvDownload.Rows(H).Cells(TableTemperatureColumn).Value >= GlobalVar.DownloadSetting.iChHiAldata1) Then
                                dgvDownload.Rows(H).DefaultCellStyle.BackColor = System.Drawing.Color.Red
                            End If
                        Next H
                    End If
                Else
                    If (MaxTemp >= GlobalVar.DownloadSetting.iChHiAldata1) Then
                        For j = 0 To (CountTotalRecord - 1)                         'to reset the line color
                            If (dgvDownload.Rows(j).Cells(TableTemperatureColumn).Value >= GlobalVar.DownloadSetting.iChHiAldata1) Then
                                dgvDownload.Rows(j).DefaultCellStyle.BackColor = System.Drawing.Color.Red
                            End If
                        Next j
                    End If

                End If
            End If
            If chkbCH1MinAlarm.Checked Then
                If (MinTemp <= GlobalVar.DownloadSetting.iChLoAldata1) Then
                    For t = 0 To (CountTotalRecord - 1)                         'to reset the line color
                        If (dgvDownload.Rows(t).Cells(TableTemperatureColumn).Value <= GlobalVar.DownloadSetting.iChLoAldata1) Then
                            dgvDownload.Rows(t).DefaultCellStyle.BackColor = System.Drawing.Color.Blue
                        End If
                    Next t
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the given time back one hour when the computer's zone is in daylight saving time at
    ''' that instant, writing the change back through ByRef. btnDownload_Click uses it on the
    ''' download stamp.
    ''' </summary>
    Public Sub DaylightCHK(ByRef Dt As DateTime)
        Dim bDld As Boolean

        Dim tz As TimeZone

        tz = TimeZone.CurrentTimeZone
        bDld = tz.IsDaylightSavingTime(Dt)
        If (bDld = True) Then
            Dt = Dt.AddHours(-1)
        End If
    End Sub

End Class
