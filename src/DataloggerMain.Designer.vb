<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataloggerMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DataloggerMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MI2Strip1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MI2Strip2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MI2Strip3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MI3Strip1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MI3Strip2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MI3Strip3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.UART = New System.IO.Ports.SerialPort(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3, Me.MenuItem4})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'MenuItem1
        '
        Me.MenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConnectToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.MenuItem1.Name = "MenuItem1"
        resources.ApplyResources(Me.MenuItem1, "MenuItem1")
        '
        'ConnectToolStripMenuItem
        '
        Me.ConnectToolStripMenuItem.Name = "ConnectToolStripMenuItem"
        resources.ApplyResources(Me.ConnectToolStripMenuItem, "ConnectToolStripMenuItem")
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        resources.ApplyResources(Me.ExitToolStripMenuItem, "ExitToolStripMenuItem")
        '
        'MenuItem2
        '
        Me.MenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MI2Strip1, Me.MI2Strip2, Me.MI2Strip3})
        Me.MenuItem2.Name = "MenuItem2"
        resources.ApplyResources(Me.MenuItem2, "MenuItem2")
        '
        'MI2Strip1
        '
        Me.MI2Strip1.Name = "MI2Strip1"
        resources.ApplyResources(Me.MI2Strip1, "MI2Strip1")
        '
        'MI2Strip2
        '
        Me.MI2Strip2.Name = "MI2Strip2"
        resources.ApplyResources(Me.MI2Strip2, "MI2Strip2")
        '
        'MI2Strip3
        '
        Me.MI2Strip3.Name = "MI2Strip3"
        resources.ApplyResources(Me.MI2Strip3, "MI2Strip3")
        '
        'MenuItem3
        '
        Me.MenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MI3Strip1, Me.MI3Strip2, Me.MI3Strip3})
        Me.MenuItem3.Name = "MenuItem3"
        resources.ApplyResources(Me.MenuItem3, "MenuItem3")
        '
        'MI3Strip1
        '
        Me.MI3Strip1.Name = "MI3Strip1"
        resources.ApplyResources(Me.MI3Strip1, "MI3Strip1")
        '
        'MI3Strip2
        '
        Me.MI3Strip2.Name = "MI3Strip2"
        resources.ApplyResources(Me.MI3Strip2, "MI3Strip2")
        '
        'MI3Strip3
        '
        Me.MI3Strip3.Name = "MI3Strip3"
        resources.ApplyResources(Me.MI3Strip3, "MI3Strip3")
        '
        'MenuItem4
        '
        Me.MenuItem4.Name = "MenuItem4"
        resources.ApplyResources(Me.MenuItem4, "MenuItem4")
        '
        'Timer1
        '
        Me.Timer1.Interval = 1
        '
        'DataloggerMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.MenuStrip1)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "DataloggerMain"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MI2Strip1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MI2Strip2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MI2Strip3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MI3Strip1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MI3Strip2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MI3Strip3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents UART As System.IO.Ports.SerialPort
    Friend WithEvents ConnectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
