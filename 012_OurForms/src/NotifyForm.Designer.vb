<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NotifyForm
    Inherits Utilities.BaseForm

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
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.NToolbar1 = New Nevron.UI.WinForm.Controls.NToolbar()
        Me.NSaveCommand = New Nevron.UI.WinForm.Controls.NCommand()
        Me.NPrintCommand = New Nevron.UI.WinForm.Controls.NCommand()
        Me.NCommandBarsManager1 = New Nevron.UI.WinForm.Controls.NCommandBarsManager(Me.components)
        Me.NotifyControl1 = New OurControls.notifyControl()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnClose = New Nevron.UI.WinForm.Controls.NButton()
        CType(Me.NCommandBarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'NToolbar1
        '
        Me.NToolbar1.Commands.AddRange(New Nevron.UI.WinForm.Controls.NCommand() {Me.NSaveCommand, Me.NPrintCommand})
        Me.NToolbar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.NToolbar1.HasGripper = False
        Me.NToolbar1.Location = New System.Drawing.Point(0, 0)
        Me.NToolbar1.Name = "NToolbar1"
        Me.NToolbar1.Size = New System.Drawing.Size(48, 26)
        Me.NToolbar1.Text = "NToolbar1"
        '
        'NSaveCommand
        '
        Me.NSaveCommand.Properties.ImageInfo.Image = Global.OurForms.My.Resources.Resources.floppy_disk
        '
        'NPrintCommand
        '
        Me.NPrintCommand.Properties.ImageInfo.Image = Global.OurForms.My.Resources.Resources.printer
        '
        'NCommandBarsManager1
        '
        Me.NCommandBarsManager1.ParentControl = Me
        '
        'NotifyControl1
        '
        Me.NotifyControl1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NotifyControl1.AutoSize = True
        Me.NotifyControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.NotifyControl1.Location = New System.Drawing.Point(3, 3)
        Me.NotifyControl1.MinimumSize = New System.Drawing.Size(255, 150)
        Me.NotifyControl1.Name = "NotifyControl1"
        Me.NotifyControl1.Size = New System.Drawing.Size(256, 190)
        Me.NotifyControl1.TabIndex = 63
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.btnClose, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.NotifyControl1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 26)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(262, 233)
        Me.TableLayoutPanel1.TabIndex = 64
        '
        'btnClose
        '
        Me.btnClose.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnClose.Location = New System.Drawing.Point(69, 210)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(124, 22)
        Me.btnClose.TabIndex = 48
        Me.btnClose.Text = "OK"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'NotifyForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(262, 259)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.NToolbar1)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(289, 306)
        Me.Name = "NotifyForm"
        Me.Sizable = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "notifyForm"
        CType(Me.NCommandBarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents NCommandBarsManager1 As Nevron.UI.WinForm.Controls.NCommandBarsManager
    Friend WithEvents NToolbar1 As Nevron.UI.WinForm.Controls.NToolbar
    Friend WithEvents NSaveCommand As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents NPrintCommand As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents NotifyControl1 As OurControls.notifyControl
    Friend WithEvents btnClose As Nevron.UI.WinForm.Controls.NButton


End Class
