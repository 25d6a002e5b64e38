''' <summary>Logger > Retrieve against the logger stand-in.</summary>
Public Class RetrieveTests

    <Fact>
    Sub RetrieveShowsTheLoggersSettingsStartAndDataAvailable()
        Dim memory = LoggerLink.Sample()
        LoggerLink.Patch(memory, 1, 1, "01")                                 ' delay start
        LoggerLink.Patch(memory, 1, 76, "3C09")                              ' 9 min 60 s, as Settings saves on second 0
        Using link As New LoggerLink(memory)
            link.Connect()
            ' The timer closes Retrieve only after its Load has read the logger. The menu click
            ' then opens the form, and the asserts read what Load filled in.
            Dim r = Forms.Retrieve
            ClickAfterLoad(r, Function(f) f.btnClose)
            Forms.DataloggerMain.MI2Strip2.PerformClick()

            Assert.Empty(link.Messages)
            Assert.Equal("ColdStore_Bay_07", r.txtLoggerIDShow.Text)
            Assert.Equal("SZ260417", r.txtSNShow.Text)
            Assert.Equal("Temperature Data Logger", r.txtProductMod.Text)
            Assert.Equal("Chamber_Probe_01", r.txtCh01Name.Text)
            ' Channel 2 shows dashes here, and its high alarm box is disabled further down.
            Assert.Equal("----", r.txtCh02Name.Text)
            Assert.Equal("C", r.txtTempUnit.Text)
            Assert.Equal("Delay Start", r.txtLogCon.Text)
            ' The patched delay of 9 min 60 s is shown as a full 00:10:00.
            Assert.Equal("00:10:00", r.txtDelay.Text)
            Assert.Equal("End At", r.txtModeRec.Text)
            Assert.Equal("10000", r.txtNumOfSample.Text)
            Assert.Equal("5min", r.txtSampleInterval.Text)
            Assert.Equal("2026-12-01 08:00:00", r.txtLastDT.Text)
            ' The start is the last time plus the delay: 08:00:00 + 00:10:00 gives 08:10:00,
            ' followed by the zone.
            Assert.Equal("2026-12-01 08:10:00  GMT +08:00", r.txtSt.Text)
            Assert.Equal("  GMT +08:00", r.txtTimeZone.Text)
            ' 2 full pages of 62 and 17 readings on the last: 141 of the 10000 asked for are taken.
            Assert.Equal("9859/10000 out of possiable 62000", r.txtNumDataAvailble.Text)
            Assert.True(r.chkbCH1High.Checked)
            Assert.Equal("8", r.chkbCH1High.Text)
            Assert.True(r.chkbCH1Low.Checked)
            Assert.Equal("2", r.chkbCH1Low.Text)
            Assert.False(r.chkbCH2High.Enabled)
        End Using
    End Sub
End Class
