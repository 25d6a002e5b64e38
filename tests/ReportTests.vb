Imports SelmeZo
Imports Microsoft.Reporting.WinForms

''' <summary>Preview on the Summary and Table tabs: the Report form with its parameters and rows.</summary>
Public Class ReportTests
    Inherits DownloadWindowTest

    ''' <summary>The Report form loads the .rdlc files from Application.StartupPath, which under the
    ''' test host is the host's folder: they are put there for each test and taken away after.</summary>
    Private ReadOnly placed As New List(Of String)

    ''' <summary>
    ''' Copies each report definition from the test output folder only when the host folder lacks
    ''' it, and records just the copies made, so Dispose never deletes a file that was already
    ''' there.
    ''' </summary>
    Sub New()
        For Each name In {"MainReport.rdlc", "Summary.rdlc"}
            Dim target = IO.Path.Combine(Application.StartupPath, name)
            If Not IO.File.Exists(target) Then
                IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name), target)
                placed.Add(target)
            End If
        Next
    End Sub

    Overrides Sub Dispose()
        ' Deletes only the files this instance copied, then runs the base class's Dispose.
        placed.ForEach(AddressOf IO.File.Delete)
        MyBase.Dispose()
    End Sub

    ''' <summary>Presses Preview on a tab and returns the report text the Report form shows, then closes it.</summary>
    Private Shared Function Preview(ByVal d As Download, ByVal tab As Integer, ByRef parameters As Dictionary(Of String, String)) As String
        ' The selected tab decides which report the click previews: the tests below use 0 for the
        ' summary and 2 for the table.
        d.tabDownload.SelectedIndex = tab
        Dim text As String = Nothing, seen As Dictionary(Of String, String) = Nothing
        ' A timer polls every 50 ms for the visible Report form, then reads the report and closes
        ' the form. The values are read straight after PerformClick returns, so this relies on the
        ' click returning only after that form has closed.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim r = Application.OpenForms.OfType(Of Global.SelmeZo.Report)().FirstOrDefault()
                                   If r IsNot Nothing AndAlso r.Visible Then
                                       timer.Stop()
                                       ' Parameters and text are taken before Close, while the
                                       ' viewer still holds the report.
                                       seen = New Dictionary(Of String, String)(r.ReportViewer1.LocalReport.Parameters)
                                       text = r.ReportViewer1.LocalReport.ToText()
                                       r.Close()
                                   End If
                               End Sub
        timer.Start()
        d.btnPreview.PerformClick()
        ' Stays Nothing if the Report form never showed, so callers fail on their first use of the
        ' dictionary.
        parameters = seen
        Return text
    End Function

    <Fact>
    Sub SummaryPreviewCarriesTheSummaryTab()
        Dim d = DownloadTests.OpenDlog(DownloadTests.WriteDlog())
        Dim p As Dictionary(Of String, String) = Nothing
        Preview(d, 0, p)
        ' All 24 parameters must be passed, not only the ones checked below.
        Assert.Equal(24, p.Count)
        Assert.Equal(d.txtLoggerConfig.Text, p("LogConfig"))
        Assert.Equal(d.txtLoggerDuration.Text, p("LogDur"))
        Assert.Equal(d.txt1stMinAlarmT.Text, p("FristMinAlarmTime"))
        Assert.Equal(d.txt1stMaxAlarmT.Text, p("FristMaxAlarmTime"))
        Assert.Equal("30  Enable", p("MaxAlarmPointStatus"))
        Assert.Equal(d.txtSTDes.Text, p("STDes"))
    End Sub

    <Fact>
    Sub TablePreviewListsTheRowsShown()
        ' A filter on the data shown before steers the preview no more once a file is opened.
        Dim d = DownloadTests.OpenDlog(DownloadTests.WriteDlog())
        ' Sets a filter on the table tab. The timer clicks Select on the Filter form once it
        ' shows, asking for samples 3 to 5. Clearing the To box first makes "5" a change of text
        ' even if the box already held it.
        d.tabDownload.SelectedIndex = 2
        ClickWhenShown(Of Global.SelmeZo.Filter)(Function(f)
                                                     f.txtSampleF.Text = "3"
                                                     f.txtSampleT.Text = ""
                                                     f.txtSampleT.Text = "5"
                                                     Return f.btnSelect
                                                 End Function)
        d.btnFilter.PerformClick()
        ' Opening a file again must drop that filter, so the line count below covers every
        ' reading.
        DownloadTests.OpenDlog(DownloadTests.WriteDlog())
        Dim p As Dictionary(Of String, String) = Nothing
        Dim text = Preview(d, 2, p)
        Assert.Equal(d.labTableTitle.Text & d.txtTableTitle.Text, p("Title"))
        Assert.Equal("Destination GMT+08:00", p("Destin"))
        ' One line per reading plus four others. Empty entries are dropped, so a trailing line
        ' feed adds nothing.
        Assert.Equal(DownloadTests.Readings.Length + 4, text.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length)
        ' Together with the assert on Destin, this shows the destination zone reaching both the
        ' report parameter and the third column's name.
        Assert.Equal("Destination GMT+08:00", MainDataSet.DataTable1.Columns(2).ColumnName)
    End Sub

    ''' <summary>The PDF printer's completed jobs, as lpstat lists them, a line each.</summary>
    Private Shared Function CompletedJobs() As Integer
        ' Counts the lines lpstat prints for completed jobs on the PDF destination. The output is
        ' read to the end before WaitForExit, so a full pipe cannot stall the process.
        Using lpstat = Process.Start(New ProcessStartInfo("lpstat", "-W completed -o PDF") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim lines = lpstat.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length
            lpstat.WaitForExit()
            Return lines
        End Using
    End Function

    <Fact>
    Sub PrintOnEachTabGivesAJobAndGraphPreviewShowsAPage()
        Using link As New LoggerLink()
            Dim d = DownloadTests.DownloadFrom(link)
            For Each index In {0, 1, 2}
                ' The count taken before the click means jobs already completed are not counted as
                ' this tab's job.
                Dim before = CompletedJobs()
                d.tabDownload.SelectedIndex = index
                d.btnPrint.PerformClick()
                ' PumpUntil keeps the message loop running for up to 60 s while the job reaches
                ' the printer.
                Assert.True(PumpUntil(Function() CompletedJobs() > before, 60), "no completed job on the PDF printer for tab " & index)
                Assert.True(d.Visible)
            Next

            Dim pages = 0
            ' Counts the pages the document renders. The timer closes the preview once a page is
            ' counted or 20 s have passed, so a preview that draws nothing still closes and then
            ' fails the count.
            AddHandler d.PrintDocument1.PrintPage, Sub() pages += 1
            Dim till = DateTime.Now.AddSeconds(20)
            Dim timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       Dim preview = Application.OpenForms.OfType(Of PrintPreviewDialog)().FirstOrDefault()
                                       If preview IsNot Nothing AndAlso preview.Visible AndAlso (pages > 0 OrElse DateTime.Now > till) Then
                                           timer.Stop()
                                           preview.Close()
                                       End If
                                   End Sub
            timer.Start()
            d.tabDownload.SelectedIndex = 1
            d.btnPreview.PerformClick()
            ' Exactly one page is expected for tab 1.
            Assert.Equal(1, pages)
            ' No message box was raised at any point during the printing or the preview.
            Assert.Empty(link.Messages)
        End Using
    End Sub
End Class
