<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Verify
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Verify))
        Me.labLogID = New System.Windows.Forms.Label
        Me.labSerialID = New System.Windows.Forms.Label
        Me.labPwd = New System.Windows.Forms.Label
        Me.txtLoggerIDShow = New System.Windows.Forms.Label
        Me.txtSNShow = New System.Windows.Forms.Label
        Me.txtPwd = New System.Windows.Forms.TextBox
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'labLogID
        '
        resources.ApplyResources(Me.labLogID, "labLogID")
        Me.labLogID.Name = "labLogID"
        '
        'labSerialID
        '
        resources.ApplyResources(Me.labSerialID, "labSerialID")
        Me.labSerialID.Name = "labSerialID"
        '
        'labPwd
        '
        resources.ApplyResources(Me.labPwd, "labPwd")
        Me.labPwd.Name = "labPwd"
        '
        'txtLoggerIDShow
        '
        resources.ApplyResources(Me.txtLoggerIDShow, "txtLoggerIDShow")
        Me.txtLoggerIDShow.Name = "txtLoggerIDShow"
        '
        'txtSNShow
        '
        resources.ApplyResources(Me.txtSNShow, "txtSNShow")
        Me.txtSNShow.Name = "txtSNShow"
        '
        'txtPwd
        '
        resources.ApplyResources(Me.txtPwd, "txtPwd")
        Me.txtPwd.Name = "txtPwd"
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Verify
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.txtPwd)
        Me.Controls.Add(Me.txtSNShow)
        Me.Controls.Add(Me.txtLoggerIDShow)
        Me.Controls.Add(Me.labPwd)
        Me.Controls.Add(Me.labSerialID)
        Me.Controls.Add(Me.labLogID)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Verify"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labLogID As System.Windows.Forms.Label
    Friend WithEvents labSerialID As System.Windows.Forms.Label
    Friend WithEvents labPwd As System.Windows.Forms.Label
    Friend WithEvents txtLoggerIDShow As System.Windows.Forms.Label
    Friend WithEvents txtSNShow As System.Windows.Forms.Label
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
