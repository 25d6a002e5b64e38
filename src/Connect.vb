Imports Microsoft.Win32

Public Class Connect

    ''' <summary>
    ''' Keeps the main window menus in step with the link state however the form is closed.
    ''' </summary>
    Private Sub Connect_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        If GlobalVar.ComEnable = True Then  'Main window enable when a COMport is connected
            DataloggerMain.StripMenuEnable()
        Else
            DataloggerMain.StripMenuDisable()   'main window disable
        End If

    End Sub

    ''' <summary>
    ''' When reopened while connected, the port list is not reloaded and only the connected state is
    ''' shown.
    ''' </summary>
    Private Sub Connect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If GlobalVar.ComEnable = True Then
            BtnDisableControl()
            labConnect.Text = "COM" & GlobalVar.ComNum & " is connected"
            ConnectPic()
            btnClose.Enabled = True
        Else
            BtnEnableControl()
            ComportRelash()
            labConnect.Text = "Datalogger is not connected"
            DisConnectPic()
        End If


    End Sub

    ''' <summary>
    ''' Rebuilds GlobalVar.ComName and the combo box from the serial ports listed in the registry.
    ''' If none are found, all connect controls are disabled.
    ''' </summary>
    Public Sub ComportRelash()
        cbComName.Items.Clear() 'clear all the items

        Dim objRegistryKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Hardware\DeviceMap\SerialComm")
        ' The key is missing while no serial port is registered; that reads as no port at all.
        Dim nValueCount As Integer = 0
        Dim nValueIndex As Integer
        Dim arrValueNames As String() = {}
        If objRegistryKey IsNot Nothing Then
            nValueCount = objRegistryKey.ValueCount
            arrValueNames = objRegistryKey.GetValueNames()
        End If

        Dim arrResult As String()
        ReDim arrResult(nValueCount - 1)

        nValueIndex = 0

        Dim strValueName As String = Nothing
        For Each strValueName In arrValueNames

            ' Only ports whose registry value name contains "\Device\Silabser" are kept. The value
            ' data is the port name, such as "COM3".
            If TypeOf (objRegistryKey.GetValue(strValueName)) Is String AndAlso strValueName.Contains(GlobalVar.CP210xDeviceName) Then
                arrResult(nValueIndex) = objRegistryKey.GetValue(strValueName)
                nValueIndex = nValueIndex + 1
            End If
        Next
        If objRegistryKey IsNot Nothing Then objRegistryKey.Close()

        If nValueIndex < nValueCount Then
            ' Shrinks the array to the ports found. With none found this gives a zero-length
            ' array, which the Length = 0 check below relies on.
            ReDim Preserve arrResult(nValueIndex - 1)
        End If

        GlobalVar.ComName = arrResult

        If GlobalVar.ComName.Length = 0 Then        ' is not any COM port
            MsgBox("Cannot find any COM port")          ' message box appear
            cbComName.Enabled = False                   ' ComboBox disable
            btnAotuConnnect.Enabled = False             'button disable
            btnManConnect.Enabled = False               'button disable
            btnDisConnnect.Enabled = False              'button disable 
            labConnect.Text = "Datalogger is not connected"     ' dialog show 
        Else
            Dim comnum As String
            For Each comnum In GlobalVar.ComName          'extract all the COM string
                cbComName.Items.Add(comnum)             ' add items to the ComboBox cbComName
            Next

            ' Sorting is by text, so "COM10" comes before "COM3". SelectedIndex 0 and the scan
            ' order follow this order.
            cbComName.Sorted = True                         'sort the items

            cbComName.SelectedIndex = 0       'select the first item
        End If


    End Sub

    Private Sub btnAotuConnnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAotuConnnect.Click

        BtnDisableControl()
        Dim nIndexCom As Integer = 0    'value for cycle
        Dim nComNum As Integer = 0      'value for number from COM string
        Dim fPbarValue As Single        'value for progress bar one step

        ' One progress step per port, so the scan fills the bar up to 70. For example, 7 ports
        ' give 10 per step.
        fPbarValue = 70 / GlobalVar.ComName.Length

        If Not DataloggerMain.UartReflash() Then    ' if no any comport .... start scan
            ComportRelash()         ' comport relash
            Return
        End If

        cbComName.SelectedIndex = 0        'select the first item

        '       cycle for scan every comport
        Dim strComPortName As String = ""

        For nIndexCom = 0 To cbComName.Items.Count - 1      'count of comport 
            strComPortName = cbComName.Items(nIndexCom).ToString ' get the next comport

            ' Assumes names of the form "COMn". Mid is 1-based, so position 4 is the first digit:
            ' "COM12" gives 12 and "COM7" gives 7.
            If strComPortName.Length > 4 Then       'two-digit COM number
                nComNum = CInt(Mid(strComPortName, 4, 2))
            Else
                nComNum = CInt(Mid(strComPortName, 4, 1))
            End If

            labConnect.Text = "Checking....COM" & nComNum
            pbarConnect.Value = fPbarValue * (nIndexCom + 1)        ' value progress bar 

            If DataloggerMain.UartOpen(strComPortName) Then
                If GlobalVar.WakeUpCmd() = True Then
                    'get comport number
                    GlobalVar.ComNum = nComNum
                    ' Progress marks: 70 when the scan ends, 80 after the settings are read, 100
                    ' when connected.
                    pbarConnect.Value = 70
                    ' Jumping out leaves nIndexCom on the index of the port that answered, which
                    ' is used to select it in the combo box.
                    GoTo NextScan
                Else
                    DataloggerMain.UartClose()
                End If
            Else
                DataloggerMain.UartClose()
            End If

        Next

        ' Reached only when no port answered the wake-up command.
        pbarConnect.Value = 100
        MsgBox("Cannot find any datalogger")
        labConnect.Text = "Datalogger is not connected"
        BtnEnableControl()      'button and comboBox enable

        ComportRelash()         ' start scan comport
        Return

NextScan:

        ' UartDisalbeFlag is set only by btnDisConnnect_Click while ComEnable is still False. That
        ' handler has already closed the port and reset the controls, so this just clears the flag
        ' and leaves its state alone.
        If GlobalVar.UartDisalbeFlag = True Then ' if we force system diable the uart,We wont recover the status
            GlobalVar.UartDisalbeFlag = False
            Return
        End If

        cbComName.SelectedIndex = nIndexCom                ' mark the combo box and device is connected

        ' GetDeviceSetting returns 0 on success; any other value is treated as a failed read.
        If GlobalVar.GetDeviceSetting() = 0 Then

            pbarConnect.Value = 80

        Else
            If GlobalVar.UartDisalbeFlag = True Then ' if system disable the uart when we are reading
                GlobalVar.UartDisalbeFlag = False
                Return
            End If

            DataloggerMain.UartClose()        ' no matter how. close the comport
            BtnEnableControl()      ' button enable
            GlobalVar.ComEnable = False     'flag reset
            GlobalVar.ClearDeviceSetting()
            GlobalVar.ComNum = 0        ' comport is empty
            MsgBox("Connection error")  ' message show, sending init read command error
            DisConnectPic()         '  connect picture show unconnected
            Return
        End If

        ' The dialog's only visible result is ComEnable. In the manual path it is already True
        ' before the dialog, so a failed password must clear it to be seen here.
        Verify.ShowDialog()             ' password dialog

        If GlobalVar.ComEnable = False Then     ' password verify failed. close the comport
            BtnEnableControl()
            DataloggerMain.UartClose()      ' close the comport
            GlobalVar.ClearDeviceSetting()  ' setting is empty
            GlobalVar.ComNum = 0            ' comport number is empty
            DisConnectPic()                 ' unconnect pic show
            Return
        Else
            ' The serial number and password are copied only after the password check passes.
            GlobalVar.strDeviceSN = GlobalVar.GetInSetting.strSerialNo ' get the device SN from setting
            GlobalVar.strDevicePW = GlobalVar.strLoggerPwd              ' get the device password from setting
        End If

        DataloggerMain.StripMenuEnable()    ' mainwindow stripmenu enable
        pbarConnect.Value = 100     ' progress bar show
        ConnectPic()        ' pic connect show
        btnClose.Enabled = True     ' button close enable
        Return

    End Sub 'auto connect comport

    Private Sub btnManConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnManConnect.Click

        If (GlobalVar.ComName.Length = 0) Then          'no any COM port is valuable
            MsgBox("Cound not find any COM port")
            ComportRelash()
            Return
        End If

        Dim strComPortName As String
        Dim strComNumVal As String
        Dim nComNum As Integer

        strComPortName = cbComName.Items(cbComName.SelectedIndex).ToString
        ' With a DropDownList, Text is the selected item. Val gives 0 if no digits follow "COM".
        strComNumVal = cbComName.Text


        If strComNumVal.Length > 4 Then
            strComNumVal = Mid(strComNumVal, 4, 2)
        Else
            strComNumVal = Mid(strComNumVal, 4, 1)
        End If


        'get comport number
        nComNum = CInt(Val(strComNumVal))
        GlobalVar.ComNum = nComNum

        labConnect.Text = "Checking....COM" & GlobalVar.ComNum
        pbarConnect.Value = 25

        If DataloggerMain.UartOpen(strComPortName) Then
            BtnDisableControl()
            GlobalVar.ComEnable = True
            pbarConnect.Value = 50
        Else
            MsgBox("COM port connection error")
            GlobalVar.ComNum = 0
            DisConnectPic()
            ComportRelash()
            Return
        End If

        If GlobalVar.GetDeviceSetting() = 0 Then
            pbarConnect.Value = 75
        Else
            DataloggerMain.UartClose()        ' no matter how. close the comport
            BtnEnableControl()      ' button enable
            GlobalVar.ComEnable = False     'flag reset
            GlobalVar.ClearDeviceSetting()
            GlobalVar.ComNum = 0        ' comport is empty
            MsgBox("Connection error")  ' message show, sending init read command error
            DisConnectPic()         '  connect picture show unconnected
            Return
        End If

        Verify.ShowDialog()             ' password dialog

        If GlobalVar.ComEnable = False Then     ' password verify failed. close the comport
            BtnEnableControl()  ' button enable
            DataloggerMain.UartClose()      ' close the comport
            GlobalVar.ClearDeviceSetting()  ' setting is empty
            GlobalVar.ComNum = 0            ' comport number is empty
            DisConnectPic()                 ' unconnect pic show
            Return
        Else
            GlobalVar.strDeviceSN = GlobalVar.GetInSetting.strSerialNo ' get the device SN from setting
            GlobalVar.strDevicePW = GlobalVar.strLoggerPwd              ' get the device password from setting
        End If
        DataloggerMain.StripMenuEnable()    ' mainwindow stripmenu enable
        pbarConnect.Value = 100     ' progress bar show
        ConnectPic()        ' pic connect show
        btnClose.Enabled = True     ' button close enable

    End Sub 'man connect comport

    Private Sub btnDisConnnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisConnnect.Click

        ' The flag is only raised while not yet connected; the auto scan checks it after wake-up
        ' and after reading settings.
        If Not GlobalVar.ComEnable = True Then ' If not connected . stop read command
            GlobalVar.UartDisalbeFlag = True
        End If

        DataloggerMain.UartClose()
        BtnEnableControl()
        GlobalVar.ComEnable = False
        GlobalVar.ComNum = 0

        GlobalVar.ClearDeviceSetting()
        DisConnectPic() ' unconnect comport
        ' Lists the ports again so a new connection can be made.
        ComportRelash()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        ' When connected, the menus are left as they are.
        If GlobalVar.ComEnable = True Then
        Else
            DataloggerMain.StripMenuDisable()
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Idle state: connect allowed, disconnect not.
    ''' </summary>
    Public Sub BtnEnableControl()
        cbComName.Enabled = True
        btnAotuConnnect.Enabled = True
        btnManConnect.Enabled = True
        btnDisConnnect.Enabled = False
        btnClose.Enabled = True
    End Sub
    ''' <summary>
    ''' Busy or connected state: only disconnect allowed, and the dialog cannot be closed.
    ''' </summary>
    Public Sub BtnDisableControl()
        cbComName.Enabled = False
        btnAotuConnnect.Enabled = False
        btnManConnect.Enabled = False
        btnDisConnnect.Enabled = True
        btnClose.Enabled = False
    End Sub

    Public Sub ConnectPic()     ' pic connect show
        picConneted.Visible = True
        picUnconnect.Visible = False
        labConnect.Text = "COM" & GlobalVar.ComNum & " is connected"
    End Sub
    Public Sub DisConnectPic()  ' pic unconnect show
        picConneted.Visible = False
        picUnconnect.Visible = True
        labConnect.Text = "Datalogger is not connected"
        ' Clears any partial progress from a failed attempt.
        pbarConnect.Value = 0
    End Sub
End Class
