<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Connect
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Connect))
        Me.btnAotuConnnect = New System.Windows.Forms.Button()
        Me.btnManConnect = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.cbComName = New System.Windows.Forms.ComboBox()
        Me.btnDisConnnect = New System.Windows.Forms.Button()
        Me.labComport = New System.Windows.Forms.Label()
        Me.pbarConnect = New System.Windows.Forms.ProgressBar()
        Me.labConnect = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.picConneted = New System.Windows.Forms.PictureBox()
        Me.picUnconnect = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picConneted, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picUnconnect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnAotuConnnect
        '
        Me.btnAotuConnnect.Image = My.Resources.Resources._auto
        resources.ApplyResources(Me.btnAotuConnnect, "btnAotuConnnect")
        Me.btnAotuConnnect.Name = "btnAotuConnnect"
        Me.btnAotuConnnect.UseVisualStyleBackColor = True
        '
        'btnManConnect
        '
        Me.btnManConnect.Image = My.Resources.Resources.Connected
        resources.ApplyResources(Me.btnManConnect, "btnManConnect")
        Me.btnManConnect.Name = "btnManConnect"
        Me.btnManConnect.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Image = My.Resources.Resources.close
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'cbComName
        '
        Me.cbComName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbComName.FormattingEnabled = True
        resources.ApplyResources(Me.cbComName, "cbComName")
        Me.cbComName.Name = "cbComName"
        '
        'btnDisConnnect
        '
        Me.btnDisConnnect.Image = My.Resources.Resources.unconnect
        resources.ApplyResources(Me.btnDisConnnect, "btnDisConnnect")
        Me.btnDisConnnect.Name = "btnDisConnnect"
        Me.btnDisConnnect.UseVisualStyleBackColor = True
        '
        'labComport
        '
        resources.ApplyResources(Me.labComport, "labComport")
        Me.labComport.Name = "labComport"
        '
        'pbarConnect
        '
        resources.ApplyResources(Me.pbarConnect, "pbarConnect")
        Me.pbarConnect.Name = "pbarConnect"
        '
        'labConnect
        '
        resources.ApplyResources(Me.labConnect, "labConnect")
        Me.labConnect.Name = "labConnect"
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.InitialImage = My.Resources.Resources.Connected
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'picConneted
        '
        Me.picConneted.Image = My.Resources.Resources.Connected
        resources.ApplyResources(Me.picConneted, "picConneted")
        Me.picConneted.InitialImage = My.Resources.Resources.Connected
        Me.picConneted.Name = "picConneted"
        Me.picConneted.TabStop = False
        '
        'picUnconnect
        '
        Me.picUnconnect.Image = My.Resources.Resources.unconnect
        resources.ApplyResources(Me.picUnconnect, "picUnconnect")
        Me.picUnconnect.InitialImage = My.Resources.Resources.Connected
        Me.picUnconnect.Name = "picUnconnect"
        Me.picUnconnect.TabStop = False
        '
        'Connect
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.picUnconnect)
        Me.Controls.Add(Me.picConneted)
        Me.Controls.Add(Me.labConnect)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.pbarConnect)
        Me.Controls.Add(Me.labComport)
        Me.Controls.Add(Me.btnDisConnnect)
        Me.Controls.Add(Me.cbComName)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnManConnect)
        Me.Controls.Add(Me.btnAotuConnnect)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Connect"
        Me.ShowIcon = False
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picConneted, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picUnconnect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnAotuConnnect As System.Windows.Forms.Button
    Friend WithEvents btnManConnect As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents cbComName As System.Windows.Forms.ComboBox
    Friend WithEvents btnDisConnnect As System.Windows.Forms.Button
    Friend WithEvents labComport As System.Windows.Forms.Label
    Friend WithEvents pbarConnect As System.Windows.Forms.ProgressBar
    Friend WithEvents labConnect As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents picConneted As System.Windows.Forms.PictureBox
    Friend WithEvents picUnconnect As System.Windows.Forms.PictureBox
End Class
