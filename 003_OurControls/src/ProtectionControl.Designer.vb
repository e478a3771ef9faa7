<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProtectionControl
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
        Me.LayoutTable = New System.Windows.Forms.TableLayoutPanel
        Me.lblIfDoneLimit = New System.Windows.Forms.Label
        Me.EnableAutoProtectionCheckBox = New Nevron.UI.WinForm.Controls.NCheckBox
        Me.groupStopLossLimit = New Nevron.UI.WinForm.Controls.NGroupBox
        Me.lblTakeLossDescr = New System.Windows.Forms.Label
        Me.ckbxStopLoss = New Nevron.UI.WinForm.Controls.NCheckBox
        Me.lblTakeProfitDescr = New System.Windows.Forms.Label
        Me.ckbxTakeProfit = New Nevron.UI.WinForm.Controls.NCheckBox
        Me.StopLossCtrl = New OurControls.StopLossCtrl
        Me.TakeProfitTriggerCtrl = New OurControls.PriceControl
        Me.LayoutTable.SuspendLayout()
        CType(Me.groupStopLossLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutTable
        '
        Me.LayoutTable.AutoSize = True
        Me.LayoutTable.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.LayoutTable.ColumnCount = 2
        Me.LayoutTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.LayoutTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.LayoutTable.Controls.Add(Me.lblIfDoneLimit, 0, 0)
        Me.LayoutTable.Controls.Add(Me.EnableAutoProtectionCheckBox, 0, 1)
        Me.LayoutTable.Controls.Add(Me.groupStopLossLimit, 0, 2)
        Me.LayoutTable.Controls.Add(Me.lblTakeProfitDescr, 0, 3)
        Me.LayoutTable.Controls.Add(Me.ckbxTakeProfit, 0, 4)
        Me.LayoutTable.Controls.Add(Me.TakeProfitTriggerCtrl, 1, 4)
        Me.LayoutTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutTable.Location = New System.Drawing.Point(0, 0)
        Me.LayoutTable.Margin = New System.Windows.Forms.Padding(0)
        Me.LayoutTable.Name = "LayoutTable"
        Me.LayoutTable.RowCount = 5
        Me.LayoutTable.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.LayoutTable.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.LayoutTable.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.LayoutTable.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.LayoutTable.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.LayoutTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutTable.Size = New System.Drawing.Size(450, 191)
        Me.LayoutTable.TabIndex = 37
        '
        'lblIfDoneLimit
        '
        Me.lblIfDoneLimit.AutoSize = True
        Me.LayoutTable.SetColumnSpan(Me.lblIfDoneLimit, 2)
        Me.lblIfDoneLimit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblIfDoneLimit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblIfDoneLimit.Location = New System.Drawing.Point(0, 0)
        Me.lblIfDoneLimit.Margin = New System.Windows.Forms.Padding(0)
        Me.lblIfDoneLimit.Name = "lblIfDoneLimit"
        Me.lblIfDoneLimit.Padding = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.lblIfDoneLimit.Size = New System.Drawing.Size(450, 19)
        Me.lblIfDoneLimit.TabIndex = 4
        Me.lblIfDoneLimit.Text = "When executed, place the following order(s)"
        '
        'EnableAutoProtectionCheckBox
        '
        Me.EnableAutoProtectionCheckBox.ButtonProperties.BorderOffset = 2
        Me.LayoutTable.SetColumnSpan(Me.EnableAutoProtectionCheckBox, 2)
        Me.EnableAutoProtectionCheckBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EnableAutoProtectionCheckBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.EnableAutoProtectionCheckBox.Location = New System.Drawing.Point(3, 19)
        Me.EnableAutoProtectionCheckBox.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.EnableAutoProtectionCheckBox.Name = "EnableAutoProtectionCheckBox"
        Me.EnableAutoProtectionCheckBox.Size = New System.Drawing.Size(447, 31)
        Me.EnableAutoProtectionCheckBox.TabIndex = 32
        Me.EnableAutoProtectionCheckBox.Text = "Enable Auto Protection"
        Me.EnableAutoProtectionCheckBox.UseVisualStyleBackColor = True
        '
        'groupStopLossLimit
        '
        Me.groupStopLossLimit.AutoSize = True
        Me.groupStopLossLimit.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.LayoutTable.SetColumnSpan(Me.groupStopLossLimit, 2)
        Me.groupStopLossLimit.Controls.Add(Me.lblTakeLossDescr)
        Me.groupStopLossLimit.Controls.Add(Me.ckbxStopLoss)
        Me.groupStopLossLimit.Controls.Add(Me.StopLossCtrl)
        Me.groupStopLossLimit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupStopLossLimit.Location = New System.Drawing.Point(3, 53)
        Me.groupStopLossLimit.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.groupStopLossLimit.Name = "groupStopLossLimit"
        Me.groupStopLossLimit.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.groupStopLossLimit.Size = New System.Drawing.Size(444, 87)
        Me.groupStopLossLimit.TabIndex = 12
        Me.groupStopLossLimit.TabStop = False
        '
        'lblTakeLossDescr
        '
        Me.lblTakeLossDescr.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTakeLossDescr.Location = New System.Drawing.Point(-3, 2)
        Me.lblTakeLossDescr.Margin = New System.Windows.Forms.Padding(0, 0, 3, 6)
        Me.lblTakeLossDescr.Name = "lblTakeLossDescr"
        Me.lblTakeLossDescr.Size = New System.Drawing.Size(356, 14)
        Me.lblTakeLossDescr.TabIndex = 32
        Me.lblTakeLossDescr.Text = "nice description #2"
        Me.lblTakeLossDescr.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'ckbxStopLoss
        '
        Me.ckbxStopLoss.AutoSize = True
        Me.ckbxStopLoss.ButtonProperties.BorderOffset = 2
        Me.ckbxStopLoss.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ckbxStopLoss.Location = New System.Drawing.Point(0, 38)
        Me.ckbxStopLoss.Name = "ckbxStopLoss"
        Me.ckbxStopLoss.Size = New System.Drawing.Size(48, 17)
        Me.ckbxStopLoss.TabIndex = 3
        Me.ckbxStopLoss.Text = "Stop"
        Me.ckbxStopLoss.UseVisualStyleBackColor = True
        '
        'lblTakeProfitDescr
        '
        Me.LayoutTable.SetColumnSpan(Me.lblTakeProfitDescr, 2)
        Me.lblTakeProfitDescr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTakeProfitDescr.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTakeProfitDescr.Location = New System.Drawing.Point(0, 140)
        Me.lblTakeProfitDescr.Margin = New System.Windows.Forms.Padding(0, 0, 3, 6)
        Me.lblTakeProfitDescr.Name = "lblTakeProfitDescr"
        Me.lblTakeProfitDescr.Size = New System.Drawing.Size(447, 14)
        Me.lblTakeProfitDescr.TabIndex = 31
        Me.lblTakeProfitDescr.Text = "nice description #2"
        Me.lblTakeProfitDescr.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'ckbxTakeProfit
        '
        Me.ckbxTakeProfit.ButtonProperties.BorderOffset = 2
        Me.ckbxTakeProfit.Dock = System.Windows.Forms.DockStyle.Top
        Me.ckbxTakeProfit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ckbxTakeProfit.Location = New System.Drawing.Point(3, 160)
        Me.ckbxTakeProfit.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.ckbxTakeProfit.Name = "ckbxTakeProfit"
        Me.ckbxTakeProfit.Size = New System.Drawing.Size(147, 31)
        Me.ckbxTakeProfit.TabIndex = 5
        Me.ckbxTakeProfit.Text = "Place 'Take-Profit' order"
        Me.ckbxTakeProfit.UseVisualStyleBackColor = True
        '
        'StopLossCtrl
        '
        Me.StopLossCtrl.AllowedOrders = Utilities.stopT.SLSLLO
        Me.StopLossCtrl.AutoSize = True
        Me.StopLossCtrl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.StopLossCtrl.Effectivestoprate = CType(999999, Decimal)
        Me.StopLossCtrl.EffectiveStopRateEnabled = False
        Me.StopLossCtrl.EffectiveStopRateVisibility = False
        Me.StopLossCtrl.Enabled = False
        Me.StopLossCtrl.Location = New System.Drawing.Point(55, 20)
        Me.StopLossCtrl.Margin = New System.Windows.Forms.Padding(0)
        Me.StopLossCtrl.MinimumSize = New System.Drawing.Size(350, 50)
        Me.StopLossCtrl.Name = "StopLossCtrl"
        Me.StopLossCtrl.Size = New System.Drawing.Size(350, 54)
        Me.StopLossCtrl.Slippage = CType(999999, Decimal)
        Me.StopLossCtrl.StopLossSupported = False
        Me.StopLossCtrl.StopType = Utilities.stopT.Market
        Me.StopLossCtrl.TabIndex = 4
        Me.StopLossCtrl.Triggeron = Utilities.QuickFixEngineConstants.ExecutionSide.SellSide
        Me.StopLossCtrl.TriggerOnVisible = False
        Me.StopLossCtrl.Triggerrate = CType(0, Decimal)
        '
        'TakeProfitTriggerCtrl
        '
        Me.TakeProfitTriggerCtrl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TakeProfitTriggerCtrl.DecimalPlaces = 0
        Me.TakeProfitTriggerCtrl.Dock = System.Windows.Forms.DockStyle.Top
        Me.TakeProfitTriggerCtrl.Increment = CType(1, Decimal)
        Me.TakeProfitTriggerCtrl.Enabled = True
        Me.TakeProfitTriggerCtrl.IsLabelReSizeable = False
        Me.TakeProfitTriggerCtrl.Location = New System.Drawing.Point(155, 163)
        Me.TakeProfitTriggerCtrl.Margin = New System.Windows.Forms.Padding(5, 3, 3, 3)
        Me.TakeProfitTriggerCtrl.Name = "TakeProfitTriggerCtrl"
        Me.TakeProfitTriggerCtrl.Size = New System.Drawing.Size(292, 25)
        Me.TakeProfitTriggerCtrl.TabIndex = 6
        Me.TakeProfitTriggerCtrl.Value = CType(0, Decimal)
        '
        'ProtectionControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutTable)
        Me.Name = "ProtectionControl"
        Me.Size = New System.Drawing.Size(450, 191)
        Me.LayoutTable.ResumeLayout(False)
        Me.LayoutTable.PerformLayout()
        CType(Me.groupStopLossLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LayoutTable As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblIfDoneLimit As System.Windows.Forms.Label
    Friend WithEvents ckbxTakeProfit As Nevron.UI.WinForm.Controls.NCheckBox
    Protected WithEvents groupStopLossLimit As Nevron.UI.WinForm.Controls.NGroupBox
    Friend WithEvents lblTakeLossDescr As System.Windows.Forms.Label
    Friend WithEvents ckbxStopLoss As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents StopLossCtrl As OurControls.StopLossCtrl
    Friend WithEvents lblTakeProfitDescr As System.Windows.Forms.Label
    Friend WithEvents TakeProfitTriggerCtrl As OurControls.PriceControl
    Friend WithEvents EnableAutoProtectionCheckBox As Nevron.UI.WinForm.Controls.NCheckBox

End Class
