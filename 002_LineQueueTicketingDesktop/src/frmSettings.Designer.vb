<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtApiBaseUrl = New System.Windows.Forms.TextBox()
        Me.txtApiKey = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.butOk = New System.Windows.Forms.Button()
        Me.butCancel = New System.Windows.Forms.Button()
        Me.chkLockButtonPosition = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpGeneral = New System.Windows.Forms.TabPage()
        Me.tpServer = New System.Windows.Forms.TabPage()
        Me.tpSecondaryScreen = New System.Windows.Forms.TabPage()
        Me.chkSecondaryDisplayPlaySound = New System.Windows.Forms.CheckBox()
        Me.gbSecondaryScreenMargins = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.nudSecondaryDisplayMarginsBottom = New System.Windows.Forms.NumericUpDown()
        Me.nudSecondaryDisplayMarginsLeft = New System.Windows.Forms.NumericUpDown()
        Me.nudSecondaryDisplayMarginsRight = New System.Windows.Forms.NumericUpDown()
        Me.nudSecondaryDisplayMarginsTop = New System.Windows.Forms.NumericUpDown()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkSecondaryScreenEnable = New System.Windows.Forms.CheckBox()
        Me.TabControl1.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.tpServer.SuspendLayout()
        Me.tpSecondaryScreen.SuspendLayout()
        Me.gbSecondaryScreenMargins.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.nudSecondaryDisplayMarginsBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSecondaryDisplayMarginsLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSecondaryDisplayMarginsRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSecondaryDisplayMarginsTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "API Base Url:"
        '
        'txtApiBaseUrl
        '
        Me.txtApiBaseUrl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtApiBaseUrl.Location = New System.Drawing.Point(79, 6)
        Me.txtApiBaseUrl.Name = "txtApiBaseUrl"
        Me.txtApiBaseUrl.Size = New System.Drawing.Size(263, 20)
        Me.txtApiBaseUrl.TabIndex = 1
        '
        'txtApiKey
        '
        Me.txtApiKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtApiKey.Location = New System.Drawing.Point(79, 32)
        Me.txtApiKey.Name = "txtApiKey"
        Me.txtApiKey.Size = New System.Drawing.Size(263, 20)
        Me.txtApiKey.TabIndex = 3
        Me.txtApiKey.UseSystemPasswordChar = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "API Key:"
        '
        'butOk
        '
        Me.butOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.butOk.Location = New System.Drawing.Point(212, 200)
        Me.butOk.Name = "butOk"
        Me.butOk.Size = New System.Drawing.Size(75, 23)
        Me.butOk.TabIndex = 4
        Me.butOk.Text = "&OK"
        Me.butOk.UseVisualStyleBackColor = True
        '
        'butCancel
        '
        Me.butCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.butCancel.Location = New System.Drawing.Point(293, 200)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(75, 23)
        Me.butCancel.TabIndex = 5
        Me.butCancel.Text = "&Cancel"
        Me.butCancel.UseVisualStyleBackColor = True
        '
        'chkLockButtonPosition
        '
        Me.chkLockButtonPosition.AutoSize = True
        Me.chkLockButtonPosition.Location = New System.Drawing.Point(6, 6)
        Me.chkLockButtonPosition.Name = "chkLockButtonPosition"
        Me.chkLockButtonPosition.Size = New System.Drawing.Size(124, 17)
        Me.chkLockButtonPosition.TabIndex = 6
        Me.chkLockButtonPosition.Text = "Lock Button Position"
        Me.chkLockButtonPosition.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tpGeneral)
        Me.TabControl1.Controls.Add(Me.tpServer)
        Me.TabControl1.Controls.Add(Me.tpSecondaryScreen)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(356, 182)
        Me.TabControl1.TabIndex = 7
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.chkLockButtonPosition)
        Me.tpGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGeneral.Size = New System.Drawing.Size(348, 156)
        Me.tpGeneral.TabIndex = 2
        Me.tpGeneral.Text = "General"
        Me.tpGeneral.UseVisualStyleBackColor = True
        '
        'tpServer
        '
        Me.tpServer.Controls.Add(Me.Label1)
        Me.tpServer.Controls.Add(Me.txtApiBaseUrl)
        Me.tpServer.Controls.Add(Me.Label2)
        Me.tpServer.Controls.Add(Me.txtApiKey)
        Me.tpServer.Location = New System.Drawing.Point(4, 22)
        Me.tpServer.Name = "tpServer"
        Me.tpServer.Padding = New System.Windows.Forms.Padding(3)
        Me.tpServer.Size = New System.Drawing.Size(348, 156)
        Me.tpServer.TabIndex = 0
        Me.tpServer.Text = "Server"
        Me.tpServer.UseVisualStyleBackColor = True
        '
        'tpSecondaryScreen
        '
        Me.tpSecondaryScreen.Controls.Add(Me.chkSecondaryDisplayPlaySound)
        Me.tpSecondaryScreen.Controls.Add(Me.gbSecondaryScreenMargins)
        Me.tpSecondaryScreen.Controls.Add(Me.chkSecondaryScreenEnable)
        Me.tpSecondaryScreen.Location = New System.Drawing.Point(4, 22)
        Me.tpSecondaryScreen.Name = "tpSecondaryScreen"
        Me.tpSecondaryScreen.Padding = New System.Windows.Forms.Padding(3)
        Me.tpSecondaryScreen.Size = New System.Drawing.Size(348, 156)
        Me.tpSecondaryScreen.TabIndex = 1
        Me.tpSecondaryScreen.Text = "Secondary Screen"
        Me.tpSecondaryScreen.UseVisualStyleBackColor = True
        '
        'chkSecondaryDisplayPlaySound
        '
        Me.chkSecondaryDisplayPlaySound.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkSecondaryDisplayPlaySound.AutoSize = True
        Me.chkSecondaryDisplayPlaySound.Checked = True
        Me.chkSecondaryDisplayPlaySound.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSecondaryDisplayPlaySound.Enabled = False
        Me.chkSecondaryDisplayPlaySound.Location = New System.Drawing.Point(6, 133)
        Me.chkSecondaryDisplayPlaySound.Name = "chkSecondaryDisplayPlaySound"
        Me.chkSecondaryDisplayPlaySound.Size = New System.Drawing.Size(80, 17)
        Me.chkSecondaryDisplayPlaySound.TabIndex = 2
        Me.chkSecondaryDisplayPlaySound.Text = "Play Sound"
        Me.chkSecondaryDisplayPlaySound.UseVisualStyleBackColor = True
        '
        'gbSecondaryScreenMargins
        '
        Me.gbSecondaryScreenMargins.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbSecondaryScreenMargins.Controls.Add(Me.TableLayoutPanel1)
        Me.gbSecondaryScreenMargins.Enabled = False
        Me.gbSecondaryScreenMargins.Location = New System.Drawing.Point(6, 29)
        Me.gbSecondaryScreenMargins.Name = "gbSecondaryScreenMargins"
        Me.gbSecondaryScreenMargins.Size = New System.Drawing.Size(336, 98)
        Me.gbSecondaryScreenMargins.TabIndex = 1
        Me.gbSecondaryScreenMargins.TabStop = False
        Me.gbSecondaryScreenMargins.Text = "Margins"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.nudSecondaryDisplayMarginsBottom, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.nudSecondaryDisplayMarginsLeft, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.nudSecondaryDisplayMarginsRight, 4, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.nudSecondaryDisplayMarginsTop, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(330, 79)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'nudSecondaryDisplayMarginsBottom
        '
        Me.nudSecondaryDisplayMarginsBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nudSecondaryDisplayMarginsBottom.Location = New System.Drawing.Point(132, 58)
        Me.nudSecondaryDisplayMarginsBottom.Margin = New System.Windows.Forms.Padding(0)
        Me.nudSecondaryDisplayMarginsBottom.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudSecondaryDisplayMarginsBottom.Name = "nudSecondaryDisplayMarginsBottom"
        Me.nudSecondaryDisplayMarginsBottom.Size = New System.Drawing.Size(66, 20)
        Me.nudSecondaryDisplayMarginsBottom.TabIndex = 5
        Me.nudSecondaryDisplayMarginsBottom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudSecondaryDisplayMarginsLeft
        '
        Me.nudSecondaryDisplayMarginsLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nudSecondaryDisplayMarginsLeft.Location = New System.Drawing.Point(0, 29)
        Me.nudSecondaryDisplayMarginsLeft.Margin = New System.Windows.Forms.Padding(0)
        Me.nudSecondaryDisplayMarginsLeft.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudSecondaryDisplayMarginsLeft.Name = "nudSecondaryDisplayMarginsLeft"
        Me.nudSecondaryDisplayMarginsLeft.Size = New System.Drawing.Size(66, 20)
        Me.nudSecondaryDisplayMarginsLeft.TabIndex = 2
        Me.nudSecondaryDisplayMarginsLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudSecondaryDisplayMarginsRight
        '
        Me.nudSecondaryDisplayMarginsRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nudSecondaryDisplayMarginsRight.Location = New System.Drawing.Point(264, 29)
        Me.nudSecondaryDisplayMarginsRight.Margin = New System.Windows.Forms.Padding(0)
        Me.nudSecondaryDisplayMarginsRight.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudSecondaryDisplayMarginsRight.Name = "nudSecondaryDisplayMarginsRight"
        Me.nudSecondaryDisplayMarginsRight.Size = New System.Drawing.Size(66, 20)
        Me.nudSecondaryDisplayMarginsRight.TabIndex = 4
        Me.nudSecondaryDisplayMarginsRight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'nudSecondaryDisplayMarginsTop
        '
        Me.nudSecondaryDisplayMarginsTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nudSecondaryDisplayMarginsTop.Location = New System.Drawing.Point(132, 0)
        Me.nudSecondaryDisplayMarginsTop.Margin = New System.Windows.Forms.Padding(0)
        Me.nudSecondaryDisplayMarginsTop.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nudSecondaryDisplayMarginsTop.Name = "nudSecondaryDisplayMarginsTop"
        Me.nudSecondaryDisplayMarginsTop.Size = New System.Drawing.Size(66, 20)
        Me.nudSecondaryDisplayMarginsTop.TabIndex = 3
        Me.nudSecondaryDisplayMarginsTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Silver
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel1, 3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(66, 20)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.TableLayoutPanel1.SetRowSpan(Me.Panel1, 3)
        Me.Panel1.Size = New System.Drawing.Size(198, 38)
        Me.Panel1.TabIndex = 6
        '
        'chkSecondaryScreenEnable
        '
        Me.chkSecondaryScreenEnable.AutoSize = True
        Me.chkSecondaryScreenEnable.Location = New System.Drawing.Point(6, 6)
        Me.chkSecondaryScreenEnable.Name = "chkSecondaryScreenEnable"
        Me.chkSecondaryScreenEnable.Size = New System.Drawing.Size(59, 17)
        Me.chkSecondaryScreenEnable.TabIndex = 0
        Me.chkSecondaryScreenEnable.Text = "Enable"
        Me.chkSecondaryScreenEnable.UseVisualStyleBackColor = True
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(380, 235)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.butCancel)
        Me.Controls.Add(Me.butOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.Text = "Settings"
        Me.TabControl1.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.tpGeneral.PerformLayout()
        Me.tpServer.ResumeLayout(False)
        Me.tpServer.PerformLayout()
        Me.tpSecondaryScreen.ResumeLayout(False)
        Me.tpSecondaryScreen.PerformLayout()
        Me.gbSecondaryScreenMargins.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.nudSecondaryDisplayMarginsBottom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSecondaryDisplayMarginsLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSecondaryDisplayMarginsRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSecondaryDisplayMarginsTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtApiBaseUrl As System.Windows.Forms.TextBox
    Friend WithEvents txtApiKey As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents butOk As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button
    Friend WithEvents chkLockButtonPosition As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpServer As System.Windows.Forms.TabPage
    Friend WithEvents tpSecondaryScreen As System.Windows.Forms.TabPage
    Friend WithEvents gbSecondaryScreenMargins As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents nudSecondaryDisplayMarginsBottom As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudSecondaryDisplayMarginsLeft As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudSecondaryDisplayMarginsRight As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudSecondaryDisplayMarginsTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkSecondaryScreenEnable As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents chkSecondaryDisplayPlaySound As System.Windows.Forms.CheckBox
End Class
