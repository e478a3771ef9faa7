Imports Nevron.GraphicsCore
Imports Nevron.UI

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfirm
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
        Me.LabelOld = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.LabelNew = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.LabelOldVal = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.LabelNewVal = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.LabelInformation = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.NuiPanel1 = New Nevron.UI.WinForm.Controls.NUIPanel
        Me.lblWarning = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.LabelOrderTypeVal = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.LabelOrderType = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.LabelCurrencyVal = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.LabelCurrency = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.PlaceOrderCtrl1 = New OurControls.PlaceOrderCtrl
        CType(Me.LabelOld, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelNew, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelOldVal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelNewVal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelInformation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NuiPanel1.SuspendLayout()
        CType(Me.lblWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelOrderTypeVal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelOrderType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelCurrencyVal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelCurrency, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelOld
        '
        Me.LabelOld.BackColor = System.Drawing.Color.Transparent
        Me.LabelOld.ClientPadding = New Nevron.UI.NPadding(0, 0, 0, 2)
        Me.LabelOld.FillInfo.Draw = False
        Me.LabelOld.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelOld.Item.ContentAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelOld.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Tahoma", 8.25!, Nevron.GraphicsCore.FontStyleEx.Bold)
        Me.LabelOld.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.LabelOld.Item.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelOld.Location = New System.Drawing.Point(3, 7)
        Me.LabelOld.Name = "LabelOld"
        Me.LabelOld.ShadowInfo.Draw = False
        Me.LabelOld.Size = New System.Drawing.Size(102, 13)
        Me.LabelOld.StrokeInfo.Draw = False
        Me.LabelOld.TabIndex = 0
        Me.LabelOld.Text = "Old Limit Rate"
        '
        'LabelNew
        '
        Me.LabelNew.BackColor = System.Drawing.Color.Transparent
        Me.LabelNew.ClientPadding = New Nevron.UI.NPadding(0, 0, 0, 2)
        Me.LabelNew.FillInfo.Draw = False
        Me.LabelNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelNew.Item.ContentAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelNew.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Tahoma", 8.25!, Nevron.GraphicsCore.FontStyleEx.Bold)
        Me.LabelNew.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.LabelNew.Item.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelNew.Location = New System.Drawing.Point(3, 28)
        Me.LabelNew.Name = "LabelNew"
        Me.LabelNew.ShadowInfo.Draw = False
        Me.LabelNew.Size = New System.Drawing.Size(102, 13)
        Me.LabelNew.StrokeInfo.Draw = False
        Me.LabelNew.TabIndex = 1
        Me.LabelNew.Text = "New Limit Rate"
        '
        'LabelOldVal
        '
        Me.LabelOldVal.BackColor = System.Drawing.Color.Transparent
        Me.LabelOldVal.FillInfo.Draw = False
        Me.LabelOldVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelOldVal.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.LabelOldVal.Location = New System.Drawing.Point(110, 7)
        Me.LabelOldVal.Name = "LabelOldVal"
        Me.LabelOldVal.ShadowInfo.Draw = False
        Me.LabelOldVal.Size = New System.Drawing.Size(45, 13)
        Me.LabelOldVal.StrokeInfo.Draw = False
        Me.LabelOldVal.TabIndex = 2
        Me.LabelOldVal.Text = "1.2345"
        '
        'LabelNewVal
        '
        Me.LabelNewVal.BackColor = System.Drawing.Color.Transparent
        Me.LabelNewVal.FillInfo.Draw = False
        Me.LabelNewVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelNewVal.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.LabelNewVal.Location = New System.Drawing.Point(110, 28)
        Me.LabelNewVal.Name = "LabelNewVal"
        Me.LabelNewVal.ShadowInfo.Draw = False
        Me.LabelNewVal.Size = New System.Drawing.Size(45, 13)
        Me.LabelNewVal.StrokeInfo.Draw = False
        Me.LabelNewVal.TabIndex = 3
        Me.LabelNewVal.Text = "1.3456"
        '
        'LabelInformation
        '
        Me.LabelInformation.BackColor = System.Drawing.Color.Transparent
        Me.LabelInformation.FillInfo.Draw = False
        Me.LabelInformation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelInformation.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Tahoma", 10.0!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.LabelInformation.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.LabelInformation.Location = New System.Drawing.Point(9, 9)
        Me.LabelInformation.Name = "LabelInformation"
        Me.LabelInformation.ShadowInfo.Draw = False
        Me.LabelInformation.Size = New System.Drawing.Size(174, 43)
        Me.LabelInformation.StrokeInfo.Draw = False
        Me.LabelInformation.TabIndex = 3
        Me.LabelInformation.Text = "You are about to modify the following Order"
        '
        'NuiPanel1
        '
        Me.NuiPanel1.Controls.Add(Me.lblWarning)
        Me.NuiPanel1.Controls.Add(Me.LabelNewVal)
        Me.NuiPanel1.Controls.Add(Me.LabelOldVal)
        Me.NuiPanel1.Controls.Add(Me.LabelNew)
        Me.NuiPanel1.Controls.Add(Me.LabelOld)
        Me.NuiPanel1.Location = New System.Drawing.Point(2, 99)
        Me.NuiPanel1.Name = "NuiPanel1"
        Me.NuiPanel1.Size = New System.Drawing.Size(177, 56)
        Me.NuiPanel1.TabIndex = 8
        Me.NuiPanel1.Text = "NuiPanel1"
        '
        'lblWarning
        '
        Me.lblWarning.BackColor = System.Drawing.Color.Transparent
        Me.lblWarning.FillInfo.Draw = False
        Me.lblWarning.Item.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblWarning.Item.ItemStyle = Nevron.UI.ItemStyle.ImageAndText
        Me.lblWarning.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.lblWarning.Location = New System.Drawing.Point(157, 19)
        Me.lblWarning.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.lblWarning.MinimumSize = New System.Drawing.Size(0, 20)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.ShadowInfo.Draw = False
        Me.lblWarning.Size = New System.Drawing.Size(19, 20)
        Me.lblWarning.StrokeInfo.Draw = False
        Me.lblWarning.TabIndex = 69
        Me.lblWarning.Visible = False
        '
        'LabelOrderTypeVal
        '
        Me.LabelOrderTypeVal.BackColor = System.Drawing.Color.Transparent
        Me.LabelOrderTypeVal.FillInfo.Draw = False
        Me.LabelOrderTypeVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelOrderTypeVal.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.LabelOrderTypeVal.Location = New System.Drawing.Point(113, 80)
        Me.LabelOrderTypeVal.Name = "LabelOrderTypeVal"
        Me.LabelOrderTypeVal.ShadowInfo.Draw = False
        Me.LabelOrderTypeVal.Size = New System.Drawing.Size(66, 13)
        Me.LabelOrderTypeVal.StrokeInfo.Draw = False
        Me.LabelOrderTypeVal.TabIndex = 5
        Me.LabelOrderTypeVal.Text = "Limit"
        '
        'LabelOrderType
        '
        Me.LabelOrderType.BackColor = System.Drawing.Color.Transparent
        Me.LabelOrderType.ClientPadding = New Nevron.UI.NPadding(0, 0, 0, 2)
        Me.LabelOrderType.FillInfo.Draw = False
        Me.LabelOrderType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelOrderType.Item.ContentAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelOrderType.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Tahoma", 8.25!, Nevron.GraphicsCore.FontStyleEx.Bold)
        Me.LabelOrderType.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.LabelOrderType.Item.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelOrderType.Location = New System.Drawing.Point(3, 80)
        Me.LabelOrderType.Name = "LabelOrderType"
        Me.LabelOrderType.ShadowInfo.Draw = False
        Me.LabelOrderType.Size = New System.Drawing.Size(105, 13)
        Me.LabelOrderType.StrokeInfo.Draw = False
        Me.LabelOrderType.TabIndex = 4
        Me.LabelOrderType.Text = "Order Type"
        '
        'LabelCurrencyVal
        '
        Me.LabelCurrencyVal.BackColor = System.Drawing.Color.Transparent
        Me.LabelCurrencyVal.FillInfo.Draw = False
        Me.LabelCurrencyVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCurrencyVal.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.LabelCurrencyVal.Location = New System.Drawing.Point(113, 61)
        Me.LabelCurrencyVal.Name = "LabelCurrencyVal"
        Me.LabelCurrencyVal.ShadowInfo.Draw = False
        Me.LabelCurrencyVal.Size = New System.Drawing.Size(70, 13)
        Me.LabelCurrencyVal.StrokeInfo.Draw = False
        Me.LabelCurrencyVal.TabIndex = 9
        Me.LabelCurrencyVal.Text = "EUR/USD"
        '
        'LabelCurrency
        '
        Me.LabelCurrency.BackColor = System.Drawing.Color.Transparent
        Me.LabelCurrency.ClientPadding = New Nevron.UI.NPadding(0, 0, 0, 2)
        Me.LabelCurrency.FillInfo.Draw = False
        Me.LabelCurrency.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCurrency.Item.ContentAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelCurrency.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Tahoma", 8.25!, Nevron.GraphicsCore.FontStyleEx.Bold)
        Me.LabelCurrency.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GDIPlus
        Me.LabelCurrency.Item.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelCurrency.Location = New System.Drawing.Point(3, 61)
        Me.LabelCurrency.Name = "LabelCurrency"
        Me.LabelCurrency.ShadowInfo.Draw = False
        Me.LabelCurrency.Size = New System.Drawing.Size(105, 13)
        Me.LabelCurrency.StrokeInfo.Draw = False
        Me.LabelCurrency.TabIndex = 8
        Me.LabelCurrency.Text = "Currency"
        '
        'PlaceOrderCtrl1
        '
        Me.PlaceOrderCtrl1.AllocationGroup = "NComboBox1"
        Me.PlaceOrderCtrl1.AllocationGroupsVisible = False
        Me.PlaceOrderCtrl1.AutoSize = True
        Me.PlaceOrderCtrl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PlaceOrderCtrl1.BackColor = System.Drawing.Color.Transparent
        Me.PlaceOrderCtrl1.ForceDisable = False
        Me.PlaceOrderCtrl1.Location = New System.Drawing.Point(6, 161)
        Me.PlaceOrderCtrl1.MinimumSize = New System.Drawing.Size(170, 0)
        Me.PlaceOrderCtrl1.Name = "PlaceOrderCtrl1"
        Me.PlaceOrderCtrl1.PopupHostedControl = Nothing
        Me.PlaceOrderCtrl1.PopupHostedControl = Nothing
        Me.PlaceOrderCtrl1.Size = New System.Drawing.Size(170, 90)
        Me.PlaceOrderCtrl1.TabIndex = 13
        '
        'frmConfirm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(183, 250)
        Me.Controls.Add(Me.PlaceOrderCtrl1)
        Me.Controls.Add(Me.NuiPanel1)
        Me.Controls.Add(Me.LabelInformation)
        Me.Controls.Add(Me.LabelOrderTypeVal)
        Me.Controls.Add(Me.LabelOrderType)
        Me.Controls.Add(Me.LabelCurrencyVal)
        Me.Controls.Add(Me.LabelCurrency)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfirm"
        Me.Sizable = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Modify Confirm"
        CType(Me.LabelOld, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelNew, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelOldVal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelNewVal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelInformation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NuiPanel1.ResumeLayout(False)
        CType(Me.lblWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelOrderTypeVal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelOrderType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelCurrencyVal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelCurrency, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelOld As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents LabelNew As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents LabelOldVal As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents LabelNewVal As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents LabelInformation As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents NuiPanel1 As Nevron.UI.WinForm.Controls.NUIPanel
    Friend WithEvents LabelOrderTypeVal As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents LabelOrderType As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents LabelCurrencyVal As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents LabelCurrency As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents PlaceOrderCtrl1 As OurControls.PlaceOrderCtrl
    Friend WithEvents lblWarning As Nevron.UI.WinForm.Controls.NRichTextLabel
End Class
