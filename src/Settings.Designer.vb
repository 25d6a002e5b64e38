<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Settings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Settings))
        Me.btnRestore = New System.Windows.Forms.Button
        Me.tabSetting = New System.Windows.Forms.TabControl
        Me.tabP1Identfy = New System.Windows.Forms.TabPage
        Me.txtCh01Name = New System.Windows.Forms.TextBox
        Me.txtCh02Name = New System.Windows.Forms.TextBox
        Me.txtCh03Name = New System.Windows.Forms.TextBox
        Me.txtLoggerID = New System.Windows.Forms.TextBox
        Me.labCh02Name = New System.Windows.Forms.Label
        Me.labCh03Name = New System.Windows.Forms.Label
        Me.labCh01Name = New System.Windows.Forms.Label
        Me.labChName = New System.Windows.Forms.Label
        Me.txtSNShow = New System.Windows.Forms.Label
        Me.labSerialID = New System.Windows.Forms.Label
        Me.labLogID = New System.Windows.Forms.Label
        Me.tabP2Samples = New System.Windows.Forms.TabPage
        Me.txtLogTime = New System.Windows.Forms.Label
        Me.pbarBattery = New System.Windows.Forms.ProgressBar
        Me.txtEdTimeZone = New System.Windows.Forms.Label
        Me.txtStTimeZone = New System.Windows.Forms.Label
        Me.labEtTimeZone = New System.Windows.Forms.Label
        Me.labStTimeZone = New System.Windows.Forms.Label
        Me.txtSampleLog = New System.Windows.Forms.TextBox
        Me.labSampleLog = New System.Windows.Forms.Label
        Me.labBatteryStatus = New System.Windows.Forms.Label
        Me.labNoSample = New System.Windows.Forms.Label
        Me.cbModeRec = New System.Windows.Forms.ComboBox
        Me.cbSampleInterval = New System.Windows.Forms.ComboBox
        Me.txtEdDateTime = New System.Windows.Forms.Label
        Me.txtStDateTime = New System.Windows.Forms.Label
        Me.labEdDateTime = New System.Windows.Forms.Label
        Me.labStDateTime = New System.Windows.Forms.Label
        Me.cbLogCon = New System.Windows.Forms.ComboBox
        Me.labCurDateTime = New System.Windows.Forms.Label
        Me.cbTempUnit = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.labLogTime = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.dtpDelayTime = New System.Windows.Forms.DateTimePicker
        Me.tabP3Alarm = New System.Windows.Forms.TabPage
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtCh3Max = New System.Windows.Forms.TextBox
        Me.txtCh3Min = New System.Windows.Forms.TextBox
        Me.chkbCh3Max = New System.Windows.Forms.CheckBox
        Me.chkbCh3Min = New System.Windows.Forms.CheckBox
        Me.labCh3AlarmSet = New System.Windows.Forms.Label
        Me.txtCh2Max = New System.Windows.Forms.TextBox
        Me.txtCh2Min = New System.Windows.Forms.TextBox
        Me.chkbCh2Max = New System.Windows.Forms.CheckBox
        Me.chkbCh2Min = New System.Windows.Forms.CheckBox
        Me.labCh2AlarmSet = New System.Windows.Forms.Label
        Me.txtCh1Max = New System.Windows.Forms.TextBox
        Me.txtCh1Min = New System.Windows.Forms.TextBox
        Me.chkbCh1Max = New System.Windows.Forms.CheckBox
        Me.chkbCh1Min = New System.Windows.Forms.CheckBox
        Me.labCh1AlarmSet = New System.Windows.Forms.Label
        Me.btnCheck = New System.Windows.Forms.Button
        Me.Label18 = New System.Windows.Forms.Label
        Me.labDewPoint = New System.Windows.Forms.Label
        Me.labHumidity = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.SettingTimer = New System.Windows.Forms.Timer(Me.components)
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.tabSetting.SuspendLayout()
        Me.tabP1Identfy.SuspendLayout()
        Me.tabP2Samples.SuspendLayout()
        Me.tabP3Alarm.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnRestore
        '
        resources.ApplyResources(Me.btnRestore, "btnRestore")
        Me.btnRestore.Name = "btnRestore"
        Me.btnRestore.UseVisualStyleBackColor = True
        '
        'tabSetting
        '
        Me.tabSetting.Controls.Add(Me.tabP1Identfy)
        Me.tabSetting.Controls.Add(Me.tabP2Samples)
        Me.tabSetting.Controls.Add(Me.tabP3Alarm)
        resources.ApplyResources(Me.tabSetting, "tabSetting")
        Me.tabSetting.Name = "tabSetting"
        Me.tabSetting.SelectedIndex = 0
        '
        'tabP1Identfy
        '
        Me.tabP1Identfy.Controls.Add(Me.txtCh01Name)
        Me.tabP1Identfy.Controls.Add(Me.txtCh02Name)
        Me.tabP1Identfy.Controls.Add(Me.txtCh03Name)
        Me.tabP1Identfy.Controls.Add(Me.txtLoggerID)
        Me.tabP1Identfy.Controls.Add(Me.labCh02Name)
        Me.tabP1Identfy.Controls.Add(Me.labCh03Name)
        Me.tabP1Identfy.Controls.Add(Me.labCh01Name)
        Me.tabP1Identfy.Controls.Add(Me.labChName)
        Me.tabP1Identfy.Controls.Add(Me.txtSNShow)
        Me.tabP1Identfy.Controls.Add(Me.labSerialID)
        Me.tabP1Identfy.Controls.Add(Me.labLogID)
        resources.ApplyResources(Me.tabP1Identfy, "tabP1Identfy")
        Me.tabP1Identfy.Name = "tabP1Identfy"
        Me.tabP1Identfy.UseVisualStyleBackColor = True
        '
        'txtCh01Name
        '
        resources.ApplyResources(Me.txtCh01Name, "txtCh01Name")
        Me.txtCh01Name.Name = "txtCh01Name"
        '
        'txtCh02Name
        '
        resources.ApplyResources(Me.txtCh02Name, "txtCh02Name")
        Me.txtCh02Name.Name = "txtCh02Name"
        '
        'txtCh03Name
        '
        resources.ApplyResources(Me.txtCh03Name, "txtCh03Name")
        Me.txtCh03Name.Name = "txtCh03Name"
        '
        'txtLoggerID
        '
        resources.ApplyResources(Me.txtLoggerID, "txtLoggerID")
        Me.txtLoggerID.Name = "txtLoggerID"
        '
        'labCh02Name
        '
        resources.ApplyResources(Me.labCh02Name, "labCh02Name")
        Me.labCh02Name.Name = "labCh02Name"
        '
        'labCh03Name
        '
        resources.ApplyResources(Me.labCh03Name, "labCh03Name")
        Me.labCh03Name.Name = "labCh03Name"
        '
        'labCh01Name
        '
        resources.ApplyResources(Me.labCh01Name, "labCh01Name")
        Me.labCh01Name.Name = "labCh01Name"
        '
        'labChName
        '
        resources.ApplyResources(Me.labChName, "labChName")
        Me.labChName.Name = "labChName"
        '
        'txtSNShow
        '
        resources.ApplyResources(Me.txtSNShow, "txtSNShow")
        Me.txtSNShow.Name = "txtSNShow"
        '
        'labSerialID
        '
        resources.ApplyResources(Me.labSerialID, "labSerialID")
        Me.labSerialID.Name = "labSerialID"
        '
        'labLogID
        '
        resources.ApplyResources(Me.labLogID, "labLogID")
        Me.labLogID.Name = "labLogID"
        '
        'tabP2Samples
        '
        Me.tabP2Samples.Controls.Add(Me.txtLogTime)
        Me.tabP2Samples.Controls.Add(Me.pbarBattery)
        Me.tabP2Samples.Controls.Add(Me.txtEdTimeZone)
        Me.tabP2Samples.Controls.Add(Me.txtStTimeZone)
        Me.tabP2Samples.Controls.Add(Me.labEtTimeZone)
        Me.tabP2Samples.Controls.Add(Me.labStTimeZone)
        Me.tabP2Samples.Controls.Add(Me.txtSampleLog)
        Me.tabP2Samples.Controls.Add(Me.labSampleLog)
        Me.tabP2Samples.Controls.Add(Me.labBatteryStatus)
        Me.tabP2Samples.Controls.Add(Me.labNoSample)
        Me.tabP2Samples.Controls.Add(Me.cbModeRec)
        Me.tabP2Samples.Controls.Add(Me.cbSampleInterval)
        Me.tabP2Samples.Controls.Add(Me.txtEdDateTime)
        Me.tabP2Samples.Controls.Add(Me.txtStDateTime)
        Me.tabP2Samples.Controls.Add(Me.labEdDateTime)
        Me.tabP2Samples.Controls.Add(Me.labStDateTime)
        Me.tabP2Samples.Controls.Add(Me.cbLogCon)
        Me.tabP2Samples.Controls.Add(Me.labCurDateTime)
        Me.tabP2Samples.Controls.Add(Me.cbTempUnit)
        Me.tabP2Samples.Controls.Add(Me.Label8)
        Me.tabP2Samples.Controls.Add(Me.labLogTime)
        Me.tabP2Samples.Controls.Add(Me.Label6)
        Me.tabP2Samples.Controls.Add(Me.Label5)
        Me.tabP2Samples.Controls.Add(Me.Label4)
        Me.tabP2Samples.Controls.Add(Me.Label3)
        Me.tabP2Samples.Controls.Add(Me.Label2)
        Me.tabP2Samples.Controls.Add(Me.Label1)
        Me.tabP2Samples.Controls.Add(Me.dtpDelayTime)
        resources.ApplyResources(Me.tabP2Samples, "tabP2Samples")
        Me.tabP2Samples.Name = "tabP2Samples"
        Me.tabP2Samples.UseVisualStyleBackColor = True
        '
        'txtLogTime
        '
        resources.ApplyResources(Me.txtLogTime, "txtLogTime")
        Me.txtLogTime.Name = "txtLogTime"
        '
        'pbarBattery
        '
        resources.ApplyResources(Me.pbarBattery, "pbarBattery")
        Me.pbarBattery.ForeColor = System.Drawing.Color.Lime
        Me.pbarBattery.Name = "pbarBattery"
        '
        'txtEdTimeZone
        '
        resources.ApplyResources(Me.txtEdTimeZone, "txtEdTimeZone")
        Me.txtEdTimeZone.Name = "txtEdTimeZone"
        '
        'txtStTimeZone
        '
        resources.ApplyResources(Me.txtStTimeZone, "txtStTimeZone")
        Me.txtStTimeZone.Name = "txtStTimeZone"
        '
        'labEtTimeZone
        '
        resources.ApplyResources(Me.labEtTimeZone, "labEtTimeZone")
        Me.labEtTimeZone.Name = "labEtTimeZone"
        '
        'labStTimeZone
        '
        resources.ApplyResources(Me.labStTimeZone, "labStTimeZone")
        Me.labStTimeZone.Name = "labStTimeZone"
        '
        'txtSampleLog
        '
        resources.ApplyResources(Me.txtSampleLog, "txtSampleLog")
        Me.txtSampleLog.Name = "txtSampleLog"
        '
        'labSampleLog
        '
        resources.ApplyResources(Me.labSampleLog, "labSampleLog")
        Me.labSampleLog.Name = "labSampleLog"
        '
        'labBatteryStatus
        '
        resources.ApplyResources(Me.labBatteryStatus, "labBatteryStatus")
        Me.labBatteryStatus.Name = "labBatteryStatus"
        '
        'labNoSample
        '
        resources.ApplyResources(Me.labNoSample, "labNoSample")
        Me.labNoSample.Name = "labNoSample"
        '
        'cbModeRec
        '
        Me.cbModeRec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbModeRec.FormattingEnabled = True
        Me.cbModeRec.Items.AddRange(New Object() {resources.GetString("cbModeRec.Items"), resources.GetString("cbModeRec.Items1"), resources.GetString("cbModeRec.Items2")})
        resources.ApplyResources(Me.cbModeRec, "cbModeRec")
        Me.cbModeRec.Name = "cbModeRec"
        '
        'cbSampleInterval
        '
        Me.cbSampleInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSampleInterval.FormattingEnabled = True
        Me.cbSampleInterval.Items.AddRange(New Object() {resources.GetString("cbSampleInterval.Items"), resources.GetString("cbSampleInterval.Items1"), resources.GetString("cbSampleInterval.Items2"), resources.GetString("cbSampleInterval.Items3"), resources.GetString("cbSampleInterval.Items4"), resources.GetString("cbSampleInterval.Items5"), resources.GetString("cbSampleInterval.Items6"), resources.GetString("cbSampleInterval.Items7"), resources.GetString("cbSampleInterval.Items8"), resources.GetString("cbSampleInterval.Items9"), resources.GetString("cbSampleInterval.Items10"), resources.GetString("cbSampleInterval.Items11"), resources.GetString("cbSampleInterval.Items12"), resources.GetString("cbSampleInterval.Items13"), resources.GetString("cbSampleInterval.Items14")})
        resources.ApplyResources(Me.cbSampleInterval, "cbSampleInterval")
        Me.cbSampleInterval.Name = "cbSampleInterval"
        '
        'txtEdDateTime
        '
        resources.ApplyResources(Me.txtEdDateTime, "txtEdDateTime")
        Me.txtEdDateTime.Name = "txtEdDateTime"
        '
        'txtStDateTime
        '
        resources.ApplyResources(Me.txtStDateTime, "txtStDateTime")
        Me.txtStDateTime.Name = "txtStDateTime"
        '
        'labEdDateTime
        '
        resources.ApplyResources(Me.labEdDateTime, "labEdDateTime")
        Me.labEdDateTime.Name = "labEdDateTime"
        '
        'labStDateTime
        '
        resources.ApplyResources(Me.labStDateTime, "labStDateTime")
        Me.labStDateTime.Name = "labStDateTime"
        '
        'cbLogCon
        '
        Me.cbLogCon.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLogCon.FormattingEnabled = True
        Me.cbLogCon.Items.AddRange(New Object() {resources.GetString("cbLogCon.Items"), resources.GetString("cbLogCon.Items1"), resources.GetString("cbLogCon.Items2")})
        resources.ApplyResources(Me.cbLogCon, "cbLogCon")
        Me.cbLogCon.Name = "cbLogCon"
        '
        'labCurDateTime
        '
        resources.ApplyResources(Me.labCurDateTime, "labCurDateTime")
        Me.labCurDateTime.Name = "labCurDateTime"
        '
        'cbTempUnit
        '
        Me.cbTempUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTempUnit.FormattingEnabled = True
        Me.cbTempUnit.Items.AddRange(New Object() {resources.GetString("cbTempUnit.Items"), resources.GetString("cbTempUnit.Items1"), resources.GetString("cbTempUnit.Items2")})
        resources.ApplyResources(Me.cbTempUnit, "cbTempUnit")
        Me.cbTempUnit.Name = "cbTempUnit"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'labLogTime
        '
        resources.ApplyResources(Me.labLogTime, "labLogTime")
        Me.labLogTime.Name = "labLogTime"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'dtpDelayTime
        '
        resources.ApplyResources(Me.dtpDelayTime, "dtpDelayTime")
        Me.dtpDelayTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDelayTime.Name = "dtpDelayTime"
        Me.dtpDelayTime.ShowUpDown = True
        '
        'tabP3Alarm
        '
        Me.tabP3Alarm.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tabP3Alarm.Controls.Add(Me.Label10)
        Me.tabP3Alarm.Controls.Add(Me.Label9)
        Me.tabP3Alarm.Controls.Add(Me.txtCh3Max)
        Me.tabP3Alarm.Controls.Add(Me.txtCh3Min)
        Me.tabP3Alarm.Controls.Add(Me.chkbCh3Max)
        Me.tabP3Alarm.Controls.Add(Me.chkbCh3Min)
        Me.tabP3Alarm.Controls.Add(Me.labCh3AlarmSet)
        Me.tabP3Alarm.Controls.Add(Me.txtCh2Max)
        Me.tabP3Alarm.Controls.Add(Me.txtCh2Min)
        Me.tabP3Alarm.Controls.Add(Me.chkbCh2Max)
        Me.tabP3Alarm.Controls.Add(Me.chkbCh2Min)
        Me.tabP3Alarm.Controls.Add(Me.labCh2AlarmSet)
        Me.tabP3Alarm.Controls.Add(Me.txtCh1Max)
        Me.tabP3Alarm.Controls.Add(Me.txtCh1Min)
        Me.tabP3Alarm.Controls.Add(Me.chkbCh1Max)
        Me.tabP3Alarm.Controls.Add(Me.chkbCh1Min)
        Me.tabP3Alarm.Controls.Add(Me.labCh1AlarmSet)
        Me.tabP3Alarm.Controls.Add(Me.btnCheck)
        Me.tabP3Alarm.Controls.Add(Me.Label18)
        Me.tabP3Alarm.Controls.Add(Me.labDewPoint)
        Me.tabP3Alarm.Controls.Add(Me.labHumidity)
        Me.tabP3Alarm.Controls.Add(Me.Label7)
        Me.tabP3Alarm.Controls.Add(Me.PictureBox3)
        Me.tabP3Alarm.Controls.Add(Me.PictureBox2)
        Me.tabP3Alarm.Controls.Add(Me.PictureBox1)
        resources.ApplyResources(Me.tabP3Alarm, "tabP3Alarm")
        Me.tabP3Alarm.Name = "tabP3Alarm"
        Me.tabP3Alarm.UseVisualStyleBackColor = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'txtCh3Max
        '
        resources.ApplyResources(Me.txtCh3Max, "txtCh3Max")
        Me.txtCh3Max.Name = "txtCh3Max"
        '
        'txtCh3Min
        '
        resources.ApplyResources(Me.txtCh3Min, "txtCh3Min")
        Me.txtCh3Min.Name = "txtCh3Min"
        '
        'chkbCh3Max
        '
        resources.ApplyResources(Me.chkbCh3Max, "chkbCh3Max")
        Me.chkbCh3Max.Name = "chkbCh3Max"
        Me.chkbCh3Max.UseVisualStyleBackColor = True
        '
        'chkbCh3Min
        '
        resources.ApplyResources(Me.chkbCh3Min, "chkbCh3Min")
        Me.chkbCh3Min.Name = "chkbCh3Min"
        Me.chkbCh3Min.UseVisualStyleBackColor = True
        '
        'labCh3AlarmSet
        '
        resources.ApplyResources(Me.labCh3AlarmSet, "labCh3AlarmSet")
        Me.labCh3AlarmSet.Name = "labCh3AlarmSet"
        '
        'txtCh2Max
        '
        resources.ApplyResources(Me.txtCh2Max, "txtCh2Max")
        Me.txtCh2Max.Name = "txtCh2Max"
        '
        'txtCh2Min
        '
        resources.ApplyResources(Me.txtCh2Min, "txtCh2Min")
        Me.txtCh2Min.Name = "txtCh2Min"
        '
        'chkbCh2Max
        '
        resources.ApplyResources(Me.chkbCh2Max, "chkbCh2Max")
        Me.chkbCh2Max.Name = "chkbCh2Max"
        Me.chkbCh2Max.UseVisualStyleBackColor = True
        '
        'chkbCh2Min
        '
        resources.ApplyResources(Me.chkbCh2Min, "chkbCh2Min")
        Me.chkbCh2Min.Name = "chkbCh2Min"
        Me.chkbCh2Min.UseVisualStyleBackColor = True
        '
        'labCh2AlarmSet
        '
        resources.ApplyResources(Me.labCh2AlarmSet, "labCh2AlarmSet")
        Me.labCh2AlarmSet.Name = "labCh2AlarmSet"
        '
        'txtCh1Max
        '
        resources.ApplyResources(Me.txtCh1Max, "txtCh1Max")
        Me.txtCh1Max.Name = "txtCh1Max"
        '
        'txtCh1Min
        '
        resources.ApplyResources(Me.txtCh1Min, "txtCh1Min")
        Me.txtCh1Min.Name = "txtCh1Min"
        '
        'chkbCh1Max
        '
        resources.ApplyResources(Me.chkbCh1Max, "chkbCh1Max")
        Me.chkbCh1Max.Name = "chkbCh1Max"
        Me.chkbCh1Max.UseVisualStyleBackColor = True
        '
        'chkbCh1Min
        '
        resources.ApplyResources(Me.chkbCh1Min, "chkbCh1Min")
        Me.chkbCh1Min.Name = "chkbCh1Min"
        Me.chkbCh1Min.UseVisualStyleBackColor = True
        '
        'labCh1AlarmSet
        '
        resources.ApplyResources(Me.labCh1AlarmSet, "labCh1AlarmSet")
        Me.labCh1AlarmSet.Name = "labCh1AlarmSet"
        '
        'btnCheck
        '
        resources.ApplyResources(Me.btnCheck, "btnCheck")
        Me.btnCheck.Name = "btnCheck"
        Me.btnCheck.UseVisualStyleBackColor = True
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'labDewPoint
        '
        resources.ApplyResources(Me.labDewPoint, "labDewPoint")
        Me.labDewPoint.Name = "labDewPoint"
        '
        'labHumidity
        '
        resources.ApplyResources(Me.labHumidity, "labHumidity")
        Me.labHumidity.Name = "labHumidity"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'PictureBox3
        '
        Me.PictureBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'SettingTimer
        '
        '
        'btnSave
        '
        Me.btnSave.Image = My.Resources.Resources.save
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Image = My.Resources.Resources.close
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Settings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tabSetting)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnRestore)
        Me.Controls.Add(Me.btnSave)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Settings"
        Me.tabSetting.ResumeLayout(False)
        Me.tabP1Identfy.ResumeLayout(False)
        Me.tabP1Identfy.PerformLayout()
        Me.tabP2Samples.ResumeLayout(False)
        Me.tabP2Samples.PerformLayout()
        Me.tabP3Alarm.ResumeLayout(False)
        Me.tabP3Alarm.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnRestore As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents tabSetting As System.Windows.Forms.TabControl
    Friend WithEvents tabP1Identfy As System.Windows.Forms.TabPage
    Friend WithEvents tabP2Samples As System.Windows.Forms.TabPage
    Friend WithEvents tabP3Alarm As System.Windows.Forms.TabPage
    Friend WithEvents txtCh01Name As System.Windows.Forms.TextBox
    Friend WithEvents txtCh02Name As System.Windows.Forms.TextBox
    Friend WithEvents txtCh03Name As System.Windows.Forms.TextBox
    Friend WithEvents txtLoggerID As System.Windows.Forms.TextBox
    Friend WithEvents labCh02Name As System.Windows.Forms.Label
    Friend WithEvents labCh03Name As System.Windows.Forms.Label
    Friend WithEvents labCh01Name As System.Windows.Forms.Label
    Friend WithEvents labChName As System.Windows.Forms.Label
    Friend WithEvents txtSNShow As System.Windows.Forms.Label
    Friend WithEvents labSerialID As System.Windows.Forms.Label
    Friend WithEvents labLogID As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents labLogTime As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtEdDateTime As System.Windows.Forms.Label
    Friend WithEvents txtStDateTime As System.Windows.Forms.Label
    Friend WithEvents labEdDateTime As System.Windows.Forms.Label
    Friend WithEvents labStDateTime As System.Windows.Forms.Label
    Friend WithEvents cbLogCon As System.Windows.Forms.ComboBox
    Friend WithEvents labCurDateTime As System.Windows.Forms.Label
    Friend WithEvents cbTempUnit As System.Windows.Forms.ComboBox
    Friend WithEvents labBatteryStatus As System.Windows.Forms.Label
    Friend WithEvents labNoSample As System.Windows.Forms.Label
    Friend WithEvents cbModeRec As System.Windows.Forms.ComboBox
    Friend WithEvents cbSampleInterval As System.Windows.Forms.ComboBox
    Friend WithEvents pbarBattery As System.Windows.Forms.ProgressBar
    Friend WithEvents txtSampleLog As System.Windows.Forms.TextBox
    Friend WithEvents labSampleLog As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents labHumidity As System.Windows.Forms.Label
    Friend WithEvents labDewPoint As System.Windows.Forms.Label
    Friend WithEvents txtCh3Max As System.Windows.Forms.TextBox
    Friend WithEvents txtCh3Min As System.Windows.Forms.TextBox
    Friend WithEvents chkbCh3Max As System.Windows.Forms.CheckBox
    Friend WithEvents chkbCh3Min As System.Windows.Forms.CheckBox
    Friend WithEvents labCh3AlarmSet As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents txtCh2Max As System.Windows.Forms.TextBox
    Friend WithEvents txtCh2Min As System.Windows.Forms.TextBox
    Friend WithEvents chkbCh2Max As System.Windows.Forms.CheckBox
    Friend WithEvents chkbCh2Min As System.Windows.Forms.CheckBox
    Friend WithEvents labCh2AlarmSet As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents txtCh1Max As System.Windows.Forms.TextBox
    Friend WithEvents txtCh1Min As System.Windows.Forms.TextBox
    Friend WithEvents chkbCh1Max As System.Windows.Forms.CheckBox
    Friend WithEvents chkbCh1Min As System.Windows.Forms.CheckBox
    Friend WithEvents labCh1AlarmSet As System.Windows.Forms.Label
    Friend WithEvents btnCheck As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents SettingTimer As System.Windows.Forms.Timer
    Friend WithEvents labEtTimeZone As System.Windows.Forms.Label
    Friend WithEvents labStTimeZone As System.Windows.Forms.Label
    Friend WithEvents txtEdTimeZone As System.Windows.Forms.Label
    Friend WithEvents txtStTimeZone As System.Windows.Forms.Label
    Friend WithEvents dtpDelayTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtLogTime As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label

End Class
