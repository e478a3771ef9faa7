<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PriceControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PriceControl))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.NNumericUpDown1 = New Nevron.UI.WinForm.Controls.NNumericUpDown
        Me.lblWarning = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.NNumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.Controls.Add(Me.NNumericUpDown1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblWarning, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.MaximumSize = New System.Drawing.Size(0, 24)
        Me.TableLayoutPanel1.MinimumSize = New System.Drawing.Size(0, 24)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(112, 24)
        Me.TableLayoutPanel1.TabIndex = 0
        Me.TableLayoutPanel1.TabStop = True
        '
        'NNumericUpDown1
        '
        Me.NNumericUpDown1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NNumericUpDown1.Location = New System.Drawing.Point(0, 2)
        Me.NNumericUpDown1.Margin = New System.Windows.Forms.Padding(0, 2, 3, 0)
        Me.NNumericUpDown1.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.NNumericUpDown1.MinimumSize = New System.Drawing.Size(90, 0)
        Me.NNumericUpDown1.Name = "NNumericUpDown1"
        Me.NNumericUpDown1.Size = New System.Drawing.Size(90, 20)
        Me.NNumericUpDown1.TabIndex = 0
        Me.NNumericUpDown1.Value = New Decimal(New Integer() {700, 0, 0, 0})
        '
        'lblWarning
        '
        Me.lblWarning.Anchor = System.Windows.Forms.AnchorStyles.Left
        DirectCast(Me.lblWarning.FillInfo, Nevron.UI.WinForm.Controls.NRenderInfo).Draw = False
        Me.lblWarning.Item.Image = CType(resources.GetObject("lblWarning.Item.Image"), System.Drawing.Image)
        Me.lblWarning.Location = New System.Drawing.Point(96, 4)
        Me.lblWarning.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblWarning.Name = "lblWarning"
        DirectCast(Me.lblWarning.ShadowInfo, Nevron.UI.WinForm.Controls.NRenderInfo).Draw = False
        Me.lblWarning.Size = New System.Drawing.Size(16, 16)
        Me.lblWarning.SizeToContent = True
        DirectCast(Me.lblWarning.StrokeInfo, Nevron.UI.WinForm.Controls.NRenderInfo).Draw = False
        Me.lblWarning.TabIndex = 1
        Me.lblWarning.TabStop = False
        Me.lblWarning.Visible = False
        '
        'PriceControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "PriceControl"
        Me.Size = New System.Drawing.Size(112, 24)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.NNumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents NNumericUpDown1 As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents lblWarning As Nevron.UI.WinForm.Controls.NRichTextLabel

End Class
