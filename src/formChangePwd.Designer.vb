<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formChangePwd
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formChangePwd))
        Me.txtSNShow = New System.Windows.Forms.Label
        Me.txtLoggerIDShow = New System.Windows.Forms.Label
        Me.labSerialID = New System.Windows.Forms.Label
        Me.labLogID = New System.Windows.Forms.Label
        Me.labOldPwd = New System.Windows.Forms.Label
        Me.labNewPwd = New System.Windows.Forms.Label
        Me.labRtNewPwd = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.txtOldPwd = New System.Windows.Forms.TextBox
        Me.txtNewPwd = New System.Windows.Forms.TextBox
        Me.txtRtNewPwd = New System.Windows.Forms.TextBox
        Me.labOldInf = New System.Windows.Forms.Label
        Me.labNewInf = New System.Windows.Forms.Label
        Me.labRtNewInf = New System.Windows.Forms.Label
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
        'labOldPwd
        '
        resources.ApplyResources(Me.labOldPwd, "labOldPwd")
        Me.labOldPwd.Name = "labOldPwd"
        '
        'labNewPwd
        '
        resources.ApplyResources(Me.labNewPwd, "labNewPwd")
        Me.labNewPwd.Name = "labNewPwd"
        '
        'labRtNewPwd
        '
        resources.ApplyResources(Me.labRtNewPwd, "labRtNewPwd")
        Me.labRtNewPwd.Name = "labRtNewPwd"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'txtOldPwd
        '
        resources.ApplyResources(Me.txtOldPwd, "txtOldPwd")
        Me.txtOldPwd.Name = "txtOldPwd"
        '
        'txtNewPwd
        '
        resources.ApplyResources(Me.txtNewPwd, "txtNewPwd")
        Me.txtNewPwd.Name = "txtNewPwd"
        '
        'txtRtNewPwd
        '
        resources.ApplyResources(Me.txtRtNewPwd, "txtRtNewPwd")
        Me.txtRtNewPwd.Name = "txtRtNewPwd"
        '
        'labOldInf
        '
        Me.labOldInf.AutoEllipsis = True
        resources.ApplyResources(Me.labOldInf, "labOldInf")
        Me.labOldInf.ForeColor = System.Drawing.Color.Red
        Me.labOldInf.Name = "labOldInf"
        '
        'labNewInf
        '
        Me.labNewInf.AutoEllipsis = True
        resources.ApplyResources(Me.labNewInf, "labNewInf")
        Me.labNewInf.ForeColor = System.Drawing.Color.Red
        Me.labNewInf.Name = "labNewInf"
        '
        'labRtNewInf
        '
        Me.labRtNewInf.AutoEllipsis = True
        resources.ApplyResources(Me.labRtNewInf, "labRtNewInf")
        Me.labRtNewInf.ForeColor = System.Drawing.Color.Red
        Me.labRtNewInf.Name = "labRtNewInf"
        '
        'formChangePwd
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.labRtNewInf)
        Me.Controls.Add(Me.labNewInf)
        Me.Controls.Add(Me.labOldInf)
        Me.Controls.Add(Me.txtRtNewPwd)
        Me.Controls.Add(Me.txtNewPwd)
        Me.Controls.Add(Me.txtOldPwd)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.labRtNewPwd)
        Me.Controls.Add(Me.labNewPwd)
        Me.Controls.Add(Me.labOldPwd)
        Me.Controls.Add(Me.txtSNShow)
        Me.Controls.Add(Me.txtLoggerIDShow)
        Me.Controls.Add(Me.labSerialID)
        Me.Controls.Add(Me.labLogID)
        Me.Name = "formChangePwd"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSNShow As System.Windows.Forms.Label
    Friend WithEvents txtLoggerIDShow As System.Windows.Forms.Label
    Friend WithEvents labSerialID As System.Windows.Forms.Label
    Friend WithEvents labLogID As System.Windows.Forms.Label
    Friend WithEvents labOldPwd As System.Windows.Forms.Label
    Friend WithEvents labNewPwd As System.Windows.Forms.Label
    Friend WithEvents labRtNewPwd As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents txtOldPwd As System.Windows.Forms.TextBox
    Friend WithEvents txtNewPwd As System.Windows.Forms.TextBox
    Friend WithEvents txtRtNewPwd As System.Windows.Forms.TextBox
    Friend WithEvents labOldInf As System.Windows.Forms.Label
    Friend WithEvents labNewInf As System.Windows.Forms.Label
    Friend WithEvents labRtNewInf As System.Windows.Forms.Label
End Class
