<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomerPopup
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.aslTicketNum = New LineQueueTicketingDesktop.AutoSizeLabel()
        Me.AutoSizeLabel1 = New LineQueueTicketingDesktop.AutoSizeLabel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.aslTicketNum, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.AutoSizeLabel1, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 12)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 66.66666!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(776, 426)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'aslTicketNum
        '
        Me.aslTicketNum.Dock = System.Windows.Forms.DockStyle.Fill
        Me.aslTicketNum.Location = New System.Drawing.Point(3, 144)
        Me.aslTicketNum.Name = "aslTicketNum"
        Me.aslTicketNum.Size = New System.Drawing.Size(770, 279)
        Me.aslTicketNum.TabIndex = 2
        Me.aslTicketNum.Text = "99"
        '
        'AutoSizeLabel1
        '
        Me.AutoSizeLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AutoSizeLabel1.Location = New System.Drawing.Point(3, 3)
        Me.AutoSizeLabel1.Name = "AutoSizeLabel1"
        Me.AutoSizeLabel1.Size = New System.Drawing.Size(770, 135)
        Me.AutoSizeLabel1.TabIndex = 0
        Me.AutoSizeLabel1.Text = "Now Serving"
        '
        'frmCustomerPopup
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.ControlBox = False
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCustomerPopup"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmCustomerPopup"
        Me.TopMost = True
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents AutoSizeLabel1 As AutoSizeLabel
    Private WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents aslTicketNum As AutoSizeLabel
End Class
