Imports System.ComponentModel
Imports Nevron.UI.WinForm.Controls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class lotCtrl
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(lotCtrl))
    Me.nudLot = New Nevron.UI.WinForm.Controls.NNumericUpDown()
    Me.nudAmount = New Nevron.UI.WinForm.Controls.NNumericUpDown()
    Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
    Me.lblLots = New System.Windows.Forms.Label()
    Me.lblAmount = New System.Windows.Forms.Label()
    Me.lblWarning = New Nevron.UI.WinForm.Controls.NRichTextLabel()
    Me.NTooltip1 = New Nevron.UI.WinForm.Controls.NTooltip()
    CType(Me.nudLot, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.nudAmount, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.TableLayoutPanel1.SuspendLayout()
    CType(Me.lblWarning, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'nudLot
    '
    Me.nudLot.Anchor = System.Windows.Forms.AnchorStyles.Left
    Me.nudLot.Location = New System.Drawing.Point(36, 3)
    Me.nudLot.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
    Me.nudLot.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
    Me.nudLot.MaximumSize = New System.Drawing.Size(75, 0)
    Me.nudLot.MinimumSize = New System.Drawing.Size(60, 0)
    Me.nudLot.Name = "nudLot"
    Me.nudLot.Size = New System.Drawing.Size(70, 20)
    Me.nudLot.TabIndex = 1
    Me.nudLot.Value = New Decimal(New Integer() {1, 0, 0, 0})
    '
    'nudAmount
    '
    Me.nudAmount.Increment = New Decimal(New Integer() {5000, 0, 0, 0})
    Me.nudAmount.Location = New System.Drawing.Point(158, 3)
    Me.nudAmount.Margin = New System.Windows.Forms.Padding(0)
    Me.nudAmount.MaximumSize = New System.Drawing.Size(100, 0)
    Me.nudAmount.MinimumSize = New System.Drawing.Size(70, 0)
    Me.nudAmount.Name = "nudAmount"
    Me.nudAmount.Size = New System.Drawing.Size(100, 20)
    Me.nudAmount.TabIndex = 2
    Me.nudAmount.ThousandsSeparator = True
    '
    'TableLayoutPanel1
    '
    Me.TableLayoutPanel1.Anchor = System.Windows.Forms.AnchorStyles.Left
    Me.TableLayoutPanel1.AutoSize = True
    Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    Me.TableLayoutPanel1.ColumnCount = 7
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
    Me.TableLayoutPanel1.Controls.Add(Me.lblLots, 0, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.nudAmount, 3, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.lblAmount, 2, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.nudLot, 1, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.lblWarning, 6, 0)
    Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
    Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
    Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
    Me.TableLayoutPanel1.Padding = New System.Windows.Forms.Padding(3)
    Me.TableLayoutPanel1.RowCount = 1
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
    Me.TableLayoutPanel1.Size = New System.Drawing.Size(291, 26)
    Me.TableLayoutPanel1.TabIndex = 0
    '
    'lblLots
    '
    Me.lblLots.Anchor = System.Windows.Forms.AnchorStyles.Left
    Me.lblLots.AutoSize = True
    Me.lblLots.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.lblLots.Location = New System.Drawing.Point(3, 6)
    Me.lblLots.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
    Me.lblLots.Name = "lblLots"
    Me.lblLots.Size = New System.Drawing.Size(27, 13)
    Me.lblLots.TabIndex = 34
    Me.lblLots.Text = "Lots"
    '
    'lblAmount
    '
    Me.lblAmount.Anchor = System.Windows.Forms.AnchorStyles.Left
    Me.lblAmount.AutoSize = True
    Me.lblAmount.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.lblAmount.Location = New System.Drawing.Point(112, 6)
    Me.lblAmount.Name = "lblAmount"
    Me.lblAmount.Size = New System.Drawing.Size(43, 13)
    Me.lblAmount.TabIndex = 35
    Me.lblAmount.Text = "Amount"
    '
    'lblWarning
    '
    Me.lblWarning.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lblWarning.FillInfo.Draw = False
    Me.lblWarning.Item.Image = CType(resources.GetObject("lblWarning.Item.Image"), System.Drawing.Image)
    Me.lblWarning.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.AntiAlias
    Me.lblWarning.Location = New System.Drawing.Point(262, 3)
    Me.lblWarning.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
    Me.lblWarning.Name = "lblWarning"
    Me.lblWarning.ShadowInfo.Draw = False
    Me.lblWarning.Size = New System.Drawing.Size(26, 20)
    Me.lblWarning.StrokeInfo.Draw = False
    Me.lblWarning.TabIndex = 36
    Me.lblWarning.TabStop = False
    '
    'NTooltip1
    '
    Me.NTooltip1.Content.AutoSizeMask = Nevron.UI.AutoSizeMask.Width
    Me.NTooltip1.Content.ImageAlign = System.Drawing.ContentAlignment.TopLeft
    Me.NTooltip1.Content.TextAlign = System.Drawing.ContentAlignment.TopLeft
    Me.NTooltip1.Content.TreatAsOneEntity = False
    Me.NTooltip1.Heading.AutoSizeMask = Nevron.UI.AutoSizeMask.Width
    Me.NTooltip1.Heading.ImageAlign = System.Drawing.ContentAlignment.TopLeft
    Me.NTooltip1.Heading.TextAlign = System.Drawing.ContentAlignment.TopLeft
    Me.NTooltip1.Heading.TreatAsOneEntity = False
    Me.NTooltip1.HideDelay = 100
    Me.NTooltip1.ShowDelay = 700
    '
    'lotCtrl
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.AutoSize = True
    Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    Me.Controls.Add(Me.TableLayoutPanel1)
    Me.Margin = New System.Windows.Forms.Padding(0)
    Me.MaximumSize = New System.Drawing.Size(0, 29)
    Me.MinimumSize = New System.Drawing.Size(0, 29)
    Me.Name = "lotCtrl"
    Me.Size = New System.Drawing.Size(291, 29)
    CType(Me.nudLot, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.nudAmount, System.ComponentModel.ISupportInitialize).EndInit()
    Me.TableLayoutPanel1.ResumeLayout(False)
    Me.TableLayoutPanel1.PerformLayout()
    CType(Me.lblWarning, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
    Friend WithEvents nudLot As NNumericUpDown
    Friend WithEvents nudAmount As NNumericUpDown
  Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents lblAmount As System.Windows.Forms.Label
  Friend WithEvents lblLots As System.Windows.Forms.Label
  Friend WithEvents NTooltip1 As Nevron.UI.WinForm.Controls.NTooltip
  Friend WithEvents lblWarning As NRichTextLabel
End Class
