<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Filter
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
        Me.rbSampleNum = New System.Windows.Forms.RadioButton()
        Me.rbDestinTime = New System.Windows.Forms.RadioButton()
        Me.rbTempRange = New System.Windows.Forms.RadioButton()
        Me.labSampleF = New System.Windows.Forms.Label()
        Me.labTempU = New System.Windows.Forms.Label()
        Me.labSampleT = New System.Windows.Forms.Label()
        Me.labTempL = New System.Windows.Forms.Label()
        Me.labDestinTT = New System.Windows.Forms.Label()
        Me.labDestinTF = New System.Windows.Forms.Label()
        Me.txtSampleF = New System.Windows.Forms.TextBox()
        Me.txtSampleT = New System.Windows.Forms.TextBox()
        Me.txtTempRangeL = New System.Windows.Forms.TextBox()
        Me.txtTempRangeU = New System.Windows.Forms.TextBox()
        Me.dtpDestinFromDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpDestinToDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpDestinFromTime = New System.Windows.Forms.DateTimePicker()
        Me.dtpDestinToTime = New System.Windows.Forms.DateTimePicker()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.btnCancle = New System.Windows.Forms.Button()
        Me.cbTempUnit = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'rbSampleNum
        '
        Me.rbSampleNum.AutoSize = True
        Me.rbSampleNum.Location = New System.Drawing.Point(22, 28)
        Me.rbSampleNum.Name = "rbSampleNum"
        Me.rbSampleNum.Size = New System.Drawing.Size(98, 16)
        Me.rbSampleNum.TabIndex = 1
        Me.rbSampleNum.TabStop = True
        Me.rbSampleNum.Text = "Sample Number"
        Me.rbSampleNum.UseVisualStyleBackColor = True
        '
        'rbDestinTime
        '
        Me.rbDestinTime.AutoSize = True
        Me.rbDestinTime.Location = New System.Drawing.Point(22, 66)
        Me.rbDestinTime.Name = "rbDestinTime"
        Me.rbDestinTime.Size = New System.Drawing.Size(102, 16)
        Me.rbDestinTime.TabIndex = 2
        Me.rbDestinTime.TabStop = True
        Me.rbDestinTime.Text = "Destination Time"
        Me.rbDestinTime.UseVisualStyleBackColor = True
        '
        'rbTempRange
        '
        Me.rbTempRange.AutoSize = True
        Me.rbTempRange.Location = New System.Drawing.Point(22, 106)
        Me.rbTempRange.Name = "rbTempRange"
        Me.rbTempRange.Size = New System.Drawing.Size(115, 16)
        Me.rbTempRange.TabIndex = 3
        Me.rbTempRange.TabStop = True
        Me.rbTempRange.Text = "Temperature Range"
        Me.rbTempRange.UseVisualStyleBackColor = True
        '
        'labSampleF
        '
        Me.labSampleF.AutoSize = True
        Me.labSampleF.Location = New System.Drawing.Point(168, 26)
        Me.labSampleF.Name = "labSampleF"
        Me.labSampleF.Size = New System.Drawing.Size(33, 12)
        Me.labSampleF.TabIndex = 4
        Me.labSampleF.Text = "From:"
        '
        'labTempU
        '
        Me.labTempU.AutoSize = True
        Me.labTempU.Location = New System.Drawing.Point(168, 105)
        Me.labTempU.Name = "labTempU"
        Me.labTempU.Size = New System.Drawing.Size(37, 12)
        Me.labTempU.TabIndex = 6
        Me.labTempU.Text = "Upper:"
        '
        'labSampleT
        '
        Me.labSampleT.AutoSize = True
        Me.labSampleT.Location = New System.Drawing.Point(346, 27)
        Me.labSampleT.Name = "labSampleT"
        Me.labSampleT.Size = New System.Drawing.Size(21, 12)
        Me.labSampleT.TabIndex = 7
        Me.labSampleT.Text = "To:"
        '
        'labTempL
        '
        Me.labTempL.AutoSize = True
        Me.labTempL.Location = New System.Drawing.Point(346, 105)
        Me.labTempL.Name = "labTempL"
        Me.labTempL.Size = New System.Drawing.Size(38, 12)
        Me.labTempL.TabIndex = 9
        Me.labTempL.Text = "Lower:"
        '
        'labDestinTT
        '
        Me.labDestinTT.AutoSize = True
        Me.labDestinTT.Location = New System.Drawing.Point(371, 65)
        Me.labDestinTT.Name = "labDestinTT"
        Me.labDestinTT.Size = New System.Drawing.Size(21, 12)
        Me.labDestinTT.TabIndex = 11
        Me.labDestinTT.Text = "To:"
        '
        'labDestinTF
        '
        Me.labDestinTF.AutoSize = True
        Me.labDestinTF.Location = New System.Drawing.Point(168, 64)
        Me.labDestinTF.Name = "labDestinTF"
        Me.labDestinTF.Size = New System.Drawing.Size(33, 12)
        Me.labDestinTF.TabIndex = 10
        Me.labDestinTF.Text = "From:"
        '
        'txtSampleF
        '
        Me.txtSampleF.Location = New System.Drawing.Point(207, 22)
        Me.txtSampleF.Name = "txtSampleF"
        Me.txtSampleF.Size = New System.Drawing.Size(100, 22)
        Me.txtSampleF.TabIndex = 12
        '
        'txtSampleT
        '
        Me.txtSampleT.Location = New System.Drawing.Point(373, 22)
        Me.txtSampleT.Name = "txtSampleT"
        Me.txtSampleT.Size = New System.Drawing.Size(100, 22)
        Me.txtSampleT.TabIndex = 13
        '
        'txtTempRangeL
        '
        Me.txtTempRangeL.Location = New System.Drawing.Point(390, 100)
        Me.txtTempRangeL.Name = "txtTempRangeL"
        Me.txtTempRangeL.Size = New System.Drawing.Size(100, 22)
        Me.txtTempRangeL.TabIndex = 15
        '
        'txtTempRangeU
        '
        Me.txtTempRangeU.Location = New System.Drawing.Point(207, 100)
        Me.txtTempRangeU.Name = "txtTempRangeU"
        Me.txtTempRangeU.Size = New System.Drawing.Size(100, 22)
        Me.txtTempRangeU.TabIndex = 14
        '
        'dtpDestinFromDate
        '
        Me.dtpDestinFromDate.CustomFormat = "yyyy-MM-dd"
        Me.dtpDestinFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDestinFromDate.Location = New System.Drawing.Point(207, 60)
        Me.dtpDestinFromDate.Name = "dtpDestinFromDate"
        Me.dtpDestinFromDate.ShowUpDown = True
        Me.dtpDestinFromDate.Size = New System.Drawing.Size(78, 22)
        Me.dtpDestinFromDate.TabIndex = 16
        '
        'dtpDestinToDate
        '
        Me.dtpDestinToDate.CustomFormat = "yyyy-MM-dd"
        Me.dtpDestinToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDestinToDate.Location = New System.Drawing.Point(398, 58)
        Me.dtpDestinToDate.Name = "dtpDestinToDate"
        Me.dtpDestinToDate.ShowUpDown = True
        Me.dtpDestinToDate.Size = New System.Drawing.Size(78, 22)
        Me.dtpDestinToDate.TabIndex = 17
        '
        'dtpDestinFromTime
        '
        Me.dtpDestinFromTime.CustomFormat = "HH:mm:ss"
        Me.dtpDestinFromTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDestinFromTime.Location = New System.Drawing.Point(283, 60)
        Me.dtpDestinFromTime.Name = "dtpDestinFromTime"
        Me.dtpDestinFromTime.ShowUpDown = True
        Me.dtpDestinFromTime.Size = New System.Drawing.Size(71, 22)
        Me.dtpDestinFromTime.TabIndex = 18
        '
        'dtpDestinToTime
        '
        Me.dtpDestinToTime.CustomFormat = "HH:mm:ss"
        Me.dtpDestinToTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDestinToTime.Location = New System.Drawing.Point(474, 58)
        Me.dtpDestinToTime.Name = "dtpDestinToTime"
        Me.dtpDestinToTime.ShowUpDown = True
        Me.dtpDestinToTime.Size = New System.Drawing.Size(71, 22)
        Me.dtpDestinToTime.TabIndex = 19
        '
        'btnSelect
        '
        Me.btnSelect.Location = New System.Drawing.Point(376, 133)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(75, 23)
        Me.btnSelect.TabIndex = 20
        Me.btnSelect.Text = "OK"
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'btnCancle
        '
        Me.btnCancle.Location = New System.Drawing.Point(470, 133)
        Me.btnCancle.Name = "btnCancle"
        Me.btnCancle.Size = New System.Drawing.Size(75, 23)
        Me.btnCancle.TabIndex = 21
        Me.btnCancle.Text = "Cancel"
        Me.btnCancle.UseVisualStyleBackColor = True
        '
        'cbTempUnit
        '
        Me.cbTempUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTempUnit.FormattingEnabled = True
        Me.cbTempUnit.Items.AddRange(New Object() {"C", "F", "K"})
        Me.cbTempUnit.Location = New System.Drawing.Point(496, 100)
        Me.cbTempUnit.Name = "cbTempUnit"
        Me.cbTempUnit.Size = New System.Drawing.Size(49, 20)
        Me.cbTempUnit.TabIndex = 22
        '
        'Filter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(589, 168)
        Me.Controls.Add(Me.cbTempUnit)
        Me.Controls.Add(Me.btnCancle)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.dtpDestinToTime)
        Me.Controls.Add(Me.dtpDestinFromTime)
        Me.Controls.Add(Me.dtpDestinToDate)
        Me.Controls.Add(Me.dtpDestinFromDate)
        Me.Controls.Add(Me.txtTempRangeL)
        Me.Controls.Add(Me.txtTempRangeU)
        Me.Controls.Add(Me.txtSampleT)
        Me.Controls.Add(Me.txtSampleF)
        Me.Controls.Add(Me.labDestinTT)
        Me.Controls.Add(Me.labDestinTF)
        Me.Controls.Add(Me.labTempL)
        Me.Controls.Add(Me.labSampleT)
        Me.Controls.Add(Me.labTempU)
        Me.Controls.Add(Me.labSampleF)
        Me.Controls.Add(Me.rbTempRange)
        Me.Controls.Add(Me.rbDestinTime)
        Me.Controls.Add(Me.rbSampleNum)
        Me.Name = "Filter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Range Select"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rbSampleNum As System.Windows.Forms.RadioButton
    Friend WithEvents rbDestinTime As System.Windows.Forms.RadioButton
    Friend WithEvents rbTempRange As System.Windows.Forms.RadioButton
    Friend WithEvents labSampleF As System.Windows.Forms.Label
    Friend WithEvents labTempU As System.Windows.Forms.Label
    Friend WithEvents labSampleT As System.Windows.Forms.Label
    Friend WithEvents labTempL As System.Windows.Forms.Label
    Friend WithEvents labDestinTT As System.Windows.Forms.Label
    Friend WithEvents labDestinTF As System.Windows.Forms.Label
    Friend WithEvents txtSampleF As System.Windows.Forms.TextBox
    Friend WithEvents txtSampleT As System.Windows.Forms.TextBox
    Friend WithEvents txtTempRangeL As System.Windows.Forms.TextBox
    Friend WithEvents txtTempRangeU As System.Windows.Forms.TextBox
    Friend WithEvents dtpDestinFromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpDestinToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpDestinFromTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpDestinToTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnCancle As System.Windows.Forms.Button
    Friend WithEvents cbTempUnit As System.Windows.Forms.ComboBox
End Class
