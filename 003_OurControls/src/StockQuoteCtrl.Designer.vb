<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StockQuoteCtrl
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
        Me.pnlMain = New Nevron.UI.WinForm.Controls.NDecorator
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.lblSymbol = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.lblPrice = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.lblChange = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.lblStockName = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.lblPercentChange = New Nevron.UI.WinForm.Controls.NRichTextLabel
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.lblSymbol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblChange, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblStockName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.lblPercentChange, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.TableLayoutPanel1)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(272, 32)
        Me.pnlMain.TabIndex = 0
        Me.pnlMain.Text = "NDecorator1"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblPercentChange, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(1, 1)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(270, 30)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'lblSymbol
        '
        Me.lblSymbol.BackColor = System.Drawing.Color.Transparent
        Me.lblSymbol.Dock = System.Windows.Forms.DockStyle.Fill
        CType(Me.lblSymbol.FillInfo, Nevron.UI.WinForm.Controls.NRenderInfo).Color = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblSymbol.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.LinearGradient
        Me.lblSymbol.FillInfo.Gradient1 = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblSymbol.FillInfo.Gradient2 = System.Drawing.Color.FromArgb(CType(CType(103, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.lblSymbol.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSymbol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSymbol.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 10.0!, Nevron.GraphicsCore.FontStyleEx.Bold)
        Me.lblSymbol.Item.Style.TextOffset = New Nevron.GraphicsCore.NPoint(5, 0)
        Me.lblSymbol.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.lblSymbol.Location = New System.Drawing.Point(0, 0)
        Me.lblSymbol.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSymbol.Name = "lblSymbol"
        CType(Me.lblSymbol.ShadowInfo, Nevron.UI.WinForm.Controls.NRenderInfo).Draw = False
        Me.lblSymbol.Size = New System.Drawing.Size(62, 18)
        CType(Me.lblSymbol.StrokeInfo, Nevron.UI.WinForm.Controls.NRenderInfo).Draw = False
        Me.lblSymbol.TabIndex = 0
        Me.lblSymbol.Text = "lblSymbol"
        '
        'lblPrice
        '
        Me.lblPrice.BackColor = System.Drawing.Color.Transparent
        Me.lblPrice.Dock = System.Windows.Forms.DockStyle.Fill
        CType(Me.lblPrice.FillInfo, Nevron.UI.WinForm.Controls.NRenderInfo).Color = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblPrice.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.LinearGradient
        Me.lblPrice.FillInfo.Gradient1 = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblPrice.FillInfo.Gradient2 = System.Drawing.Color.FromArgb(CType(CType(103, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.lblPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrice.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 10.0!, Nevron.GraphicsCore.FontStyleEx.Bold)
        Me.lblPrice.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.lblPrice.Location = New System.Drawing.Point(62, 0)
        Me.lblPrice.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPrice.Name = "lblPrice"
        CType(Me.lblPrice.ShadowInfo, Nevron.UI.WinForm.Controls.NRenderInfo).Draw = False
        Me.lblPrice.Size = New System.Drawing.Size(62, 18)
        CType(Me.lblPrice.StrokeInfo, Nevron.UI.WinForm.Controls.NRenderInfo).Draw = False
        Me.lblPrice.TabIndex = 1
        Me.lblPrice.Text = "lblPrice"
        '
        'lblChange
        '
        Me.lblChange.BackColor = System.Drawing.Color.Transparent
        Me.lblChange.Dock = System.Windows.Forms.DockStyle.Fill
        CType(Me.lblChange.FillInfo, Nevron.UI.WinForm.Controls.NRenderInfo).Color = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblChange.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.LinearGradient
        Me.lblChange.FillInfo.Gradient1 = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblChange.FillInfo.Gradient2 = System.Drawing.Color.FromArgb(CType(CType(103, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.lblChange.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChange.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 10.0!, Nevron.GraphicsCore.FontStyleEx.Bold)
        Me.lblChange.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.lblChange.Location = New System.Drawing.Point(124, 0)
        Me.lblChange.Margin = New System.Windows.Forms.Padding(0)
        Me.lblChange.Name = "lblChange"
        CType(Me.lblChange.ShadowInfo, Nevron.UI.WinForm.Controls.NRenderInfo).Draw = False
        Me.lblChange.Size = New System.Drawing.Size(65, 18)
        CType(Me.lblChange.StrokeInfo, Nevron.UI.WinForm.Controls.NRenderInfo).Draw = False
        Me.lblChange.TabIndex = 2
        Me.lblChange.Text = "lblChange"
        '
        'lblStockName
        '
        Me.lblStockName.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.SetColumnSpan(Me.lblStockName, 3)
        Me.lblStockName.Dock = System.Windows.Forms.DockStyle.Fill
        CType(Me.lblStockName.FillInfo, Nevron.UI.WinForm.Controls.NRenderInfo).Color = System.Drawing.Color.FromArgb(CType(CType(42, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(126, Byte), Integer))
        Me.lblStockName.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.LinearGradient
        Me.lblStockName.FillInfo.Gradient1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.lblStockName.FillInfo.Gradient2 = System.Drawing.Color.FromArgb(CType(CType(152, Byte), Integer), CType(CType(182, Byte), Integer), CType(CType(209, Byte), Integer))
        Me.lblStockName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStockName.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 8.25!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.lblStockName.Item.Style.TextOffset = New Nevron.GraphicsCore.NPoint(5, 0)
        Me.lblStockName.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.lblStockName.Location = New System.Drawing.Point(0, 18)
        Me.lblStockName.Margin = New System.Windows.Forms.Padding(0)
        Me.lblStockName.Name = "lblStockName"
        CType(Me.lblStockName.ShadowInfo, Nevron.UI.WinForm.Controls.NRenderInfo).Draw = False
        Me.lblStockName.Size = New System.Drawing.Size(189, 12)
        CType(Me.lblStockName.StrokeInfo, Nevron.UI.WinForm.Controls.NRenderInfo).Draw = False
        Me.lblStockName.TabIndex = 4
        Me.lblStockName.Text = "lblStockName"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.Controls.Add(Me.lblSymbol, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblPrice, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblChange, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblStockName, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(189, 30)
        Me.TableLayoutPanel2.TabIndex = 5
        '
        'lblPercentChange
        '
        Me.lblPercentChange.BackColor = System.Drawing.Color.Transparent
        Me.lblPercentChange.Dock = System.Windows.Forms.DockStyle.Fill
        CType(Me.lblPercentChange.FillInfo, Nevron.UI.WinForm.Controls.NRenderInfo).Color = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblPercentChange.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.RadialGradient
        Me.lblPercentChange.FillInfo.Gradient1 = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.lblPercentChange.FillInfo.Gradient2 = System.Drawing.Color.FromArgb(CType(CType(103, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.lblPercentChange.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPercentChange.Item.ContentAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblPercentChange.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 11.0!, Nevron.GraphicsCore.FontStyleEx.Bold)
        Me.lblPercentChange.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.lblPercentChange.Location = New System.Drawing.Point(189, 0)
        Me.lblPercentChange.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPercentChange.Name = "lblPercentChange"
        CType(Me.lblPercentChange.ShadowInfo, Nevron.UI.WinForm.Controls.NRenderInfo).Draw = False
        Me.lblPercentChange.Size = New System.Drawing.Size(81, 30)
        CType(Me.lblPercentChange.StrokeInfo, Nevron.UI.WinForm.Controls.NRenderInfo).Draw = False
        Me.lblPercentChange.TabIndex = 3
        Me.lblPercentChange.Text = "lblPercentChange"
        '
        'StockQuoteCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.pnlMain)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "StockQuoteCtrl"
        Me.Size = New System.Drawing.Size(272, 32)
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.lblSymbol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblChange, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblStockName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.lblPercentChange, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMain As Nevron.UI.WinForm.Controls.NDecorator
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblSymbol As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblPrice As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblChange As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblStockName As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblPercentChange As Nevron.UI.WinForm.Controls.NRichTextLabel

End Class
