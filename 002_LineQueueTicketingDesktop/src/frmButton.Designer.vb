<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmButton
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            Me.Region = Nothing
            If (disposing AndAlso (components IsNot Nothing)) Then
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmButton))
		Me.lblTicketNum = New System.Windows.Forms.Label()
		Me.timLongPressTimer = New System.Windows.Forms.Timer(Me.components)
		Me.cmsContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.mnuPress = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnuControlPanel = New System.Windows.Forms.ToolStripMenuItem()
		Me.mnuSettings = New System.Windows.Forms.ToolStripMenuItem()
		Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
		Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
		Me.timOnTop = New System.Windows.Forms.Timer(Me.components)
		Me.laLoading = New LoadingAnimation()
		Me.timActivityMonitor = New System.Windows.Forms.Timer(Me.components)
		Me.cmsContext.SuspendLayout()
		Me.SuspendLayout()
		'
		'lblTicketNum
		'
		Me.lblTicketNum.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lblTicketNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTicketNum.ForeColor = System.Drawing.Color.White
		Me.lblTicketNum.Location = New System.Drawing.Point(0, 0)
		Me.lblTicketNum.Name = "lblTicketNum"
		Me.lblTicketNum.Size = New System.Drawing.Size(64, 64)
		Me.lblTicketNum.TabIndex = 0
		Me.lblTicketNum.Text = "--"
		Me.lblTicketNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'timLongPressTimer
		'
		Me.timLongPressTimer.Interval = 1000
		'
		'cmsContext
		'
		Me.cmsContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPress, Me.ToolStripSeparator1, Me.mnuControlPanel, Me.mnuSettings, Me.ToolStripSeparator2, Me.mnuExit})
		Me.cmsContext.Name = "cmsContext"
		Me.cmsContext.Size = New System.Drawing.Size(156, 104)
		'
		'mnuPress
		'
		Me.mnuPress.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
		Me.mnuPress.Name = "mnuPress"
		Me.mnuPress.Size = New System.Drawing.Size(155, 22)
		Me.mnuPress.Text = "&Press"
		'
		'ToolStripSeparator1
		'
		Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
		Me.ToolStripSeparator1.Size = New System.Drawing.Size(152, 6)
		'
		'mnuControlPanel
		'
		Me.mnuControlPanel.Name = "mnuControlPanel"
		Me.mnuControlPanel.Size = New System.Drawing.Size(155, 22)
		Me.mnuControlPanel.Text = "&Control Panel..."
		'
		'mnuSettings
		'
		Me.mnuSettings.Name = "mnuSettings"
		Me.mnuSettings.Size = New System.Drawing.Size(155, 22)
		Me.mnuSettings.Text = "&Settings..."
		'
		'ToolStripSeparator2
		'
		Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
		Me.ToolStripSeparator2.Size = New System.Drawing.Size(152, 6)
		'
		'mnuExit
		'
		Me.mnuExit.Name = "mnuExit"
		Me.mnuExit.Size = New System.Drawing.Size(155, 22)
		Me.mnuExit.Text = "E&xit"
		'
		'timOnTop
		'
		Me.timOnTop.Enabled = True
		Me.timOnTop.Interval = 1000
		'
		'laLoading
		'
		Me.laLoading.Dock = System.Windows.Forms.DockStyle.Fill
		Me.laLoading.ForeColor = System.Drawing.Color.White
		Me.laLoading.Location = New System.Drawing.Point(0, 0)
		Me.laLoading.Name = "laLoading"
		Me.laLoading.Size = New System.Drawing.Size(64, 64)
		Me.laLoading.TabIndex = 1
		Me.laLoading.Text = "LoadingAnimation1"
		'
		'frmButton
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.Color.Red
		Me.ClientSize = New System.Drawing.Size(64, 64)
		Me.ControlBox = False
		Me.Controls.Add(Me.lblTicketNum)
		Me.Controls.Add(Me.laLoading)
		Me.DoubleBuffered = True
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmButton"
		Me.ShowIcon = False
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Form1"
		Me.TopMost = True
		Me.cmsContext.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

	Friend WithEvents lblTicketNum As Windows.Forms.Label
	Private WithEvents timLongPressTimer As Windows.Forms.Timer
	Friend WithEvents laLoading As LoadingAnimation
	Friend WithEvents cmsContext As Windows.Forms.ContextMenuStrip
	Friend WithEvents mnuPress As Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator1 As Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuControlPanel As Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuSettings As Windows.Forms.ToolStripMenuItem
	Friend WithEvents ToolStripSeparator2 As Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuExit As Windows.Forms.ToolStripMenuItem
	Private WithEvents timOnTop As Windows.Forms.Timer
	Private WithEvents timActivityMonitor As Windows.Forms.Timer
End Class
