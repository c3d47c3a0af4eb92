<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmControlPanel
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmControlPanel))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lvInQueue = New System.Windows.Forms.ListView()
        Me.chTicketNumber = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chCreated = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lvNowServing = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.butInQueueDelete = New System.Windows.Forms.Button()
        Me.butNowServingDelete = New System.Windows.Forms.Button()
        Me.butClose = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.butRefresh = New System.Windows.Forms.Button()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(552, 26)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "NOW SERVING"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(277, 26)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "IN QUEUE"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lvInQueue
        '
        Me.lvInQueue.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chTicketNumber, Me.chCreated})
        Me.lvInQueue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvInQueue.FullRowSelect = True
        Me.lvInQueue.HideSelection = False
        Me.lvInQueue.Location = New System.Drawing.Point(0, 26)
        Me.lvInQueue.Name = "lvInQueue"
        Me.lvInQueue.Size = New System.Drawing.Size(277, 348)
        Me.lvInQueue.TabIndex = 3
        Me.lvInQueue.UseCompatibleStateImageBehavior = False
        Me.lvInQueue.View = System.Windows.Forms.View.Details
        '
        'chTicketNumber
        '
        Me.chTicketNumber.Text = "Ticket"
        '
        'chCreated
        '
        Me.chCreated.Text = "Created Date"
        Me.chCreated.Width = 150
        '
        'lvNowServing
        '
        Me.lvNowServing.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvNowServing.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvNowServing.FullRowSelect = True
        Me.lvNowServing.HideSelection = False
        Me.lvNowServing.Location = New System.Drawing.Point(0, 26)
        Me.lvNowServing.Name = "lvNowServing"
        Me.lvNowServing.Size = New System.Drawing.Size(552, 348)
        Me.lvNowServing.TabIndex = 4
        Me.lvNowServing.UseCompatibleStateImageBehavior = False
        Me.lvNowServing.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Ticket"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Created Date"
        Me.ColumnHeader2.Width = 150
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Acquired By"
        Me.ColumnHeader3.Width = 120
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Acquired Date"
        Me.ColumnHeader4.Width = 150
        '
        'butInQueueDelete
        '
        Me.butInQueueDelete.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.butInQueueDelete.Enabled = False
        Me.butInQueueDelete.Location = New System.Drawing.Point(0, 374)
        Me.butInQueueDelete.Name = "butInQueueDelete"
        Me.butInQueueDelete.Size = New System.Drawing.Size(277, 23)
        Me.butInQueueDelete.TabIndex = 5
        Me.butInQueueDelete.Text = "Delete Selected"
        Me.butInQueueDelete.UseVisualStyleBackColor = True
        '
        'butNowServingDelete
        '
        Me.butNowServingDelete.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.butNowServingDelete.Enabled = False
        Me.butNowServingDelete.Location = New System.Drawing.Point(0, 374)
        Me.butNowServingDelete.Name = "butNowServingDelete"
        Me.butNowServingDelete.Size = New System.Drawing.Size(552, 23)
        Me.butNowServingDelete.TabIndex = 6
        Me.butNowServingDelete.Text = "Delete Selected"
        Me.butNowServingDelete.UseVisualStyleBackColor = True
        '
        'butClose
        '
        Me.butClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.butClose.Location = New System.Drawing.Point(770, 415)
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(75, 23)
        Me.butClose.TabIndex = 7
        Me.butClose.Text = "&Close"
        Me.butClose.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 12)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lvInQueue)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.butInQueueDelete)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.lvNowServing)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.butNowServingDelete)
        Me.SplitContainer1.Size = New System.Drawing.Size(833, 397)
        Me.SplitContainer1.SplitterDistance = 277
        Me.SplitContainer1.TabIndex = 8
        '
        'butRefresh
        '
        Me.butRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butRefresh.Location = New System.Drawing.Point(12, 415)
        Me.butRefresh.Name = "butRefresh"
        Me.butRefresh.Size = New System.Drawing.Size(75, 23)
        Me.butRefresh.TabIndex = 9
        Me.butRefresh.Text = "&Refresh"
        Me.butRefresh.UseVisualStyleBackColor = True
        '
        'frmControlPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.butClose
        Me.ClientSize = New System.Drawing.Size(857, 450)
        Me.Controls.Add(Me.butRefresh)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.butClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmControlPanel"
        Me.Text = "Control Panel"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lvInQueue As System.Windows.Forms.ListView
    Friend WithEvents chTicketNumber As System.Windows.Forms.ColumnHeader
    Friend WithEvents chCreated As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvNowServing As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents butInQueueDelete As System.Windows.Forms.Button
    Friend WithEvents butNowServingDelete As System.Windows.Forms.Button
    Friend WithEvents butClose As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents butRefresh As System.Windows.Forms.Button
End Class
