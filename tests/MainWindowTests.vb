''' <summary>
''' Checks the main window at start-up: it opens as an MDI container with the logger menus disabled
''' and Connect enabled. On load it stores the computer's UTC offset as signed hours and unsigned
''' minutes. The time zone test sets TZ and clears TimeZoneInfo's cache so a new window reads the
''' chosen zone, then restores both. The About box is answered before its menu item is clicked.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Sub StartOpensMainWindowWithLoggerMenusDisabled()
        Dim main = Forms.DataloggerMain
        main.Show()
        Application.DoEvents()
        Assert.True(main.IsMdiContainer)
        Assert.False(main.MI2Strip1.Enabled)
        Assert.False(main.MI2Strip2.Enabled)
        Assert.False(main.MI3Strip1.Enabled)
        Assert.False(main.MI3Strip2.Enabled)
        Assert.True(main.ConnectToolStripMenuItem.Enabled)
        Dim offset = TimeZoneInfo.Local.BaseUtcOffset
        Assert.Equal(offset.Hours, Global.SelmeZo.SysTimeZoneH)
        ' Minutes are kept unsigned, so -3:30 is stored as -3 and 30.
        Assert.Equal(Math.Abs(offset.Minutes), Global.SelmeZo.SysTimeZoneM)
    End Sub

    <Theory>
    <InlineData("Asia/Shanghai", 8, 0)>
    <InlineData("America/St_Johns", -3, 30)>
    <InlineData("UTC", 0, 0)>
    Sub LoadReadsTimeZoneAsWindowsWritesIt(ByVal zone As String, ByVal hours As Integer, ByVal minutes As Integer)
        Dim before = Environment.GetEnvironmentVariable("TZ")
        Dim hoursBefore = Global.SelmeZo.SysTimeZoneH, minutesBefore = Global.SelmeZo.SysTimeZoneM
        Environment.SetEnvironmentVariable("TZ", zone)
        TimeZoneInfo.ClearCachedData()
        Try
            ' A new instance is used rather than Forms.DataloggerMain, so its load runs again
            ' under the new zone.
            Using main As New Global.SelmeZo.DataloggerMain
                main.Show()
                Assert.Equal(hours, Global.SelmeZo.SysTimeZoneH)
                Assert.Equal(minutes, Global.SelmeZo.SysTimeZoneM)
            End Using
        Finally
            Environment.SetEnvironmentVariable("TZ", before)
            TimeZoneInfo.ClearCachedData()
            Global.SelmeZo.SysTimeZoneH = hoursBefore
            Global.SelmeZo.SysTimeZoneM = minutesBefore
        End Try
    End Sub

    <Fact>
    Sub AboutShowsVersionAndCloses()
        Dim main = Forms.DataloggerMain
        main.Show()
        Dim version As String = Nothing
        ClickWhenShown(Of Global.SelmeZo.About)(Function(a)
                                                    version = a.labVersion.Text
                                                    Return a.btnOk
                                                End Function)
        main.MenuItem4.PerformClick()
        Assert.Contains("V1.73", version)
    End Sub
End Class
