<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Download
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Download))
        DataGridViewCellStyle1 = New System.Windows.Forms.DataGridViewCellStyle
        Me.btnDownload = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnPreview = New System.Windows.Forms.Button
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnOpen = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.tabDownload = New System.Windows.Forms.TabControl
        Me.tabSummary = New System.Windows.Forms.TabPage
        Me.txtSampleMinAlarm = New System.Windows.Forms.Label
        Me.txtSampleMaxAlarm = New System.Windows.Forms.Label
        Me.labSampleMinAlarm = New System.Windows.Forms.Label
        Me.labSampleMaxAlarm = New System.Windows.Forms.Label
        Me.chkbCH1MinAlarm = New System.Windows.Forms.CheckBox
        Me.chkbCH1MaxAlarm = New System.Windows.Forms.CheckBox
        Me.txtDurationMinAlarm = New System.Windows.Forms.Label
        Me.txtDurationMaxAlarm = New System.Windows.Forms.Label
        Me.txtDurationAlarm = New System.Windows.Forms.Label
        Me.txt1stMinAlarmT = New System.Windows.Forms.Label
        Me.txt1stMaxAlarmT = New System.Windows.Forms.Label
        Me.txtCH1MinTemp = New System.Windows.Forms.Label
        Me.txtCH1MaxTemp = New System.Windows.Forms.Label
        Me.txtCH1AverageTemp = New System.Windows.Forms.Label
        Me.txtCH1MinALStatus = New System.Windows.Forms.Label
        Me.txtCH1MaxALStatus = New System.Windows.Forms.Label
        Me.txtCH1TempUnit = New System.Windows.Forms.Label
        Me.txtCH1Name = New System.Windows.Forms.Label
        Me.txtModeOfRec = New System.Windows.Forms.Label
        Me.txtLoggerConfig = New System.Windows.Forms.Label
        Me.txtLoggerDuration = New System.Windows.Forms.Label
        Me.txtTotalNum = New System.Windows.Forms.Label
        Me.txtSampleInterval = New System.Windows.Forms.Label
        Me.txtEDDes = New System.Windows.Forms.Label
        Me.txtEDOri = New System.Windows.Forms.Label
        Me.txtSTDes = New System.Windows.Forms.Label
        Me.txtSTOri = New System.Windows.Forms.Label
        Me.labDurationMinAlarm = New System.Windows.Forms.Label
        Me.labDurationMaxAlarm = New System.Windows.Forms.Label
        Me.labDurationAlarm = New System.Windows.Forms.Label
        Me.lab1stMinAlarmT = New System.Windows.Forms.Label
        Me.lab1stMaxAlarmT = New System.Windows.Forms.Label
        Me.labMinTemp = New System.Windows.Forms.Label
        Me.labTempUnit = New System.Windows.Forms.Label
        Me.labModeOfRec = New System.Windows.Forms.Label
        Me.labLoggerDuration = New System.Windows.Forms.Label
        Me.labLoggerConfig = New System.Windows.Forms.Label
        Me.labCH1Name = New System.Windows.Forms.Label
        Me.labMaxALStatus = New System.Windows.Forms.Label
        Me.labMinALStatus = New System.Windows.Forms.Label
        Me.labAverageTemp = New System.Windows.Forms.Label
        Me.labMaxTemp = New System.Windows.Forms.Label
        Me.labTotalNum = New System.Windows.Forms.Label
        Me.labSampleInterval = New System.Windows.Forms.Label
        Me.labEDDes = New System.Windows.Forms.Label
        Me.labEDOri = New System.Windows.Forms.Label
        Me.labEndtime = New System.Windows.Forms.Label
        Me.labSTDes = New System.Windows.Forms.Label
        Me.labSTOri = New System.Windows.Forms.Label
        Me.txtSummaryOfDLdata = New System.Windows.Forms.Label
        Me.labSumOfDLdata = New System.Windows.Forms.Label
        Me.labSt = New System.Windows.Forms.Label
        Me.txtSNShow = New System.Windows.Forms.Label
        Me.txtLoggerIDShow = New System.Windows.Forms.Label
        Me.labSerialID = New System.Windows.Forms.Label
        Me.labLogID = New System.Windows.Forms.Label
        Me.tabGraph = New System.Windows.Forms.TabPage
        Me.Pesgo1 = New Gigasoft.ProEssentials.Pesgo
        Me.tabTable = New System.Windows.Forms.TabPage
        Me.txtTableTitle = New System.Windows.Forms.Label
        Me.labTableTitle = New System.Windows.Forms.Label
        Me.txtT3AvgTemp = New System.Windows.Forms.Label
        Me.txtT3MaxTemp = New System.Windows.Forms.Label
        Me.txtT3MinTemp = New System.Windows.Forms.Label
        Me.labT3AvgTemp = New System.Windows.Forms.Label
        Me.labT3MaxTemp = New System.Windows.Forms.Label
        Me.labT3MinTemp = New System.Windows.Forms.Label
        Me.btnFilter = New System.Windows.Forms.Button
        Me.btnSaveCSV = New System.Windows.Forms.Button
        Me.dgvDownload = New System.Windows.Forms.DataGridView
        Me.pbarProcess = New System.Windows.Forms.ProgressBar
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.DataSet1 = New SelmeZo.DataSet1
        Me.DataTable1BindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.btnOpenCSV = New System.Windows.Forms.Button
        Me.tabDownload.SuspendLayout()
        Me.tabSummary.SuspendLayout()
        Me.tabGraph.SuspendLayout()
        Me.tabTable.SuspendLayout()
        CType(Me.dgvDownload, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataSet1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataTable1BindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnDownload
        '
        Me.btnDownload.Image = My.Resources.Resources.download
        resources.ApplyResources(Me.btnDownload, "btnDownload")
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Image = My.Resources.Resources.close
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnPreview
        '
        Me.btnPreview.Image = My.Resources.Resources.preview
        resources.ApplyResources(Me.btnPreview, "btnPreview")
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Image = My.Resources.Resources.print
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'btnOpen
        '
        Me.btnOpen.Image = My.Resources.Resources.open
        resources.ApplyResources(Me.btnOpen, "btnOpen")
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Image = My.Resources.Resources.save
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'tabDownload
        '
        Me.tabDownload.Controls.Add(Me.tabSummary)
        Me.tabDownload.Controls.Add(Me.tabGraph)
        Me.tabDownload.Controls.Add(Me.tabTable)
        resources.ApplyResources(Me.tabDownload, "tabDownload")
        Me.tabDownload.Name = "tabDownload"
        Me.tabDownload.SelectedIndex = 0
        '
        'tabSummary
        '
        Me.tabSummary.Controls.Add(Me.txtSampleMinAlarm)
        Me.tabSummary.Controls.Add(Me.txtSampleMaxAlarm)
        Me.tabSummary.Controls.Add(Me.labSampleMinAlarm)
        Me.tabSummary.Controls.Add(Me.labSampleMaxAlarm)
        Me.tabSummary.Controls.Add(Me.chkbCH1MinAlarm)
        Me.tabSummary.Controls.Add(Me.chkbCH1MaxAlarm)
        Me.tabSummary.Controls.Add(Me.txtDurationMinAlarm)
        Me.tabSummary.Controls.Add(Me.txtDurationMaxAlarm)
        Me.tabSummary.Controls.Add(Me.txtDurationAlarm)
        Me.tabSummary.Controls.Add(Me.txt1stMinAlarmT)
        Me.tabSummary.Controls.Add(Me.txt1stMaxAlarmT)
        Me.tabSummary.Controls.Add(Me.txtCH1MinTemp)
        Me.tabSummary.Controls.Add(Me.txtCH1MaxTemp)
        Me.tabSummary.Controls.Add(Me.txtCH1AverageTemp)
        Me.tabSummary.Controls.Add(Me.txtCH1MinALStatus)
        Me.tabSummary.Controls.Add(Me.txtCH1MaxALStatus)
        Me.tabSummary.Controls.Add(Me.txtCH1TempUnit)
        Me.tabSummary.Controls.Add(Me.txtCH1Name)
        Me.tabSummary.Controls.Add(Me.txtModeOfRec)
        Me.tabSummary.Controls.Add(Me.txtLoggerConfig)
        Me.tabSummary.Controls.Add(Me.txtLoggerDuration)
        Me.tabSummary.Controls.Add(Me.txtTotalNum)
        Me.tabSummary.Controls.Add(Me.txtSampleInterval)
        Me.tabSummary.Controls.Add(Me.txtEDDes)
        Me.tabSummary.Controls.Add(Me.txtEDOri)
        Me.tabSummary.Controls.Add(Me.txtSTDes)
        Me.tabSummary.Controls.Add(Me.txtSTOri)
        Me.tabSummary.Controls.Add(Me.labDurationMinAlarm)
        Me.tabSummary.Controls.Add(Me.labDurationMaxAlarm)
        Me.tabSummary.Controls.Add(Me.labDurationAlarm)
        Me.tabSummary.Controls.Add(Me.lab1stMinAlarmT)
        Me.tabSummary.Controls.Add(Me.lab1stMaxAlarmT)
        Me.tabSummary.Controls.Add(Me.labMinTemp)
        Me.tabSummary.Controls.Add(Me.labTempUnit)
        Me.tabSummary.Controls.Add(Me.labModeOfRec)
        Me.tabSummary.Controls.Add(Me.labLoggerDuration)
        Me.tabSummary.Controls.Add(Me.labLoggerConfig)
        Me.tabSummary.Controls.Add(Me.labCH1Name)
        Me.tabSummary.Controls.Add(Me.labMaxALStatus)
        Me.tabSummary.Controls.Add(Me.labMinALStatus)
        Me.tabSummary.Controls.Add(Me.labAverageTemp)
        Me.tabSummary.Controls.Add(Me.labMaxTemp)
        Me.tabSummary.Controls.Add(Me.labTotalNum)
        Me.tabSummary.Controls.Add(Me.labSampleInterval)
        Me.tabSummary.Controls.Add(Me.labEDDes)
        Me.tabSummary.Controls.Add(Me.labEDOri)
        Me.tabSummary.Controls.Add(Me.labEndtime)
        Me.tabSummary.Controls.Add(Me.labSTDes)
        Me.tabSummary.Controls.Add(Me.labSTOri)
        Me.tabSummary.Controls.Add(Me.txtSummaryOfDLdata)
        Me.tabSummary.Controls.Add(Me.labSumOfDLdata)
        Me.tabSummary.Controls.Add(Me.labSt)
        Me.tabSummary.Controls.Add(Me.txtSNShow)
        Me.tabSummary.Controls.Add(Me.txtLoggerIDShow)
        Me.tabSummary.Controls.Add(Me.labSerialID)
        Me.tabSummary.Controls.Add(Me.labLogID)
        resources.ApplyResources(Me.tabSummary, "tabSummary")
        Me.tabSummary.Name = "tabSummary"
        Me.tabSummary.UseVisualStyleBackColor = True
        '
        'txtSampleMinAlarm
        '
        resources.ApplyResources(Me.txtSampleMinAlarm, "txtSampleMinAlarm")
        Me.txtSampleMinAlarm.Name = "txtSampleMinAlarm"
        '
        'txtSampleMaxAlarm
        '
        resources.ApplyResources(Me.txtSampleMaxAlarm, "txtSampleMaxAlarm")
        Me.txtSampleMaxAlarm.Name = "txtSampleMaxAlarm"
        '
        'labSampleMinAlarm
        '
        resources.ApplyResources(Me.labSampleMinAlarm, "labSampleMinAlarm")
        Me.labSampleMinAlarm.Name = "labSampleMinAlarm"
        '
        'labSampleMaxAlarm
        '
        resources.ApplyResources(Me.labSampleMaxAlarm, "labSampleMaxAlarm")
        Me.labSampleMaxAlarm.Name = "labSampleMaxAlarm"
        '
        'chkbCH1MinAlarm
        '
        Me.chkbCH1MinAlarm.AutoCheck = False
        resources.ApplyResources(Me.chkbCH1MinAlarm, "chkbCH1MinAlarm")
        Me.chkbCH1MinAlarm.Name = "chkbCH1MinAlarm"
        Me.chkbCH1MinAlarm.UseVisualStyleBackColor = True
        '
        'chkbCH1MaxAlarm
        '
        Me.chkbCH1MaxAlarm.AutoCheck = False
        resources.ApplyResources(Me.chkbCH1MaxAlarm, "chkbCH1MaxAlarm")
        Me.chkbCH1MaxAlarm.Name = "chkbCH1MaxAlarm"
        Me.chkbCH1MaxAlarm.UseVisualStyleBackColor = True
        '
        'txtDurationMinAlarm
        '
        resources.ApplyResources(Me.txtDurationMinAlarm, "txtDurationMinAlarm")
        Me.txtDurationMinAlarm.Name = "txtDurationMinAlarm"
        '
        'txtDurationMaxAlarm
        '
        resources.ApplyResources(Me.txtDurationMaxAlarm, "txtDurationMaxAlarm")
        Me.txtDurationMaxAlarm.Name = "txtDurationMaxAlarm"
        '
        'txtDurationAlarm
        '
        resources.ApplyResources(Me.txtDurationAlarm, "txtDurationAlarm")
        Me.txtDurationAlarm.Name = "txtDurationAlarm"
        '
        'txt1stMinAlarmT
        '
        resources.ApplyResources(Me.txt1stMinAlarmT, "txt1stMinAlarmT")
        Me.txt1stMinAlarmT.Name = "txt1stMinAlarmT"
        '
        'txt1stMaxAlarmT
        '
        resources.ApplyResources(Me.txt1stMaxAlarmT, "txt1stMaxAlarmT")
        Me.txt1stMaxAlarmT.Name = "txt1stMaxAlarmT"
        '
        'txtCH1MinTemp
        '
        resources.ApplyResources(Me.txtCH1MinTemp, "txtCH1MinTemp")
        Me.txtCH1MinTemp.Name = "txtCH1MinTemp"
        '
        'txtCH1MaxTemp
        '
        resources.ApplyResources(Me.txtCH1MaxTemp, "txtCH1MaxTemp")
        Me.txtCH1MaxTemp.Name = "txtCH1MaxTemp"
        '
        'txtCH1AverageTemp
        '
        resources.ApplyResources(Me.txtCH1AverageTemp, "txtCH1AverageTemp")
        Me.txtCH1AverageTemp.Name = "txtCH1AverageTemp"
        '
        'txtCH1MinALStatus
        '
        resources.ApplyResources(Me.txtCH1MinALStatus, "txtCH1MinALStatus")
        Me.txtCH1MinALStatus.Name = "txtCH1MinALStatus"
        '
        'txtCH1MaxALStatus
        '
        resources.ApplyResources(Me.txtCH1MaxALStatus, "txtCH1MaxALStatus")
        Me.txtCH1MaxALStatus.Name = "txtCH1MaxALStatus"
        '
        'txtCH1TempUnit
        '
        resources.ApplyResources(Me.txtCH1TempUnit, "txtCH1TempUnit")
        Me.txtCH1TempUnit.Name = "txtCH1TempUnit"
        '
        'txtCH1Name
        '
        resources.ApplyResources(Me.txtCH1Name, "txtCH1Name")
        Me.txtCH1Name.Name = "txtCH1Name"
        '
        'txtModeOfRec
        '
        resources.ApplyResources(Me.txtModeOfRec, "txtModeOfRec")
        Me.txtModeOfRec.Name = "txtModeOfRec"
        '
        'txtLoggerConfig
        '
        resources.ApplyResources(Me.txtLoggerConfig, "txtLoggerConfig")
        Me.txtLoggerConfig.Name = "txtLoggerConfig"
        '
        'txtLoggerDuration
        '
        resources.ApplyResources(Me.txtLoggerDuration, "txtLoggerDuration")
        Me.txtLoggerDuration.Name = "txtLoggerDuration"
        '
        'txtTotalNum
        '
        resources.ApplyResources(Me.txtTotalNum, "txtTotalNum")
        Me.txtTotalNum.Name = "txtTotalNum"
        '
        'txtSampleInterval
        '
        resources.ApplyResources(Me.txtSampleInterval, "txtSampleInterval")
        Me.txtSampleInterval.Name = "txtSampleInterval"
        '
        'txtEDDes
        '
        resources.ApplyResources(Me.txtEDDes, "txtEDDes")
        Me.txtEDDes.Name = "txtEDDes"
        '
        'txtEDOri
        '
        resources.ApplyResources(Me.txtEDOri, "txtEDOri")
        Me.txtEDOri.Name = "txtEDOri"
        '
        'txtSTDes
        '
        resources.ApplyResources(Me.txtSTDes, "txtSTDes")
        Me.txtSTDes.Name = "txtSTDes"
        '
        'txtSTOri
        '
        resources.ApplyResources(Me.txtSTOri, "txtSTOri")
        Me.txtSTOri.Name = "txtSTOri"
        '
        'labDurationMinAlarm
        '
        resources.ApplyResources(Me.labDurationMinAlarm, "labDurationMinAlarm")
        Me.labDurationMinAlarm.Name = "labDurationMinAlarm"
        '
        'labDurationMaxAlarm
        '
        resources.ApplyResources(Me.labDurationMaxAlarm, "labDurationMaxAlarm")
        Me.labDurationMaxAlarm.Name = "labDurationMaxAlarm"
        '
        'labDurationAlarm
        '
        resources.ApplyResources(Me.labDurationAlarm, "labDurationAlarm")
        Me.labDurationAlarm.Name = "labDurationAlarm"
        '
        'lab1stMinAlarmT
        '
        resources.ApplyResources(Me.lab1stMinAlarmT, "lab1stMinAlarmT")
        Me.lab1stMinAlarmT.Name = "lab1stMinAlarmT"
        '
        'lab1stMaxAlarmT
        '
        resources.ApplyResources(Me.lab1stMaxAlarmT, "lab1stMaxAlarmT")
        Me.lab1stMaxAlarmT.Name = "lab1stMaxAlarmT"
        '
        'labMinTemp
        '
        resources.ApplyResources(Me.labMinTemp, "labMinTemp")
        Me.labMinTemp.Name = "labMinTemp"
        '
        'labTempUnit
        '
        resources.ApplyResources(Me.labTempUnit, "labTempUnit")
        Me.labTempUnit.Name = "labTempUnit"
        '
        'labModeOfRec
        '
        resources.ApplyResources(Me.labModeOfRec, "labModeOfRec")
        Me.labModeOfRec.Name = "labModeOfRec"
        '
        'labLoggerDuration
        '
        resources.ApplyResources(Me.labLoggerDuration, "labLoggerDuration")
        Me.labLoggerDuration.Name = "labLoggerDuration"
        '
        'labLoggerConfig
        '
        resources.ApplyResources(Me.labLoggerConfig, "labLoggerConfig")
        Me.labLoggerConfig.Name = "labLoggerConfig"
        '
        'labCH1Name
        '
        resources.ApplyResources(Me.labCH1Name, "labCH1Name")
        Me.labCH1Name.Name = "labCH1Name"
        '
        'labMaxALStatus
        '
        resources.ApplyResources(Me.labMaxALStatus, "labMaxALStatus")
        Me.labMaxALStatus.Name = "labMaxALStatus"
        '
        'labMinALStatus
        '
        resources.ApplyResources(Me.labMinALStatus, "labMinALStatus")
        Me.labMinALStatus.Name = "labMinALStatus"
        '
        'labAverageTemp
        '
        resources.ApplyResources(Me.labAverageTemp, "labAverageTemp")
        Me.labAverageTemp.Name = "labAverageTemp"
        '
        'labMaxTemp
        '
        resources.ApplyResources(Me.labMaxTemp, "labMaxTemp")
        Me.labMaxTemp.Name = "labMaxTemp"
        '
        'labTotalNum
        '
        resources.ApplyResources(Me.labTotalNum, "labTotalNum")
        Me.labTotalNum.Name = "labTotalNum"
        '
        'labSampleInterval
        '
        resources.ApplyResources(Me.labSampleInterval, "labSampleInterval")
        Me.labSampleInterval.Name = "labSampleInterval"
        '
        'labEDDes
        '
        resources.ApplyResources(Me.labEDDes, "labEDDes")
        Me.labEDDes.Name = "labEDDes"
        '
        'labEDOri
        '
        resources.ApplyResources(Me.labEDOri, "labEDOri")
        Me.labEDOri.Name = "labEDOri"
        '
        'labEndtime
        '
        resources.ApplyResources(Me.labEndtime, "labEndtime")
        Me.labEndtime.Name = "labEndtime"
        '
        'labSTDes
        '
        resources.ApplyResources(Me.labSTDes, "labSTDes")
        Me.labSTDes.Name = "labSTDes"
        '
        'labSTOri
        '
        resources.ApplyResources(Me.labSTOri, "labSTOri")
        Me.labSTOri.Name = "labSTOri"
        '
        'txtSummaryOfDLdata
        '
        resources.ApplyResources(Me.txtSummaryOfDLdata, "txtSummaryOfDLdata")
        Me.txtSummaryOfDLdata.Name = "txtSummaryOfDLdata"
        '
        'labSumOfDLdata
        '
        resources.ApplyResources(Me.labSumOfDLdata, "labSumOfDLdata")
        Me.labSumOfDLdata.Name = "labSumOfDLdata"
        '
        'labSt
        '
        resources.ApplyResources(Me.labSt, "labSt")
        Me.labSt.Name = "labSt"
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
        'tabGraph
        '
        Me.tabGraph.Controls.Add(Me.Pesgo1)
        resources.ApplyResources(Me.tabGraph, "tabGraph")
        Me.tabGraph.Name = "tabGraph"
        Me.tabGraph.UseVisualStyleBackColor = True
        '
        'Pesgo1
        '
        resources.ApplyResources(Me.Pesgo1, "Pesgo1")
        Me.Pesgo1.Name = "Pesgo1"
        '
        'tabTable
        '
        Me.tabTable.Controls.Add(Me.txtTableTitle)
        Me.tabTable.Controls.Add(Me.labTableTitle)
        Me.tabTable.Controls.Add(Me.txtT3AvgTemp)
        Me.tabTable.Controls.Add(Me.txtT3MaxTemp)
        Me.tabTable.Controls.Add(Me.txtT3MinTemp)
        Me.tabTable.Controls.Add(Me.labT3AvgTemp)
        Me.tabTable.Controls.Add(Me.labT3MaxTemp)
        Me.tabTable.Controls.Add(Me.labT3MinTemp)
        Me.tabTable.Controls.Add(Me.btnFilter)
        Me.tabTable.Controls.Add(Me.btnOpenCSV)
        Me.tabTable.Controls.Add(Me.btnSaveCSV)
        Me.tabTable.Controls.Add(Me.dgvDownload)
        resources.ApplyResources(Me.tabTable, "tabTable")
        Me.tabTable.Name = "tabTable"
        Me.tabTable.UseVisualStyleBackColor = True
        '
        'txtTableTitle
        '
        resources.ApplyResources(Me.txtTableTitle, "txtTableTitle")
        Me.txtTableTitle.Name = "txtTableTitle"
        '
        'labTableTitle
        '
        resources.ApplyResources(Me.labTableTitle, "labTableTitle")
        Me.labTableTitle.Name = "labTableTitle"
        '
        'txtT3AvgTemp
        '
        resources.ApplyResources(Me.txtT3AvgTemp, "txtT3AvgTemp")
        Me.txtT3AvgTemp.Name = "txtT3AvgTemp"
        '
        'txtT3MaxTemp
        '
        resources.ApplyResources(Me.txtT3MaxTemp, "txtT3MaxTemp")
        Me.txtT3MaxTemp.Name = "txtT3MaxTemp"
        '
        'txtT3MinTemp
        '
        resources.ApplyResources(Me.txtT3MinTemp, "txtT3MinTemp")
        Me.txtT3MinTemp.Name = "txtT3MinTemp"
        '
        'labT3AvgTemp
        '
        resources.ApplyResources(Me.labT3AvgTemp, "labT3AvgTemp")
        Me.labT3AvgTemp.Name = "labT3AvgTemp"
        '
        'labT3MaxTemp
        '
        resources.ApplyResources(Me.labT3MaxTemp, "labT3MaxTemp")
        Me.labT3MaxTemp.Name = "labT3MaxTemp"
        '
        'labT3MinTemp
        '
        resources.ApplyResources(Me.labT3MinTemp, "labT3MinTemp")
        Me.labT3MinTemp.Name = "labT3MinTemp"
        '
        'btnFilter
        '
        resources.ApplyResources(Me.btnFilter, "btnFilter")
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.UseVisualStyleBackColor = True
        '
        'btnSaveCSV
        '
        Me.btnSaveCSV.Image = My.Resources.Resources.save
        resources.ApplyResources(Me.btnSaveCSV, "btnSaveCSV")
        Me.btnSaveCSV.Name = "btnSaveCSV"
        Me.btnSaveCSV.UseVisualStyleBackColor = True
        '
        'dgvDownload
        '
        Me.dgvDownload.AllowUserToAddRows = False
        Me.dgvDownload.AllowUserToDeleteRows = False
        Me.dgvDownload.AllowUserToResizeColumns = False
        Me.dgvDownload.AllowUserToResizeRows = False
        Me.dgvDownload.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDownload.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("新細明體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDownload.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDownload.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        resources.ApplyResources(Me.dgvDownload, "dgvDownload")
        Me.dgvDownload.Name = "dgvDownload"
        Me.dgvDownload.RowTemplate.Height = 24
        Me.dgvDownload.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'pbarProcess
        '
        resources.ApplyResources(Me.pbarProcess, "pbarProcess")
        Me.pbarProcess.Name = "pbarProcess"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "csv"
        resources.ApplyResources(Me.SaveFileDialog1, "SaveFileDialog1")
        '
        'OpenFileDialog1
        '
        resources.ApplyResources(Me.OpenFileDialog1, "OpenFileDialog1")
        '
        'PrintDocument1
        '
        '
        'PrintPreviewDialog1
        '
        resources.ApplyResources(Me.PrintPreviewDialog1, "PrintPreviewDialog1")
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.AllowCurrentPage = True
        Me.PrintDialog1.AllowSelection = True
        Me.PrintDialog1.AllowSomePages = True
        Me.PrintDialog1.PrintToFile = True
        Me.PrintDialog1.ShowHelp = True
        Me.PrintDialog1.UseEXDialog = True
        '
        'DataSet1
        '
        Me.DataSet1.DataSetName = "DataSet1"
        Me.DataSet1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'DataTable1BindingSource
        '
        Me.DataTable1BindingSource.DataMember = "DataTable1"
        Me.DataTable1BindingSource.DataSource = Me.DataSet1
        '
        'btnOpenCSV
        '
        Me.btnOpenCSV.Image = My.Resources.Resources.open
        resources.ApplyResources(Me.btnOpenCSV, "btnOpenCSV")
        Me.btnOpenCSV.Name = "btnOpenCSV"
        Me.btnOpenCSV.UseVisualStyleBackColor = True
        '
        'Download
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pbarProcess)
        Me.Controls.Add(Me.tabDownload)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnDownload)
        Me.Name = "Download"
        Me.tabDownload.ResumeLayout(False)
        Me.tabSummary.ResumeLayout(False)
        Me.tabSummary.PerformLayout()
        Me.tabGraph.ResumeLayout(False)
        Me.tabTable.ResumeLayout(False)
        Me.tabTable.PerformLayout()
        CType(Me.dgvDownload, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataSet1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataTable1BindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents tabDownload As System.Windows.Forms.TabControl
    Friend WithEvents tabSummary As System.Windows.Forms.TabPage
    Friend WithEvents tabGraph As System.Windows.Forms.TabPage
    Friend WithEvents tabTable As System.Windows.Forms.TabPage
    Friend WithEvents pbarProcess As System.Windows.Forms.ProgressBar
    Friend WithEvents labDurationMinAlarm As System.Windows.Forms.Label
    Friend WithEvents labDurationMaxAlarm As System.Windows.Forms.Label
    Friend WithEvents labDurationAlarm As System.Windows.Forms.Label
    Friend WithEvents lab1stMinAlarmT As System.Windows.Forms.Label
    Friend WithEvents lab1stMaxAlarmT As System.Windows.Forms.Label
    Friend WithEvents labMinTemp As System.Windows.Forms.Label
    Friend WithEvents labTempUnit As System.Windows.Forms.Label
    Friend WithEvents labModeOfRec As System.Windows.Forms.Label
    Friend WithEvents labLoggerDuration As System.Windows.Forms.Label
    Friend WithEvents labLoggerConfig As System.Windows.Forms.Label
    Friend WithEvents labCH1Name As System.Windows.Forms.Label
    Friend WithEvents labMaxALStatus As System.Windows.Forms.Label
    Friend WithEvents labMinALStatus As System.Windows.Forms.Label
    Friend WithEvents labAverageTemp As System.Windows.Forms.Label
    Friend WithEvents labMaxTemp As System.Windows.Forms.Label
    Friend WithEvents labTotalNum As System.Windows.Forms.Label
    Friend WithEvents labSampleInterval As System.Windows.Forms.Label
    Friend WithEvents labEDDes As System.Windows.Forms.Label
    Friend WithEvents labEDOri As System.Windows.Forms.Label
    Friend WithEvents labEndtime As System.Windows.Forms.Label
    Friend WithEvents labSTDes As System.Windows.Forms.Label
    Friend WithEvents labSTOri As System.Windows.Forms.Label
    Friend WithEvents txtSummaryOfDLdata As System.Windows.Forms.Label
    Friend WithEvents labSumOfDLdata As System.Windows.Forms.Label
    Friend WithEvents labSt As System.Windows.Forms.Label
    Friend WithEvents txtSNShow As System.Windows.Forms.Label
    Friend WithEvents labSerialID As System.Windows.Forms.Label
    Friend WithEvents labLogID As System.Windows.Forms.Label
    Friend WithEvents txtDurationMinAlarm As System.Windows.Forms.Label
    Friend WithEvents txtDurationMaxAlarm As System.Windows.Forms.Label
    Friend WithEvents txtDurationAlarm As System.Windows.Forms.Label
    Friend WithEvents txt1stMinAlarmT As System.Windows.Forms.Label
    Friend WithEvents txt1stMaxAlarmT As System.Windows.Forms.Label
    Friend WithEvents txtCH1MinTemp As System.Windows.Forms.Label
    Friend WithEvents txtCH1MaxTemp As System.Windows.Forms.Label
    Friend WithEvents txtCH1AverageTemp As System.Windows.Forms.Label
    Friend WithEvents txtCH1MinALStatus As System.Windows.Forms.Label
    Friend WithEvents txtCH1MaxALStatus As System.Windows.Forms.Label
    Friend WithEvents txtCH1TempUnit As System.Windows.Forms.Label
    Friend WithEvents txtCH1Name As System.Windows.Forms.Label
    Friend WithEvents txtModeOfRec As System.Windows.Forms.Label
    Friend WithEvents txtLoggerConfig As System.Windows.Forms.Label
    Friend WithEvents txtLoggerDuration As System.Windows.Forms.Label
    Friend WithEvents txtTotalNum As System.Windows.Forms.Label
    Friend WithEvents txtSampleInterval As System.Windows.Forms.Label
    Friend WithEvents txtEDDes As System.Windows.Forms.Label
    Friend WithEvents txtEDOri As System.Windows.Forms.Label
    Friend WithEvents txtSTDes As System.Windows.Forms.Label
    Friend WithEvents txtSTOri As System.Windows.Forms.Label
    Friend WithEvents txtLoggerIDShow As System.Windows.Forms.Label
    Friend WithEvents chkbCH1MinAlarm As System.Windows.Forms.CheckBox
    Friend WithEvents chkbCH1MaxAlarm As System.Windows.Forms.CheckBox
    Friend WithEvents btnFilter As System.Windows.Forms.Button
    Friend WithEvents btnSaveCSV As System.Windows.Forms.Button
    Friend WithEvents dgvDownload As System.Windows.Forms.DataGridView
    Friend WithEvents labT3AvgTemp As System.Windows.Forms.Label
    Friend WithEvents labT3MaxTemp As System.Windows.Forms.Label
    Friend WithEvents labT3MinTemp As System.Windows.Forms.Label
    Friend WithEvents txtT3AvgTemp As System.Windows.Forms.Label
    Friend WithEvents txtT3MaxTemp As System.Windows.Forms.Label
    Friend WithEvents txtT3MinTemp As System.Windows.Forms.Label
    Friend WithEvents Pesgo1 As Gigasoft.ProEssentials.Pesgo
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents txtTableTitle As System.Windows.Forms.Label
    Friend WithEvents labTableTitle As System.Windows.Forms.Label
    Friend WithEvents DataTable1BindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents DataSet1 As SelmeZo.DataSet1
    Friend WithEvents txtSampleMinAlarm As System.Windows.Forms.Label
    Friend WithEvents txtSampleMaxAlarm As System.Windows.Forms.Label
    Friend WithEvents labSampleMinAlarm As System.Windows.Forms.Label
    Friend WithEvents labSampleMaxAlarm As System.Windows.Forms.Label
    Friend WithEvents btnOpenCSV As System.Windows.Forms.Button
End Class
