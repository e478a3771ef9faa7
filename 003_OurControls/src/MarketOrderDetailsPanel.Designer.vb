<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MarketOrderDetailsPanel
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblWarningMarket = New System.Windows.Forms.Label()
        Me.TableLayoutPanelOneclick = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOneClickAmt1 = New Nevron.UI.WinForm.Controls.NButton()
        Me.btnOneClickAmt2 = New Nevron.UI.WinForm.Controls.NButton()
        Me.btnOneClickAmt3 = New Nevron.UI.WinForm.Controls.NButton()
        Me.btnSetDefaults = New Nevron.UI.WinForm.Controls.NButton()
        Me.lblOneClickExecMarket = New System.Windows.Forms.Label()
        Me.ProtectionControl1 = New OurControls.ProtectionControl()
        Me.MarketSlippageCtrl1 = New OurControls.MarketSlippageCtrl()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanelOneclick.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblWarningMarket, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ProtectionControl1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanelOneclick, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblOneClickExecMarket, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.MarketSlippageCtrl1, 0, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 38.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(456, 250)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'lblWarningMarket
        '
        Me.lblWarningMarket.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWarningMarket.ForeColor = System.Drawing.Color.Red
        Me.lblWarningMarket.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblWarningMarket.Location = New System.Drawing.Point(3, 5)
        Me.lblWarningMarket.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.lblWarningMarket.Name = "lblWarningMarket"
        Me.lblWarningMarket.Size = New System.Drawing.Size(450, 16)
        Me.lblWarningMarket.TabIndex = 306
        Me.lblWarningMarket.Text = "Warning: Market orders are subject to extreme fills. "
        Me.lblWarningMarket.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TableLayoutPanelOneclick
        '
        Me.TableLayoutPanelOneclick.AutoSize = True
        Me.TableLayoutPanelOneclick.ColumnCount = 4
        Me.TableLayoutPanelOneclick.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelOneclick.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelOneclick.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelOneclick.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelOneclick.Controls.Add(Me.btnOneClickAmt1, 0, 0)
        Me.TableLayoutPanelOneclick.Controls.Add(Me.btnOneClickAmt2, 1, 0)
        Me.TableLayoutPanelOneclick.Controls.Add(Me.btnOneClickAmt3, 2, 0)
        Me.TableLayoutPanelOneclick.Controls.Add(Me.btnSetDefaults, 3, 0)
        Me.TableLayoutPanelOneclick.Location = New System.Drawing.Point(3, 215)
        Me.TableLayoutPanelOneclick.Name = "TableLayoutPanelOneclick"
        Me.TableLayoutPanelOneclick.RowCount = 1
        Me.TableLayoutPanelOneclick.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelOneclick.Size = New System.Drawing.Size(372, 32)
        Me.TableLayoutPanelOneclick.TabIndex = 308
        '
        'btnOneClickAmt1
        '
        Me.btnOneClickAmt1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnOneClickAmt1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnOneClickAmt1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOneClickAmt1.Location = New System.Drawing.Point(3, 3)
        Me.btnOneClickAmt1.Name = "btnOneClickAmt1"
        Me.btnOneClickAmt1.Size = New System.Drawing.Size(91, 26)
        Me.btnOneClickAmt1.TabIndex = 3
        Me.btnOneClickAmt1.Text = "Buy 100,000,00"
        Me.btnOneClickAmt1.UseVisualStyleBackColor = False
        '
        'btnOneClickAmt2
        '
        Me.btnOneClickAmt2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnOneClickAmt2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnOneClickAmt2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOneClickAmt2.Location = New System.Drawing.Point(100, 3)
        Me.btnOneClickAmt2.Name = "btnOneClickAmt2"
        Me.btnOneClickAmt2.Size = New System.Drawing.Size(91, 26)
        Me.btnOneClickAmt2.TabIndex = 4
        Me.btnOneClickAmt2.Text = "Default Amount 2"
        Me.btnOneClickAmt2.UseVisualStyleBackColor = False
        '
        'btnOneClickAmt3
        '
        Me.btnOneClickAmt3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnOneClickAmt3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnOneClickAmt3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOneClickAmt3.Location = New System.Drawing.Point(197, 3)
        Me.btnOneClickAmt3.Name = "btnOneClickAmt3"
        Me.btnOneClickAmt3.Size = New System.Drawing.Size(91, 26)
        Me.btnOneClickAmt3.TabIndex = 5
        Me.btnOneClickAmt3.Text = "Default Amount 3"
        Me.btnOneClickAmt3.UseVisualStyleBackColor = False
        '
        'btnSetDefaults
        '
        Me.btnSetDefaults.AutoSize = True
        Me.btnSetDefaults.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnSetDefaults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSetDefaults.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSetDefaults.Location = New System.Drawing.Point(294, 3)
        Me.btnSetDefaults.Name = "btnSetDefaults"
        Me.btnSetDefaults.Size = New System.Drawing.Size(75, 26)
        Me.btnSetDefaults.TabIndex = 6
        Me.btnSetDefaults.Text = "Set Defaults"
        Me.btnSetDefaults.UseVisualStyleBackColor = False
        '
        'lblOneClickExecMarket
        '
        Me.lblOneClickExecMarket.AutoSize = True
        Me.lblOneClickExecMarket.Location = New System.Drawing.Point(3, 192)
        Me.lblOneClickExecMarket.Name = "lblOneClickExecMarket"
        Me.lblOneClickExecMarket.Size = New System.Drawing.Size(39, 13)
        Me.lblOneClickExecMarket.TabIndex = 309
        Me.lblOneClickExecMarket.Text = "Label1"
        '
        'ProtectionControl1
        '
        Me.ProtectionControl1.AutoSize = True
        Me.ProtectionControl1.IsStopLossSelected = False
        Me.ProtectionControl1.IsTakeProfitSelected = False
        Me.ProtectionControl1.Location = New System.Drawing.Point(3, 29)
        Me.ProtectionControl1.Name = "ProtectionControl1"
        Me.ProtectionControl1.Size = New System.Drawing.Size(450, 160)
        Me.ProtectionControl1.TabIndex = 307
        Me.ProtectionControl1.TakeProfitTriggerRate = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'MarketSlippageCtrl1
        '
        Me.MarketSlippageCtrl1.AutoSize = True
        Me.MarketSlippageCtrl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.MarketSlippageCtrl1.GoodTillSeconds = -1
        Me.MarketSlippageCtrl1.Location = New System.Drawing.Point(0, 26)
        Me.MarketSlippageCtrl1.Margin = New System.Windows.Forms.Padding(0)
        Me.MarketSlippageCtrl1.Name = "MarketSlippageCtrl1"
        Me.MarketSlippageCtrl1.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.MarketSlippageCtrl1.Size = New System.Drawing.Size(291, 20)
        Me.MarketSlippageCtrl1.Slippage = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.MarketSlippageCtrl1.SlippageEnabled = False
        Me.MarketSlippageCtrl1.SlippageVisible = False
        Me.MarketSlippageCtrl1.TabIndex = 310
        '
        'MarketOrderDetailsPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "MarketOrderDetailsPanel"
        Me.Size = New System.Drawing.Size(456, 250)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanelOneclick.ResumeLayout(False)
        Me.TableLayoutPanelOneclick.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblWarningMarket As System.Windows.Forms.Label
    Friend WithEvents ProtectionControl1 As OurControls.ProtectionControl
    Friend WithEvents TableLayoutPanelOneclick As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOneClickAmt1 As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents btnOneClickAmt2 As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents btnOneClickAmt3 As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents btnSetDefaults As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents lblOneClickExecMarket As System.Windows.Forms.Label
    Friend WithEvents MarketSlippageCtrl1 As MarketSlippageCtrl
End Class
