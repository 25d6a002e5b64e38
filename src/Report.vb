' Fills a ReportViewer local report from controls on the Download form and from
' GlobalVar.MainDataSet, then either shows it or prints it straight to the default printer. Load
' picks the summary or the table report from Download's selected tab and refreshes the viewer. In
' direct-print mode, Export renders each page as EMF into in-memory streams gathered by
' CreateStream. Print then passes those pages one by one through PrintPage, and the form closes.
' Export must run before Print, because both share m_streams and m_currentPageIndex.
Imports Microsoft.Reporting.WinForms
Imports System.IO
Imports System.Text
Imports System.Drawing.Imaging
Imports System.Drawing.Printing


Public Class Report
    ''' <summary>
    ''' Set True once Load has refreshed the report, and back to False when the form closes.
    ''' </summary>
    Dim blinit As Boolean = False
    Dim delay As Integer = 0

    ''' <summary>
    ''' Index into m_streams of the next page PrintPage will draw; Print resets it to 0.
    ''' </summary>
    Private m_currentPageIndex As Integer
    ''' <summary>
    ''' Holds one MemoryStream per rendered page, in render order; CreateStream fills it during
    ''' Export and Print disposes the streams when it finishes.
    ''' </summary>
    Private m_streams As IList(Of Stream)
    ''' <summary>
    ''' When True, the next PrintPage call clears it and returns without drawing anything; Print's
    ''' Catch block sets it.
    ''' </summary>
    Private CancelFlag As Boolean = False

    Private Sub Report_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Reset drops the loaded definition, data sources and parameters, so the next Load starts
        ' from an empty LocalReport and TableSet's DataSources(0) is its own.
        ReportViewer1.Reset()
        blinit = False
    End Sub

    Private Sub Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Tab 0 selects the summary report and tab 2 the data table; any other tab sets no report
        ' path before RefreshReport.
        If Download.tabDownload.SelectedIndex = 0 Then
            SummarySet()
            Me.ReportViewer1.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
        ElseIf Download.tabDownload.SelectedIndex = 2 Then
            TableSet()
            Me.ReportViewer1.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
        End If

        ReportViewer1.RefreshReport()
        blinit = True


        ' 列印輸出頁面開啟 直接列印
        If Download.DirectPrint = True Then
            ' The viewer stays hidden because the form closes as soon as printing ends.
            ReportViewer1.Visible = False
            Export(Me.ReportViewer1.LocalReport)
            Print()
            Me.Close()
        Else
            ReportViewer1.Visible = True
        End If
    End Sub


    '顯示 資料 table 的報表
    Sub TableSet()


        ' The .rdlc files are loaded from the executable's folder.
        Me.ReportViewer1.LocalReport.ReportPath = Application.StartupPath + "\MainReport.rdlc"

        Me.ReportViewer1.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource)
        Me.ReportViewer1.LocalReport.DataSources(0).Name = "DataSet1" 'Name of the report dataset in our .RDLC file


        ' Filtering takes priority: FilterTable is used whenever FilterEnable is set; otherwise
        ' CSVTable is used if a CSV is open, else DataTable1.
        If Download.FilterEnable = False Then ' 沒有篩選

            If GlobalVar.CSVOpen Then
                Me.ReportViewer1.LocalReport.DataSources(0).Value = GlobalVar.MainDataSet.Tables("CSVTable")
            Else
                Me.ReportViewer1.LocalReport.DataSources(0).Value = GlobalVar.MainDataSet.Tables("DataTable1")
            End If


        Else ' 篩選完的顯示
            Me.ReportViewer1.LocalReport.DataSources(0).Value = GlobalVar.MainDataSet.Tables("FilterTable")
        End If


        ' Label and textbox text are joined with no separator, so "Title:" and "Run A" give
        ' "Title:Run A"; each parameter name must exist in MainReport.rdlc.
        Dim Title As New Microsoft.Reporting.WinForms.ReportParameter("Title", Download.labTableTitle.Text + Download.txtTableTitle.Text)
        Dim Origin As New Microsoft.Reporting.WinForms.ReportParameter("Origin", Download.strOrigin)
        Dim Destin As New Microsoft.Reporting.WinForms.ReportParameter("Destin", Download.strDestin)

        Me.ReportViewer1.LocalReport.SetParameters(Title)
        Me.ReportViewer1.LocalReport.SetParameters(Origin)
        Me.ReportViewer1.LocalReport.SetParameters(Destin)


    End Sub

    Sub SummarySet()
        Dim TitleStr As String = Nothing
        ' The path is set before any SetParameters call because parameters are checked against the
        ' loaded definition.
        Me.ReportViewer1.LocalReport.ReportPath = Application.StartupPath + "\Summary.rdlc"

        Dim Title As New Microsoft.Reporting.WinForms.ReportParameter("Title", Download.txtSummaryOfDLdata.Text)

        Me.ReportViewer1.LocalReport.SetParameters(Title)

        ''' 普通
        TitleStr = Download.txtLoggerIDShow.Text
        ' In VB a string compared with Nothing equals "", so an empty LoggerID box is printed as
        ' "--".
        If TitleStr = Nothing Then TitleStr = "--"
        Dim LoggerID As New Microsoft.Reporting.WinForms.ReportParameter("LoggerID", TitleStr)
        ' Unlike LoggerID and CH1Name, these values pass through unchanged, empty strings
        ' included.
        Dim SN As New Microsoft.Reporting.WinForms.ReportParameter("SN", Download.txtSNShow.Text)
        Dim STAtOri As New Microsoft.Reporting.WinForms.ReportParameter("STOri", Download.txtSTOri.Text)
        Dim STAtDes As New Microsoft.Reporting.WinForms.ReportParameter("STDes", Download.txtSTDes.Text)
        Dim EDAtOri As New Microsoft.Reporting.WinForms.ReportParameter("EDOri", Download.txtEDOri.Text)
        Dim EDAtDes As New Microsoft.Reporting.WinForms.ReportParameter("EDDes", Download.txtEDDes.Text)
        Dim SampInte As New Microsoft.Reporting.WinForms.ReportParameter("SampleInteval", Download.txtSampleInterval.Text)
        Dim ToNum As New Microsoft.Reporting.WinForms.ReportParameter("TotalNum", Download.txtTotalNum.Text)
        Dim LogDur As New Microsoft.Reporting.WinForms.ReportParameter("LogDur", Download.txtLoggerDuration.Text)
        Dim LogCon As New Microsoft.Reporting.WinForms.ReportParameter("LogConfig", Download.txtLoggerConfig.Text)
        Dim ModeRec As New Microsoft.Reporting.WinForms.ReportParameter("ModeRec", Download.txtModeOfRec.Text)

        Me.ReportViewer1.LocalReport.SetParameters(LoggerID)
        Me.ReportViewer1.LocalReport.SetParameters(SN)
        Me.ReportViewer1.LocalReport.SetParameters(STAtOri)
        Me.ReportViewer1.LocalReport.SetParameters(STAtDes)
        Me.ReportViewer1.LocalReport.SetParameters(EDAtOri)
        Me.ReportViewer1.LocalReport.SetParameters(EDAtDes)
        Me.ReportViewer1.LocalReport.SetParameters(SampInte)
        Me.ReportViewer1.LocalReport.SetParameters(ToNum)
        Me.ReportViewer1.LocalReport.SetParameters(LogDur)
        Me.ReportViewer1.LocalReport.SetParameters(LogCon)
        Me.ReportViewer1.LocalReport.SetParameters(ModeRec)


        ''' 1 channel
        '温度单位
        Dim CH1Name As Microsoft.Reporting.WinForms.ReportParameter
        TitleStr = Download.txtCH1Name.Text
        If TitleStr = Nothing Then TitleStr = "--"
        CH1Name = New Microsoft.Reporting.WinForms.ReportParameter("CH1Name", TitleStr)
        Me.ReportViewer1.LocalReport.SetParameters(CH1Name)

        Dim TempUnit As New Microsoft.Reporting.WinForms.ReportParameter("TempUnit", Download.txtCH1TempUnit.Text)
        Dim StrTmp As String = ""
        If Download.chkbCH1MaxAlarm.Checked Then
            StrTmp = "Enable"
        Else
            StrTmp = "Disable"
        End If

        ' The alarm text and its checkbox state are joined by two spaces, e.g. "30.0" with the box
        ' checked gives "30.0  Enable".
        Dim MaxAlarmPointStatus As New Microsoft.Reporting.WinForms.ReportParameter("MaxAlarmPointStatus", Download.txtCH1MaxALStatus.Text + "  " + StrTmp)


        ' StrTmp is recomputed so the minimum alarm gets its own checkbox state.
        If Download.chkbCH1MinAlarm.Checked Then
            StrTmp = "Enable"
        Else
            StrTmp = "Disable"
        End If
        Dim MinAlarmPointStatus As New Microsoft.Reporting.WinForms.ReportParameter("MinAlarmPointStatus", Download.txtCH1MinALStatus.Text + "  " + StrTmp)

        Dim AveraT As New Microsoft.Reporting.WinForms.ReportParameter("AverageTemp", Download.txtCH1AverageTemp.Text)
        Dim MaxTemp As New Microsoft.Reporting.WinForms.ReportParameter("MaxTemp", Download.txtCH1MaxTemp.Text)
        Dim MinTemp As New Microsoft.Reporting.WinForms.ReportParameter("MinTemp", Download.txtCH1MinTemp.Text)
        ' Parameter names are passed exactly as written and must match those declared in
        ' Summary.rdlc.
        Dim FristMaxAlarmTime As New Microsoft.Reporting.WinForms.ReportParameter("FristMaxAlarmTime", Download.txt1stMaxAlarmT.Text)
        Dim FristMinAlarmTime As New Microsoft.Reporting.WinForms.ReportParameter("FristMinAlarmTime", Download.txt1stMinAlarmT.Text)
        Dim DurationAlarmTrigger As New Microsoft.Reporting.WinForms.ReportParameter("DurationAlarmTrigger", Download.txtDurationAlarm.Text)
        Dim DurationMaxAlarmTrigger As New Microsoft.Reporting.WinForms.ReportParameter("DurationMaxAlarmTrigger", Download.txtDurationMaxAlarm.Text)
        Dim DurationMinAlarmTrigger As New Microsoft.Reporting.WinForms.ReportParameter("DurationMinAlarmTrigger", Download.txtDurationMinAlarm.Text)

        Me.ReportViewer1.LocalReport.SetParameters(TempUnit)
        Me.ReportViewer1.LocalReport.SetParameters(MaxAlarmPointStatus)
        Me.ReportViewer1.LocalReport.SetParameters(MinAlarmPointStatus)
        Me.ReportViewer1.LocalReport.SetParameters(AveraT)
        Me.ReportViewer1.LocalReport.SetParameters(MaxTemp)
        Me.ReportViewer1.LocalReport.SetParameters(MinTemp)
        Me.ReportViewer1.LocalReport.SetParameters(FristMaxAlarmTime)
        Me.ReportViewer1.LocalReport.SetParameters(FristMinAlarmTime)
        Me.ReportViewer1.LocalReport.SetParameters(DurationAlarmTrigger)
        Me.ReportViewer1.LocalReport.SetParameters(DurationMaxAlarmTrigger)
        Me.ReportViewer1.LocalReport.SetParameters(DurationMinAlarmTrigger)
    End Sub

    Private Sub Export(ByVal report As Microsoft.Reporting.WinForms.LocalReport)
        ' Asks the Image renderer for EMF pages 20.7cm by 28cm with the given margins; each page
        ' becomes its own stream.
        Dim deviceInfo As String = "<DeviceInfo><OutputFormat>EMF</OutputFormat><PageWidth>20.7cm</PageWidth><PageHeight>28cm</PageHeight><MarginTop>5.08mm</MarginTop><MarginLeft>20.07mm</MarginLeft><MarginRight>20.07mm</MarginRight><MarginBottom>5.08mm</MarginBottom></DeviceInfo>"
        m_streams = New List(Of Stream)()
        Dim warnings As Microsoft.Reporting.WinForms.Warning()
        ' Render calls CreateStream once per page; the returned warnings are not examined.
        report.Render("Image", deviceInfo, AddressOf CreateStream, warnings)

        For Each stream As Stream In m_streams
            ' Rendering leaves each stream positioned at its end, so rewinding is needed for
            ' Metafile in PrintPage to read the page from its start.
            stream.Position = 0
            Application.DoEvents()
        Next
    End Sub

    Private Sub PrintPage(ByVal sender As Object, ByVal ev As PrintPageEventArgs)
        If CancelFlag = True Then
            CancelFlag = False ' prevent a possible breaking of this printing job.
            Exit Sub
        End If
        ' Loads the current page's EMF from its rewound stream.
        Dim pageImage As New Metafile(m_streams(m_currentPageIndex))
        ' Shifting by the hard margins cancels the printer's unprintable offset so the image lines
        ' up with the physical page; CInt rounds to even, so a margin of 12.5 becomes 12.
        Dim adjustedRect As New Rectangle(ev.PageBounds.Left - CInt(ev.PageSettings.HardMarginX), ev.PageBounds.Top - CInt(ev.PageSettings.HardMarginY), ev.PageBounds.Width, ev.PageBounds.Height)
        ' White fill paints under any transparent regions of the metafile.
        ev.Graphics.FillRectangle(Brushes.White, adjustedRect)

        ev.Graphics.DrawImage(pageImage, adjustedRect)
        pageImage.Dispose()

        ' Prepare for next page. Make sure we haven't hit the end.
        m_currentPageIndex += 1
        ' With 3 pages, the third call sets the index to 3, and 3 < 3 is False, which ends the
        ' job.
        ev.HasMorePages = (m_currentPageIndex < m_streams.Count)
    End Sub

    Private Sub Print()
        ' Guards against Print running before Export or after a render that produced no pages.
        If m_streams Is Nothing OrElse m_streams.Count = 0 Then
            Throw New Exception("Error: no stream to print.")
        End If
        Dim printDoc As New PrintDocument()
        ' IsValid is False when no default printer is available.
        If Not printDoc.PrinterSettings.IsValid Then
            Throw New Exception("Error: cannot find the default printer.")
        End If
        Try
            ' A new PrintDocument per call means the handler is attached exactly once.
            AddHandler printDoc.PrintPage, AddressOf PrintPage
            m_currentPageIndex = 0
            CancelFlag = False ' a flag left by an earlier failed job must not skip this job's first page
            printDoc.Print()
        Catch ex As Exception
            CancelFlag = True ' Raise program flag (cancel breaker) to break the print job.
            MsgBox(ex.Message)
        End Try
        ' The streams are disposed whether printing succeeded or not, so Export must run again
        ' before another Print.
        printDoc.Dispose()
        For Each stream As Stream In m_streams
            stream.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Matches the report's CreateStreamCallback; name, extension, encoding, MIME type and willSeek
    ''' are ignored, and each call appends a fresh MemoryStream so list order equals page order.
    ''' </summary>
    Private Function CreateStream(ByVal name As String, ByVal fileNameExtension As String, ByVal encoding As Encoding, ByVal mimeType As String, ByVal willSeek As Boolean) As Stream
        Dim stream As Stream = New MemoryStream()
        m_streams.Add(stream)
        Return stream
    End Function
End Class
