<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AutoProtectConfigTable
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
        Me.ConfigGrid = New Nevron.UI.WinForm.Controls.NDataGridView
        Me.InstrumentIdColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TakeProfitPipsColumn = New OurControls.Grids.Columns.NumericUpDownColumn
        Me.StopLossPipsColumn = New OurControls.Grids.Columns.NumericUpDownColumn
        Me.TriggerSideColumn = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.MaxSlippageEnabledColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.MaxSlippagePipsColumn = New OurControls.Grids.Columns.NumericUpDownColumn
        CType(Me.ConfigGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ConfigGrid
        '
        Me.ConfigGrid.AllowUserToAddRows = False
        Me.ConfigGrid.AllowUserToDeleteRows = False
        Me.ConfigGrid.AllowUserToResizeRows = False
        Me.ConfigGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.ConfigGrid.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.ConfigGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ConfigGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.InstrumentIdColumn, Me.TakeProfitPipsColumn, Me.StopLossPipsColumn, Me.TriggerSideColumn, Me.MaxSlippageEnabledColumn, Me.MaxSlippagePipsColumn})
        Me.ConfigGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ConfigGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.ConfigGrid.GridColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.ConfigGrid.Location = New System.Drawing.Point(0, 0)
        Me.ConfigGrid.MultiSelect = False
        Me.ConfigGrid.Name = "ConfigGrid"
        Me.ConfigGrid.RowHeadersVisible = False
        Me.ConfigGrid.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.ConfigGrid.Size = New System.Drawing.Size(737, 551)
        Me.ConfigGrid.TabIndex = 0
        '
        'InstrumentIdColumn
        '
        Me.InstrumentIdColumn.DataPropertyName = "InstrumentId"
        Me.InstrumentIdColumn.HeaderText = "Instrument"
        Me.InstrumentIdColumn.Name = "InstrumentIdColumn"
        Me.InstrumentIdColumn.ReadOnly = True
        '
        'TakeProfitPipsColumn
        '
        Me.TakeProfitPipsColumn.DataPropertyName = "TakeProfitPips"
        Me.TakeProfitPipsColumn.HeaderText = "Take Profit (pips)"
        Me.TakeProfitPipsColumn.Name = "TakeProfitPipsColumn"
        Me.TakeProfitPipsColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'StopLossPipsColumn
        '
        Me.StopLossPipsColumn.DataPropertyName = "StopLossPips"
        Me.StopLossPipsColumn.HeaderText = "Stop Loss (pips)"
        Me.StopLossPipsColumn.Name = "StopLossPipsColumn"
        Me.StopLossPipsColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'TriggerSideColumn
        '
        Me.TriggerSideColumn.DataPropertyName = "TriggerSide"
        Me.TriggerSideColumn.HeaderText = "Trigger Side"
        Me.TriggerSideColumn.Name = "TriggerSideColumn"
        Me.TriggerSideColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TriggerSideColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'MaxSlippageEnabledColumn
        '
        Me.MaxSlippageEnabledColumn.DataPropertyName = "IsMaxSlippageEnabled"
        Me.MaxSlippageEnabledColumn.HeaderText = "Max Slippage"
        Me.MaxSlippageEnabledColumn.Name = "MaxSlippageEnabledColumn"
        Me.MaxSlippageEnabledColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'MaxSlippagePipsColumn
        '
        Me.MaxSlippagePipsColumn.DataPropertyName = "MaxSlippage"
        Me.MaxSlippagePipsColumn.HeaderText = "Max Slippage Pips"
        Me.MaxSlippagePipsColumn.Name = "MaxSlippagePipsColumn"
        Me.MaxSlippagePipsColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'AutoProtectConfigTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ConfigGrid)
        Me.Name = "AutoProtectConfigTable"
        Me.Size = New System.Drawing.Size(737, 551)
        CType(Me.ConfigGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ConfigGrid As Nevron.UI.WinForm.Controls.NDataGridView
    Friend WithEvents InstrumentIdColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TakeProfitPipsColumn As OurControls.Grids.Columns.NumericUpDownColumn
    Friend WithEvents StopLossPipsColumn As OurControls.Grids.Columns.NumericUpDownColumn
    Friend WithEvents TriggerSideColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents MaxSlippageEnabledColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents MaxSlippagePipsColumn As OurControls.Grids.Columns.NumericUpDownColumn
End Class
