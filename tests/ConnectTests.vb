Imports SelmeZo.GlobalVar

''' <summary>
''' Each test runs inside a LoggerLink and checks, through link.Messages, exactly which texts the
''' program reported, along with ComEnable, the serial port and the logger menus.
''' </summary>
Public Class ConnectTests

    ''' <summary>
    ''' Returns True only when all four logger menu items are enabled, so a False result shows
    ''' merely that at least one of them is disabled.
    ''' </summary>
    Shared Function LoggerMenusEnabled() As Boolean
        Dim main = Forms.DataloggerMain
        Return main.MI2Strip1.Enabled AndAlso main.MI2Strip2.Enabled AndAlso main.MI3Strip1.Enabled AndAlso main.MI3Strip2.Enabled
    End Function

    <Fact>
    Sub AutoConnectWithTheRightPasswordEnablesTheLoggerMenus()
        Using link As New LoggerLink()
            link.Connect("Cold_123")
            ' The logger ID and serial number shown must match those held in the sample memory,
            ' and ComNum is the number in the port name COM3.
            Assert.Equal("ColdStore_Bay_07", Forms.Verify.txtLoggerIDShow.Text)
            Assert.Equal("SZ260417", Forms.Verify.txtSNShow.Text)
            Assert.Equal("COM3 is connected", Forms.Connect.labConnect.Text)
            Assert.Equal(3, ComNum)
            Assert.Equal("SZ260417", strDeviceSN)
            Assert.True(Forms.DataloggerMain.UART.IsOpen)
            Assert.True(LoggerMenusEnabled())
            Assert.Empty(link.Messages)
        End Using
    End Sub

    <Fact>
    Sub APasswordWithAZeroTypesWithoutWarningAndConnects()
        Dim memory = LoggerLink.Sample()
        LoggerLink.Patch(memory, 1, 64, "4963655F32303236")                 ' password "Ice_2026"
        Using link As New LoggerLink(memory)
            LoggerLink.AutoConnect(Function(v)
                                       ' Typing one character at a time runs the entry checks on
                                       ' each prefix, among them Ice_20 with its zero, and none of
                                       ' them may raise a message.
                                       For Each key In "Ice_2026"
                                           v.txtPwd.Text &= key
                                       Next
                                       Return v.btnOk
                                   End Function)
            Assert.Empty(link.Messages)
            Assert.True(ComEnable)
        End Using
    End Sub

    <Fact>
    Sub WrongPasswordKeepsTheDialogOpenAndCancelLeavesItUnconnected()
        Using link As New LoggerLink()
            Dim stayedOpen = False
            LoggerLink.AutoConnect(Function(v)
                                       v.txtPwd.Text = "Cold_124"
                                       v.btnOk.PerformClick()
                                       ' Visible is read right after the wrong attempt to show
                                       ' that the dialog stayed up; Cancel then closes it without
                                       ' connecting.
                                       stayedOpen = v.Visible
                                       Return v.btnCancel
                                   End Function)
            ' Exactly one message is expected: the refusal, with none from cancelling.
            Assert.Equal({"Wrong Password"}, link.Messages)
            Assert.True(stayedOpen)
            Assert.False(ComEnable)
            Assert.False(Forms.DataloggerMain.UART.IsOpen)
            Assert.False(LoggerMenusEnabled())
        End Using
    End Sub

    <Fact>
    Sub ManualConnectOnTheChosenPortThenDisconnect()
        Using link As New LoggerLink()
            Dim connected = False
            ' The Verify handler is registered before the menu click, because the manual connect
            ' made inside the Connect handler needs the password Cold_123.
            ClickWhenShown(Of Global.SelmeZo.Verify)(Function(v)
                                                         v.txtPwd.Text = "Cold_123"
                                                         Return v.btnOk
                                                     End Function)
            ClickWhenShown(Of Global.SelmeZo.Connect)(Function(c)
                                                          c.cbComName.SelectedItem = "COM3"
                                                          c.btnManConnect.PerformClick()
                                                          ' The connected state is captured before
                                                          ' btnDisConnnect is clicked, because the asserts
                                                          ' after the dialog closes check that disconnecting
                                                          ' cleared all of it.
                                                          connected = ComEnable AndAlso LoggerMenusEnabled() AndAlso c.labConnect.Text = "COM3 is connected"
                                                          c.btnDisConnnect.PerformClick()
                                                          Return c.btnClose
                                                      End Function)
            Forms.DataloggerMain.ConnectToolStripMenuItem.PerformClick()
            Assert.True(connected)
            Assert.False(ComEnable)
            Assert.False(Forms.DataloggerMain.UART.IsOpen)
            Assert.False(LoggerMenusEnabled())
            Assert.Empty(link.Messages)
        End Using
    End Sub

    <Fact>
    Sub NoSerialPortRegisteredIsReported()
        Using link As New LoggerLink()
            ' Deleting this key removes the list where Windows records its serial ports, so the
            ' Connect form finds no port to offer.
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("Hardware\DeviceMap\SerialComm")
            ClickWhenShown(Of Global.SelmeZo.Connect)(Function(c) c.btnClose)
            Forms.DataloggerMain.ConnectToolStripMenuItem.PerformClick()
            Assert.Equal({"Cannot find any COM port"}, link.Messages)
            Assert.False(ComEnable)
        End Using
    End Sub

    <Theory>
    <InlineData(True, "Cannot find any datalogger")>
    <InlineData(False, "COM port connection error")>
    Sub APortThatWontOpenIsReported(ByVal auto As Boolean, ByVal message As String)
        Using link As New LoggerLink()
            ' With the COM3 file gone from the link folder, the port is still listed but can't be
            ' opened. The auto button then reports that no logger was found, and the manual one
            ' reports a connection error.
            File.Delete(Path.Combine(link.Folder, "COM3"))
            ClickWhenShown(Of Global.SelmeZo.Connect)(Function(c)
                                                          If auto Then c.btnAotuConnnect.PerformClick() Else c.btnManConnect.PerformClick()
                                                          Return c.btnClose
                                                      End Function)
            Forms.DataloggerMain.ConnectToolStripMenuItem.PerformClick()
            Assert.Equal({message}, link.Messages)
            Assert.False(ComEnable)
            Assert.False(LoggerMenusEnabled())
        End Using
    End Sub
End Class
