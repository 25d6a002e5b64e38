<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Retrieve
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Retrieve))
        Me.txtSNShow = New System.Windows.Forms.Label()
        Me.txtLoggerIDShow = New System.Windows.Forms.Label()
        Me.labSerialID = New System.Windows.Forms.Label()
        Me.labLogID = New System.Windows.Forms.Label()
        Me.labProductMod = New System.Windows.Forms.Label()
        Me.labChName = New System.Windows.Forms.Label()
        Me.txtProductMod = New System.Windows.Forms.Label()
        Me.txtCh01Name = New System.Windows.Forms.Label()
        Me.txtCh03Name = New System.Windows.Forms.Label()
        Me.txtCh02Name = New System.Windows.Forms.Label()
        Me.labTempUnit = New System.Windows.Forms.Label()
        Me.labLogCon = New System.Windows.Forms.Label()
        Me.labSampleInterval = New System.Windows.Forms.Label()
        Me.labModeRec = New System.Windows.Forms.Label()
        Me.labSt = New System.Windows.Forms.Label()
        Me.labNumDataAvailble = New System.Windows.Forms.Label()
        Me.labAlarm = New System.Windows.Forms.Label()
        Me.labLAlarm = New System.Windows.Forms.Label()
        Me.labHAlarm = New System.Windows.Forms.Label()
        Me.labLastDT = New System.Windows.Forms.Label()
        Me.labTimezone = New System.Windows.Forms.Label()
        Me.labAlarmCh01 = New System.Windows.Forms.Label()
        Me.labAlarmCh02 = New System.Windows.Forms.Label()
        Me.labAlarmCh03 = New System.Windows.Forms.Label()
        Me.txtTempUnit = New System.Windows.Forms.Label()
        Me.txtLogCon = New System.Windows.Forms.Label()
        Me.txtSampleInterval = New System.Windows.Forms.Label()
        Me.txtModeRec = New System.Windows.Forms.Label()
        Me.txtSt = New System.Windows.Forms.Label()
        Me.txtNumDataAvailble = New System.Windows.Forms.Label()
        Me.txtLastDT = New System.Windows.Forms.Label()
        Me.labCh02Name = New System.Windows.Forms.Label()
        Me.labCh03Name = New System.Windows.Forms.Label()
        Me.labCh01Name = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.chkbCH1High = New System.Windows.Forms.CheckBox()
        Me.chkbCH3High = New System.Windows.Forms.CheckBox()
        Me.chkbCH2High = New System.Windows.Forms.CheckBox()
        Me.chkbCH2Low = New System.Windows.Forms.CheckBox()
        Me.chkbCH3Low = New System.Windows.Forms.CheckBox()
        Me.chkbCH1Low = New System.Windows.Forms.CheckBox()
        Me.txtTimeZone = New System.Windows.Forms.Label()
        Me.labNumSample = New System.Windows.Forms.Label()
        Me.labDelay = New System.Windows.Forms.Label()
        Me.txtDelay = New System.Windows.Forms.Label()
        Me.txtNumOfSample = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtSNShow
        '
        resources.ApplyResources(Me.txtSNShow, "txtSNShow")
        Me.txtSNShow.Name = "txtSNShow"
        '
        'txtLoggerIDShow
        '
        resources.ApplyResources(Me.txtLoggerIDShow, "txtLoggerIDShow")
        Me.txtLoggerIDShow.Name = "txtLoggerIDShow"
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
        'labProductMod
        '
        resources.ApplyResources(Me.labProductMod, "labProductMod")
        Me.labProductMod.Name = "labProductMod"
        '
        'labChName
        '
        resources.ApplyResources(Me.labChName, "labChName")
        Me.labChName.Name = "labChName"
        '
        'txtProductMod
        '
        resources.ApplyResources(Me.txtProductMod, "txtProductMod")
        Me.txtProductMod.Name = "txtProductMod"
        '
        'txtCh01Name
        '
        resources.ApplyResources(Me.txtCh01Name, "txtCh01Name")
        Me.txtCh01Name.Name = "txtCh01Name"
        '
        'txtCh03Name
        '
        resources.ApplyResources(Me.txtCh03Name, "txtCh03Name")
        Me.txtCh03Name.Name = "txtCh03Name"
        '
        'txtCh02Name
        '
        resources.ApplyResources(Me.txtCh02Name, "txtCh02Name")
        Me.txtCh02Name.Name = "txtCh02Name"
        '
        'labTempUnit
        '
        resources.ApplyResources(Me.labTempUnit, "labTempUnit")
        Me.labTempUnit.Name = "labTempUnit"
        '
        'labLogCon
        '
        resources.ApplyResources(Me.labLogCon, "labLogCon")
        Me.labLogCon.Name = "labLogCon"
        '
        'labSampleInterval
        '
        resources.ApplyResources(Me.labSampleInterval, "labSampleInterval")
        Me.labSampleInterval.Name = "labSampleInterval"
        '
        'labModeRec
        '
        resources.ApplyResources(Me.labModeRec, "labModeRec")
        Me.labModeRec.Name = "labModeRec"
        '
        'labSt
        '
        resources.ApplyResources(Me.labSt, "labSt")
        Me.labSt.Name = "labSt"
        '
        'labNumDataAvailble
        '
        resources.ApplyResources(Me.labNumDataAvailble, "labNumDataAvailble")
        Me.labNumDataAvailble.Name = "labNumDataAvailble"
        '
        'labAlarm
        '
        resources.ApplyResources(Me.labAlarm, "labAlarm")
        Me.labAlarm.Name = "labAlarm"
        '
        'labLAlarm
        '
        resources.ApplyResources(Me.labLAlarm, "labLAlarm")
        Me.labLAlarm.Name = "labLAlarm"
        '
        'labHAlarm
        '
        resources.ApplyResources(Me.labHAlarm, "labHAlarm")
        Me.labHAlarm.Name = "labHAlarm"
        '
        'labLastDT
        '
        resources.ApplyResources(Me.labLastDT, "labLastDT")
        Me.labLastDT.Name = "labLastDT"
        '
        'labTimezone
        '
        resources.ApplyResources(Me.labTimezone, "labTimezone")
        Me.labTimezone.Name = "labTimezone"
        '
        'labAlarmCh01
        '
        resources.ApplyResources(Me.labAlarmCh01, "labAlarmCh01")
        Me.labAlarmCh01.Name = "labAlarmCh01"
        '
        'labAlarmCh02
        '
        resources.ApplyResources(Me.labAlarmCh02, "labAlarmCh02")
        Me.labAlarmCh02.Name = "labAlarmCh02"
        '
        'labAlarmCh03
        '
        resources.ApplyResources(Me.labAlarmCh03, "labAlarmCh03")
        Me.labAlarmCh03.Name = "labAlarmCh03"
        '
        'txtTempUnit
        '
        resources.ApplyResources(Me.txtTempUnit, "txtTempUnit")
        Me.txtTempUnit.Name = "txtTempUnit"
        '
        'txtLogCon
        '
        resources.ApplyResources(Me.txtLogCon, "txtLogCon")
        Me.txtLogCon.Name = "txtLogCon"
        '
        'txtSampleInterval
        '
        resources.ApplyResources(Me.txtSampleInterval, "txtSampleInterval")
        Me.txtSampleInterval.Name = "txtSampleInterval"
        '
        'txtModeRec
        '
        resources.ApplyResources(Me.txtModeRec, "txtModeRec")
        Me.txtModeRec.Name = "txtModeRec"
        '
        'txtSt
        '
        resources.ApplyResources(Me.txtSt, "txtSt")
        Me.txtSt.Name = "txtSt"
        '
        'txtNumDataAvailble
        '
        resources.ApplyResources(Me.txtNumDataAvailble, "txtNumDataAvailble")
        Me.txtNumDataAvailble.Name = "txtNumDataAvailble"
        '
        'txtLastDT
        '
        resources.ApplyResources(Me.txtLastDT, "txtLastDT")
        Me.txtLastDT.Name = "txtLastDT"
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
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'chkbCH1High
        '
        Me.chkbCH1High.AutoCheck = False
        resources.ApplyResources(Me.chkbCH1High, "chkbCH1High")
        Me.chkbCH1High.Name = "chkbCH1High"
        Me.chkbCH1High.UseVisualStyleBackColor = True
        '
        'chkbCH3High
        '
        Me.chkbCH3High.AutoCheck = False
        resources.ApplyResources(Me.chkbCH3High, "chkbCH3High")
        Me.chkbCH3High.Name = "chkbCH3High"
        Me.chkbCH3High.UseVisualStyleBackColor = True
        '
        'chkbCH2High
        '
        Me.chkbCH2High.AutoCheck = False
        resources.ApplyResources(Me.chkbCH2High, "chkbCH2High")
        Me.chkbCH2High.Name = "chkbCH2High"
        Me.chkbCH2High.UseVisualStyleBackColor = True
        '
        'chkbCH2Low
        '
        Me.chkbCH2Low.AutoCheck = False
        resources.ApplyResources(Me.chkbCH2Low, "chkbCH2Low")
        Me.chkbCH2Low.Name = "chkbCH2Low"
        Me.chkbCH2Low.UseVisualStyleBackColor = True
        '
        'chkbCH3Low
        '
        Me.chkbCH3Low.AutoCheck = False
        resources.ApplyResources(Me.chkbCH3Low, "chkbCH3Low")
        Me.chkbCH3Low.Name = "chkbCH3Low"
        Me.chkbCH3Low.UseVisualStyleBackColor = True
        '
        'chkbCH1Low
        '
        Me.chkbCH1Low.AutoCheck = False
        resources.ApplyResources(Me.chkbCH1Low, "chkbCH1Low")
        Me.chkbCH1Low.Name = "chkbCH1Low"
        Me.chkbCH1Low.UseVisualStyleBackColor = True
        '
        'txtTimeZone
        '
        resources.ApplyResources(Me.txtTimeZone, "txtTimeZone")
        Me.txtTimeZone.Name = "txtTimeZone"
        '
        'labNumSample
        '
        resources.ApplyResources(Me.labNumSample, "labNumSample")
        Me.labNumSample.Name = "labNumSample"
        '
        'labDelay
        '
        resources.ApplyResources(Me.labDelay, "labDelay")
        Me.labDelay.Name = "labDelay"
        '
        'txtDelay
        '
        resources.ApplyResources(Me.txtDelay, "txtDelay")
        Me.txtDelay.Name = "txtDelay"
        '
        'txtNumOfSample
        '
        resources.ApplyResources(Me.txtNumOfSample, "txtNumOfSample")
        Me.txtNumOfSample.Name = "txtNumOfSample"
        '
        'Retrieve
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtNumOfSample)
        Me.Controls.Add(Me.txtDelay)
        Me.Controls.Add(Me.labDelay)
        Me.Controls.Add(Me.labNumSample)
        Me.Controls.Add(Me.txtTimeZone)
        Me.Controls.Add(Me.chkbCH2Low)
        Me.Controls.Add(Me.chkbCH3Low)
        Me.Controls.Add(Me.chkbCH1Low)
        Me.Controls.Add(Me.chkbCH2High)
        Me.Controls.Add(Me.chkbCH3High)
        Me.Controls.Add(Me.chkbCH1High)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.labCh02Name)
        Me.Controls.Add(Me.labCh03Name)
        Me.Controls.Add(Me.labCh01Name)
        Me.Controls.Add(Me.txtLastDT)
        Me.Controls.Add(Me.txtNumDataAvailble)
        Me.Controls.Add(Me.txtSt)
        Me.Controls.Add(Me.txtModeRec)
        Me.Controls.Add(Me.txtSampleInterval)
        Me.Controls.Add(Me.txtLogCon)
        Me.Controls.Add(Me.txtTempUnit)
        Me.Controls.Add(Me.labAlarmCh03)
        Me.Controls.Add(Me.labAlarmCh02)
        Me.Controls.Add(Me.labAlarmCh01)
        Me.Controls.Add(Me.labTimezone)
        Me.Controls.Add(Me.labLastDT)
        Me.Controls.Add(Me.labHAlarm)
        Me.Controls.Add(Me.labLAlarm)
        Me.Controls.Add(Me.labAlarm)
        Me.Controls.Add(Me.labNumDataAvailble)
        Me.Controls.Add(Me.labSt)
        Me.Controls.Add(Me.labModeRec)
        Me.Controls.Add(Me.labSampleInterval)
        Me.Controls.Add(Me.labLogCon)
        Me.Controls.Add(Me.labTempUnit)
        Me.Controls.Add(Me.txtCh02Name)
        Me.Controls.Add(Me.txtCh03Name)
        Me.Controls.Add(Me.txtCh01Name)
        Me.Controls.Add(Me.txtProductMod)
        Me.Controls.Add(Me.labChName)
        Me.Controls.Add(Me.labProductMod)
        Me.Controls.Add(Me.txtSNShow)
        Me.Controls.Add(Me.txtLoggerIDShow)
        Me.Controls.Add(Me.labSerialID)
        Me.Controls.Add(Me.labLogID)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Retrieve"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSNShow As System.Windows.Forms.Label
    Friend WithEvents txtLoggerIDShow As System.Windows.Forms.Label
    Friend WithEvents labSerialID As System.Windows.Forms.Label
    Friend WithEvents labLogID As System.Windows.Forms.Label
    Friend WithEvents labProductMod As System.Windows.Forms.Label
    Friend WithEvents labChName As System.Windows.Forms.Label
    Friend WithEvents txtProductMod As System.Windows.Forms.Label
    Friend WithEvents txtCh01Name As System.Windows.Forms.Label
    Friend WithEvents txtCh03Name As System.Windows.Forms.Label
    Friend WithEvents txtCh02Name As System.Windows.Forms.Label
    Friend WithEvents labTempUnit As System.Windows.Forms.Label
    Friend WithEvents labLogCon As System.Windows.Forms.Label
    Friend WithEvents labSampleInterval As System.Windows.Forms.Label
    Friend WithEvents labModeRec As System.Windows.Forms.Label
    Friend WithEvents labSt As System.Windows.Forms.Label
    Friend WithEvents labNumDataAvailble As System.Windows.Forms.Label
    Friend WithEvents labAlarm As System.Windows.Forms.Label
    Friend WithEvents labLAlarm As System.Windows.Forms.Label
    Friend WithEvents labHAlarm As System.Windows.Forms.Label
    Friend WithEvents labLastDT As System.Windows.Forms.Label
    Friend WithEvents labTimezone As System.Windows.Forms.Label
    Friend WithEvents labAlarmCh01 As System.Windows.Forms.Label
    Friend WithEvents labAlarmCh02 As System.Windows.Forms.Label
    Friend WithEvents labAlarmCh03 As System.Windows.Forms.Label
    Friend WithEvents txtTempUnit As System.Windows.Forms.Label
    Friend WithEvents txtLogCon As System.Windows.Forms.Label
    Friend WithEvents txtSampleInterval As System.Windows.Forms.Label
    Friend WithEvents txtModeRec As System.Windows.Forms.Label
    Friend WithEvents txtSt As System.Windows.Forms.Label
    Friend WithEvents txtNumDataAvailble As System.Windows.Forms.Label
    Friend WithEvents txtLastDT As System.Windows.Forms.Label
    Friend WithEvents labCh02Name As System.Windows.Forms.Label
    Friend WithEvents labCh03Name As System.Windows.Forms.Label
    Friend WithEvents labCh01Name As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents chkbCH1High As System.Windows.Forms.CheckBox
    Friend WithEvents chkbCH3High As System.Windows.Forms.CheckBox
    Friend WithEvents chkbCH2High As System.Windows.Forms.CheckBox
    Friend WithEvents chkbCH2Low As System.Windows.Forms.CheckBox
    Friend WithEvents chkbCH3Low As System.Windows.Forms.CheckBox
    Friend WithEvents chkbCH1Low As System.Windows.Forms.CheckBox
    Friend WithEvents txtTimeZone As System.Windows.Forms.Label
    Friend WithEvents labNumSample As System.Windows.Forms.Label
    Friend WithEvents labDelay As System.Windows.Forms.Label
    Friend WithEvents txtDelay As System.Windows.Forms.Label
    Friend WithEvents txtNumOfSample As System.Windows.Forms.Label
End Class
