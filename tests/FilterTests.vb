Imports SelmeZo

''' <summary>The Filter dialog on the Table tab: by sample number, destination time and temperature.</summary>
Public Class FilterTests
    Inherits DownloadWindowTest

    <Theory>
    <InlineData("sample", "3", "5", "3,4,5")>
    <InlineData("time", "08:02:00", "08:04:00", "3,4,5")>
    <InlineData("temperature", "25", "30", "2,3,5")>
    Sub FilterShowsJustTheRowsInRange(ByVal kind As String, ByVal low As String, ByVal high As String, ByVal samples As String)
        ' The fixture holds eight readings, one a minute from 08:00, and the filter runs on the
        ' table tab.
        Dim d = DownloadTests.OpenDlog(DownloadTests.WriteDlog())
        d.tabDownload.SelectedIndex = 2
        ' The dialog's answer is queued before btnFilter is clicked, since that click shows it.
        ClickWhenShown(Of Global.SelmeZo.Filter)(
            Function(f)
                Select Case kind
                    Case "sample"
                        f.txtSampleF.Text = low
                        f.txtSampleT.Text = ""
                        f.txtSampleT.Text = high
                    Case "time"
                        f.rbDestinTime.Checked = True
                        f.dtpDestinToTime.Value = Date.Parse("2026-12-15 " & high)
                        f.dtpDestinFromTime.Value = Date.Parse("2026-12-15 " & low)
                    Case "temperature"
                        f.rbTempRange.Checked = True
                        f.txtTempRangeL.Text = low
                        f.txtTempRangeU.Text = high
                End Select
                Return f.btnSelect
            End Function)
        d.btnFilter.PerformClick()
        ' Bounds are inclusive. Samples 3 to 5 keep 3, 4 and 5, and 08:02 to 08:04 is the same
        ' rows. The range 25 to 30 keeps 25, 30 and 28 (samples 2, 3, 5) and drops 31.5.
        Assert.Equal(samples, String.Join(",", d.dgvDownload.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value)))
        ' Filtering must keep the destination column's header with its zone.
        Assert.Equal("Destination GMT+08:00", d.dgvDownload.Columns(2).HeaderText)
    End Sub

    ''' <summary>A point in a sample box is taken out; a lone minus in a temperature box is put back on leaving it.</summary>
    <Fact>
    Sub BoxesKeepNoTextThatIsNoNumber()
        Dim d = DownloadTests.OpenDlog(DownloadTests.WriteDlog())
        d.tabDownload.SelectedIndex = 2
        Dim shown As String() = Nothing
        ' An exception inside the dialog callback is stored and asserted after the click returns.
        Dim failure As Exception = Nothing
        ClickWhenShown(Of Global.SelmeZo.Filter)(
            Function(f)
                Try
                    f.txtSampleT.Text = "."
                    RaiseLeave(f.txtSampleT)
                    f.rbTempRange.Checked = True
                    f.txtTempRangeL.Text = "-"
                    RaiseLeave(f.txtTempRangeL)
                Catch ex As Exception
                    failure = ex
                End Try
                ' The boxes are read before Cancel closes the dialog.
                shown = {f.txtSampleT.Text, f.txtTempRangeL.Text}
                Return f.btnCancle
            End Function)
        d.btnFilter.PerformClick()
        Assert.Null(failure)
        ' After leaving, the sample box holds 8, the last sample number, and the lower temperature
        ' box holds 9.5, the lowest reading.
        Assert.Equal({"8", "9.5"}, shown)
    End Sub
End Class
