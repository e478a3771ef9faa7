<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LimitOrderDetailsPanel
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
        Me.TableLayoutRate = New System.Windows.Forms.TableLayoutPanel
        Me.lblLimitPrice = New System.Windows.Forms.Label
        Me.rateControl = New OurControls.PriceControl
        Me.discretionControl = New OurControls.EnableableNumberUpDown
        Me.ProtectionControl1 = New OurControls.ProtectionControl
        Me.LayoutTable.SuspendLayout()
        Me.TableLayoutRate.SuspendLayout()
        Me.SuspendLayout()
        '
        'LayoutTable
        '
        Me.LayoutTable.AutoSize = True
        Me.LayoutTable.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.LayoutTable.ColumnCount = 2
        Me.LayoutTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.LayoutTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.LayoutTable.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.LayoutTable.Controls.Add(Me.TableLayoutRate, 0, 0)
        Me.LayoutTable.Controls.Add(Me.discretionControl, 1, 0)
        Me.LayoutTable.Controls.Add(Me.ProtectionControl1, 0, 6)
        Me.LayoutTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutTable.Location = New System.Drawing.Point(0, 0)
        Me.LayoutTable.Margin = New System.Windows.Forms.Padding(0)
        Me.LayoutTable.Name = "LayoutTable"
        Me.LayoutTable.RowCount = 7
        Me.LayoutTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 48.0!))
        Me.LayoutTable.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.LayoutTable.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.LayoutTable.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.LayoutTable.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.LayoutTable.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.LayoutTable.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.LayoutTable.Size = New System.Drawing.Size(442, 250)
        Me.LayoutTable.TabIndex = 36
        '
        'TableLayoutRate
        '
        Me.TableLayoutRate.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutRate.ColumnCount = 2
        Me.TableLayoutRate.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutRate.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutRate.Controls.Add(Me.lblLimitPrice, 0, 1)
        Me.TableLayoutRate.Controls.Add(Me.rateControl, 1, 1)
        Me.TableLayoutRate.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutRate.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutRate.Name = "TableLayoutRate"
        Me.TableLayoutRate.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.TableLayoutRate.RowCount = 2
        Me.LayoutTable.SetRowSpan(Me.TableLayoutRate, 2)
        Me.TableLayoutRate.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 17.0!))
        Me.TableLayoutRate.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutRate.Size = New System.Drawing.Size(150, 42)
        Me.TableLayoutRate.TabIndex = 0
        '
        'lblLimitPrice
        '
        Me.lblLimitPrice.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblLimitPrice.AutoSize = True
        Me.lblLimitPrice.Location = New System.Drawing.Point(0, 21)
        Me.lblLimitPrice.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblLimitPrice.Name = "lblLimitPrice"
        Me.lblLimitPrice.Size = New System.Drawing.Size(30, 13)
        Me.lblLimitPrice.TabIndex = 306
        Me.lblLimitPrice.Text = "Rate"
        '
        'rateControl
        '
        Me.rateControl.AutoSize = True
        Me.rateControl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.rateControl.DecimalPlaces = 0
        Me.rateControl.Increment = New Decimal(New Integer() {1, 0, 0, 0})
        Me.rateControl.Enabled = True
        Me.rateControl.IsLabelReSizeable = True
        Me.rateControl.Location = New System.Drawing.Point(33, 17)
        Me.rateControl.Margin = New System.Windows.Forms.Padding(0)
        Me.rateControl.MaximumSize = New System.Drawing.Size(0, 24)
        Me.rateControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.rateControl.Name = "rateControl"
        Me.rateControl.Size = New System.Drawing.Size(93, 24)
        Me.rateControl.TabIndex = 2
        Me.rateControl.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'discretionControl
        '
        Me.discretionControl.AutoSize = True
        Me.discretionControl.DecimalPlaces = 4
        Me.discretionControl.Description = "Discretion (Pips)"
        Me.discretionControl.IsSelected = False
        Me.discretionControl.LabelPosition = OurControls.EnableableNumberUpDown.Position.TOP
        Me.discretionControl.Location = New System.Drawing.Point(153, 3)
        Me.discretionControl.Name = "discretionControl"
        Me.discretionControl.Size = New System.Drawing.Size(131, 39)
        Me.discretionControl.TabIndex = 32
        Me.discretionControl.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'ProtectionControl1
        '
        Me.ProtectionControl1.AutoProtectionEnabled = False
        Me.LayoutTable.SetColumnSpan(Me.ProtectionControl1, 2)
        Me.ProtectionControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProtectionControl1.IsStopLossSelected = False
        Me.ProtectionControl1.IsTakeProfitSelected = False
        Me.ProtectionControl1.Location = New System.Drawing.Point(3, 51)
        Me.ProtectionControl1.Name = "ProtectionControl1"
        Me.ProtectionControl1.Size = New System.Drawing.Size(450, 196)
        Me.ProtectionControl1.TabIndex = 33
        Me.ProtectionControl1.TakeProfitTriggerRate = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'LimitOrderDetailsPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutTable)
        Me.Name = "LimitOrderDetailsPanel"
        Me.Size = New System.Drawing.Size(442, 250)
        Me.LayoutTable.ResumeLayout(False)
        Me.LayoutTable.PerformLayout()
        Me.TableLayoutRate.ResumeLayout(False)
        Me.TableLayoutRate.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LayoutTable As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutRate As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblLimitPrice As System.Windows.Forms.Label
    Friend WithEvents rateControl As OurControls.PriceControl
    Friend WithEvents discretionControl As OurControls.EnableableNumberUpDown
    Friend WithEvents ProtectionControl1 As OurControls.ProtectionControl

End Class
