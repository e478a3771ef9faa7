<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MarketSlippageCtrl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MarketSlippageCtrl))
        Me.nudMarketSlippage = New Nevron.UI.WinForm.Controls.NNumericUpDown()
        Me.NCheckBoxMarketSlippage = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblGTS = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.nudGTS = New Nevron.UI.WinForm.Controls.NNumericUpDown()
        Me.lblWarning = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        CType(Me.nudMarketSlippage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.lblGTS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGTS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'nudMarketSlippage
        '
        Me.nudMarketSlippage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nudMarketSlippage.Enabled = False
        Me.nudMarketSlippage.Location = New System.Drawing.Point(106, 0)
        Me.nudMarketSlippage.Margin = New System.Windows.Forms.Padding(0)
        Me.nudMarketSlippage.MaximumSize = New System.Drawing.Size(70, 0)
        Me.nudMarketSlippage.Name = "nudMarketSlippage"
        Me.nudMarketSlippage.Size = New System.Drawing.Size(70, 20)
        Me.nudMarketSlippage.TabIndex = 10
        '
        'NCheckBoxMarketSlippage
        '
        Me.NCheckBoxMarketSlippage.AutoSize = True
        Me.NCheckBoxMarketSlippage.ButtonProperties.BorderOffset = 2
        Me.NCheckBoxMarketSlippage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NCheckBoxMarketSlippage.Location = New System.Drawing.Point(0, 0)
        Me.NCheckBoxMarketSlippage.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.NCheckBoxMarketSlippage.Name = "NCheckBoxMarketSlippage"
        Me.NCheckBoxMarketSlippage.Size = New System.Drawing.Size(103, 20)
        Me.NCheckBoxMarketSlippage.TabIndex = 9
        Me.NCheckBoxMarketSlippage.Text = "Market Slippage"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 6
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.nudMarketSlippage, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.NCheckBoxMarketSlippage, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblGTS, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.nudGTS, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblWarning, 5, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(306, 20)
        Me.TableLayoutPanel1.TabIndex = 11
        '
        'lblGTS
        '
        Me.lblGTS.FillInfo.Draw = False
        Me.lblGTS.Location = New System.Drawing.Point(186, 3)
        Me.lblGTS.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.lblGTS.Name = "lblGTS"
        Me.lblGTS.ShadowInfo.Draw = False
        Me.lblGTS.Size = New System.Drawing.Size(21, 13)
        Me.lblGTS.SizeToContent = True
        Me.lblGTS.StrokeInfo.Draw = False
        Me.lblGTS.TabIndex = 12
        Me.lblGTS.Text = "GTS"
        '
        'nudGTS
        '
        Me.nudGTS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nudGTS.Enabled = False
        Me.nudGTS.Location = New System.Drawing.Point(216, 0)
        Me.nudGTS.Margin = New System.Windows.Forms.Padding(0)
        Me.nudGTS.MaximumSize = New System.Drawing.Size(70, 0)
        Me.nudGTS.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudGTS.Name = "nudGTS"
        Me.nudGTS.Size = New System.Drawing.Size(70, 20)
        Me.nudGTS.TabIndex = 11
        Me.nudGTS.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblWarning
        '
        Me.lblWarning.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblWarning.FillInfo.Draw = False
        Me.lblWarning.Item.Image = CType(resources.GetObject("lblWarning.Item.Image"), System.Drawing.Image)
        Me.lblWarning.Location = New System.Drawing.Point(289, 0)
        Me.lblWarning.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.ShadowInfo.Draw = False
        Me.lblWarning.Size = New System.Drawing.Size(16, 16)
        Me.lblWarning.SizeToContent = True
        Me.lblWarning.StrokeInfo.Draw = False
        Me.lblWarning.TabIndex = 13
        Me.lblWarning.TabStop = False
        Me.lblWarning.Visible = False
        '
        'MarketSlippageCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "MarketSlippageCtrl"
        Me.Size = New System.Drawing.Size(306, 20)
        CType(Me.nudMarketSlippage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.lblGTS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGTS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents nudMarketSlippage As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents NCheckBoxMarketSlippage As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents nudGTS As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents lblGTS As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblWarning As Nevron.UI.WinForm.Controls.NRichTextLabel

End Class
