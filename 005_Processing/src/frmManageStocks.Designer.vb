<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManageStocks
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.gbStockSymbols = New Nevron.UI.WinForm.Controls.NGroupBoxEx
        Me.lblAddStock = New System.Windows.Forms.Label
        Me.tbStockSymbols = New Nevron.UI.WinForm.Controls.NTextBox
        Me.btnFinished = New Nevron.UI.WinForm.Controls.NButton
        Me.btnCancel = New Nevron.UI.WinForm.Controls.NButton
        CType(Me.gbStockSymbols, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbStockSymbols.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbStockSymbols
        '
        Me.gbStockSymbols.Controls.Add(Me.lblAddStock)
        Me.gbStockSymbols.Controls.Add(Me.tbStockSymbols)
        Me.gbStockSymbols.HeaderItem.Text = "Stock Symbols"
        Me.gbStockSymbols.Location = New System.Drawing.Point(3, 3)
        Me.gbStockSymbols.Name = "gbStockSymbols"
        Me.gbStockSymbols.Size = New System.Drawing.Size(328, 228)
        Me.gbStockSymbols.TabIndex = 0
        Me.gbStockSymbols.Text = "Stock Symbols"
        '
        'lblAddStock
        '
        Me.lblAddStock.Location = New System.Drawing.Point(4, 40)
        Me.lblAddStock.Name = "lblAddStock"
        Me.lblAddStock.Size = New System.Drawing.Size(313, 28)
        Me.lblAddStock.TabIndex = 3
        Me.lblAddStock.Text = "Add New Stock Symbol Separated by a Comma And Click Finished:"
        '
        'tbStockSymbols
        '
        Me.tbStockSymbols.Location = New System.Drawing.Point(3, 73)
        Me.tbStockSymbols.Multiline = True
        Me.tbStockSymbols.Name = "tbStockSymbols"
        Me.tbStockSymbols.Size = New System.Drawing.Size(314, 144)
        Me.tbStockSymbols.TabIndex = 2
        Me.tbStockSymbols.Text = "NTextBox1"
        '
        'btnFinished
        '
        Me.btnFinished.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnFinished.Location = New System.Drawing.Point(78, 248)
        Me.btnFinished.Name = "btnFinished"
        Me.btnFinished.Size = New System.Drawing.Size(75, 23)
        Me.btnFinished.TabIndex = 1
        Me.btnFinished.Text = "Finished"
        Me.btnFinished.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(173, 248)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'frmManageStocks
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(332, 279)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnFinished)
        Me.Controls.Add(Me.gbStockSymbols)
        Me.Name = "frmManageStocks"
        Me.Text = "frmManageStocks"
        CType(Me.gbStockSymbols, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbStockSymbols.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbStockSymbols As Nevron.UI.WinForm.Controls.NGroupBoxEx
    Friend WithEvents tbStockSymbols As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents btnFinished As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents btnCancel As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents lblAddStock As System.Windows.Forms.Label
End Class
