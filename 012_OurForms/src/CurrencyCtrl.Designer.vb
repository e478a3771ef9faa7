<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CurrencyCtrl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CurrencyCtrl))
        Me.lblTitle = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.lblOffer2 = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.lblOffer3 = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.lblBid2 = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.btnBuy = New Nevron.UI.WinForm.Controls.NButton()
        Me.btnSell = New Nevron.UI.WinForm.Controls.NButton()
        Me.lblOfferAmt = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.TextBoxAmount = New Nevron.UI.WinForm.Controls.NTextBox()
        Me.pnlMain = New Nevron.UI.WinForm.Controls.NDecorator()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.DecoratorTopRow = New Nevron.UI.WinForm.Controls.NDecorator()
        Me.NDecorator3 = New Nevron.UI.WinForm.Controls.NDecorator()
        Me.lblLowAmt = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.NRichTextLabel3 = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.NRichTextLabel1 = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.lblPriceDifference = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.lblTermFlag = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.lblBaseFlag = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.lblHighAmt = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlMain2 = New Nevron.UI.WinForm.Controls.NDecorator()
        Me.NDecorator1 = New Nevron.UI.WinForm.Controls.NDecorator()
        Me.lblOfferArrow = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.lblOfferBig = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.NDecorator2 = New Nevron.UI.WinForm.Controls.NDecorator()
        Me.lblBidArrow = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.lblBidBig = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.lblBid3 = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.lblBidAmt = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPositionInfo = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.lblUnrealized = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.NCheckBoxMarketSlippage = New Nevron.UI.WinForm.Controls.NCheckBox()
        Me.nudMarketSlippage = New Nevron.UI.WinForm.Controls.NNumericUpDown()
        Me.NButtonClose = New Nevron.UI.WinForm.Controls.NButton()
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblOffer2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblOffer3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBid2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblOfferAmt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.DecoratorTopRow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DecoratorTopRow.SuspendLayout()
        CType(Me.NDecorator3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NDecorator3.SuspendLayout()
        CType(Me.lblLowAmt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NRichTextLabel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NRichTextLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPriceDifference, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblTermFlag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBaseFlag, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblHighAmt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.pnlMain2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NDecorator1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NDecorator1.SuspendLayout()
        CType(Me.lblOfferArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblOfferBig, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NDecorator2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NDecorator2.SuspendLayout()
        CType(Me.lblBidArrow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBidBig, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBid3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblBidAmt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel4.SuspendLayout()
        CType(Me.lblPositionInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblUnrealized, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMarketSlippage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.FillInfo.Color = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.lblTitle.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.LinearGradient
        Me.lblTitle.FillInfo.Gradient1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblTitle.FillInfo.GradientStyle = Nevron.UI.WinForm.Controls.GradientStyle.Vertical
        resources.ApplyResources(Me.lblTitle, "lblTitle")
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Item.ContentAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblTitle.Item.ItemStyle = Nevron.UI.ItemStyle.ImageAndText
        Me.lblTitle.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 10.0!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.ShadowInfo.Draw = false
        Me.lblTitle.ShadowInfo.OffsetX = 0
        Me.lblTitle.ShadowInfo.OffsetY = 0
        Me.lblTitle.StrokeInfo.Color = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.lblTitle.StrokeInfo.Draw = false
        '
        'lblOffer2
        '
        Me.lblOffer2.BackColor = System.Drawing.Color.Transparent
        Me.lblOffer2.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblOffer2.FillInfo.Draw = false
        Me.lblOffer2.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        resources.ApplyResources(Me.lblOffer2, "lblOffer2")
        Me.lblOffer2.Item.ItemStyle = Nevron.UI.ItemStyle.ImageAndText
        Me.lblOffer2.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 33.0!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.lblOffer2.Item.Style.RichTextFormat = New Nevron.UI.NRichTextFormat(Nevron.GraphicsCore.LineTrimStyle.None, Nevron.GraphicsCore.ParagraphAlignment.None, 0, 0, 0, 0, 0, 0, 0)
        Me.lblOffer2.Item.Text = resources.GetString("lblOffer2.Item.Text")
        Me.lblOffer2.Name = "lblOffer2"
        Me.lblOffer2.ShadowInfo.Color = System.Drawing.Color.Transparent
        Me.lblOffer2.ShadowInfo.OffsetX = 0
        Me.lblOffer2.ShadowInfo.OffsetY = 0
        Me.lblOffer2.StrokeInfo.Draw = false
        Me.lblOffer2.Tag = ""
        '
        'lblOffer3
        '
        Me.lblOffer3.BackColor = System.Drawing.Color.Transparent
        Me.lblOffer3.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblOffer3.FillInfo.Draw = false
        Me.lblOffer3.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        resources.ApplyResources(Me.lblOffer3, "lblOffer3")
        Me.lblOffer3.Item.AutoSizeMask = CType((Nevron.UI.AutoSizeMask.Width Or Nevron.UI.AutoSizeMask.Height), Nevron.UI.AutoSizeMask)
        Me.lblOffer3.Item.ContentAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblOffer3.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 11.0!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.lblOffer3.Name = "lblOffer3"
        Me.lblOffer3.ShadowInfo.Color = System.Drawing.Color.Transparent
        Me.lblOffer3.ShadowInfo.OffsetX = 0
        Me.lblOffer3.ShadowInfo.OffsetY = 0
        Me.lblOffer3.StrokeInfo.Draw = false
        '
        'lblBid2
        '
        Me.lblBid2.BackColor = System.Drawing.Color.Transparent
        Me.lblBid2.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblBid2.FillInfo.Draw = false
        Me.lblBid2.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        resources.ApplyResources(Me.lblBid2, "lblBid2")
        Me.lblBid2.Item.ItemStyle = Nevron.UI.ItemStyle.ImageAndText
        Me.lblBid2.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 33.0!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.lblBid2.Item.Style.RichTextFormat = New Nevron.UI.NRichTextFormat(Nevron.GraphicsCore.LineTrimStyle.None, Nevron.GraphicsCore.ParagraphAlignment.None, 0, 0, 0, 0, 0, 0, 0)
        Me.lblBid2.Name = "lblBid2"
        Me.lblBid2.ShadowInfo.Color = System.Drawing.Color.Transparent
        Me.lblBid2.ShadowInfo.OffsetX = 0
        Me.lblBid2.ShadowInfo.OffsetY = 0
        Me.lblBid2.StrokeInfo.Draw = false
        '
        'btnBuy
        '
        resources.ApplyResources(Me.btnBuy, "btnBuy")
        Me.btnBuy.Name = "btnBuy"
        Me.TableLayoutPanel4.SetRowSpan(Me.btnBuy, 2)
        Me.btnBuy.UseCompatibleTextRendering = True
        Me.btnBuy.UseVisualStyleBackColor = False
        '
        'btnSell
        '
        Me.btnSell.ButtonProperties.BorderOffset = 0
        resources.ApplyResources(Me.btnSell, "btnSell")
        Me.btnSell.FlatAppearance.BorderSize = 0
        Me.btnSell.Name = "btnSell"
        Me.TableLayoutPanel4.SetRowSpan(Me.btnSell, 2)
        Me.btnSell.UseCompatibleTextRendering = True
        Me.btnSell.UseVisualStyleBackColor = False
        '
        'lblOfferAmt
        '
        Me.lblOfferAmt.BackColor = System.Drawing.Color.Transparent
        Me.lblOfferAmt.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblOfferAmt.FillInfo.Draw = false
        Me.lblOfferAmt.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        resources.ApplyResources(Me.lblOfferAmt, "lblOfferAmt")
        Me.lblOfferAmt.ForeColor = System.Drawing.Color.Black
        Me.lblOfferAmt.Item.ContentAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblOfferAmt.Item.ImageTextRelation = Nevron.UI.ImageTextRelation.ImageBeforeText
        Me.lblOfferAmt.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 8.5!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.lblOfferAmt.Item.Text = resources.GetString("lblOfferAmt.Item.Text")
        Me.lblOfferAmt.Name = "lblOfferAmt"
        Me.lblOfferAmt.ShadowInfo.Color = System.Drawing.Color.Transparent
        Me.lblOfferAmt.ShadowInfo.OffsetX = 0
        Me.lblOfferAmt.ShadowInfo.OffsetY = 0
        Me.lblOfferAmt.StrokeInfo.Draw = false
        '
        'TextBoxAmount
        '
        Me.TextBoxAmount.Border.Style = Nevron.UI.BorderStyle3D.Flat
        Me.TableLayoutPanel4.SetColumnSpan(Me.TextBoxAmount, 2)
        resources.ApplyResources(Me.TextBoxAmount, "TextBoxAmount")
        Me.TextBoxAmount.Name = "TextBoxAmount"
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.SystemColors.Control
        Me.pnlMain.Controls.Add(Me.TableLayoutPanel1)
        resources.ApplyResources(Me.pnlMain, "pnlMain")
        Me.pnlMain.FillInfo.Color = System.Drawing.Color.Red
        Me.pnlMain.FillInfo.Draw = false
        Me.pnlMain.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.StrokeInfo.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pnlMain.StrokeInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.DecoratorTopRow, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.NDecorator3, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel4, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.NCheckBoxMarketSlippage, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.nudMarketSlippage, 1, 4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'DecoratorTopRow
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.DecoratorTopRow, 2)
        Me.DecoratorTopRow.Controls.Add(Me.NButtonClose)
        Me.DecoratorTopRow.Controls.Add(Me.lblTitle)
        resources.ApplyResources(Me.DecoratorTopRow, "DecoratorTopRow")
        Me.DecoratorTopRow.Name = "DecoratorTopRow"
        Me.DecoratorTopRow.StrokeInfo.Draw = false
        '
        'NDecorator3
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.NDecorator3, 2)
        Me.NDecorator3.Controls.Add(Me.lblLowAmt)
        Me.NDecorator3.Controls.Add(Me.NRichTextLabel3)
        Me.NDecorator3.Controls.Add(Me.NRichTextLabel1)
        Me.NDecorator3.Controls.Add(Me.lblPriceDifference)
        Me.NDecorator3.Controls.Add(Me.lblTermFlag)
        Me.NDecorator3.Controls.Add(Me.lblBaseFlag)
        Me.NDecorator3.Controls.Add(Me.lblHighAmt)
        resources.ApplyResources(Me.NDecorator3, "NDecorator3")
        Me.NDecorator3.Name = "NDecorator3"
        Me.NDecorator3.StrokeInfo.Draw = false
        '
        'lblLowAmt
        '
        Me.lblLowAmt.BackColor = System.Drawing.Color.Transparent
        Me.lblLowAmt.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblLowAmt.FillInfo.Draw = false
        Me.lblLowAmt.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        resources.ApplyResources(Me.lblLowAmt, "lblLowAmt")
        Me.lblLowAmt.Item.ItemStyle = Nevron.UI.ItemStyle.ImageAndText
        Me.lblLowAmt.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 8.5!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.lblLowAmt.Item.Text = resources.GetString("lblLowAmt.Item.Text")
        Me.lblLowAmt.Name = "lblLowAmt"
        Me.lblLowAmt.ShadowInfo.Color = System.Drawing.Color.Transparent
        Me.lblLowAmt.ShadowInfo.OffsetX = 0
        Me.lblLowAmt.ShadowInfo.OffsetY = 0
        Me.lblLowAmt.StrokeInfo.Color = System.Drawing.Color.Transparent
        '
        'NRichTextLabel3
        '
        Me.NRichTextLabel3.BackColor = System.Drawing.Color.Transparent
        Me.NRichTextLabel3.FillInfo.Color = System.Drawing.Color.Transparent
        Me.NRichTextLabel3.FillInfo.Draw = false
        Me.NRichTextLabel3.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        resources.ApplyResources(Me.NRichTextLabel3, "NRichTextLabel3")
        Me.NRichTextLabel3.Item.ItemStyle = Nevron.UI.ItemStyle.ImageAndText
        Me.NRichTextLabel3.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 8.5!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.NRichTextLabel3.Item.Text = resources.GetString("NRichTextLabel3.Item.Text")
        Me.NRichTextLabel3.Name = "NRichTextLabel3"
        Me.NRichTextLabel3.ShadowInfo.Color = System.Drawing.Color.Transparent
        Me.NRichTextLabel3.ShadowInfo.OffsetX = 0
        Me.NRichTextLabel3.ShadowInfo.OffsetY = 0
        Me.NRichTextLabel3.StrokeInfo.Color = System.Drawing.Color.Transparent
        '
        'NRichTextLabel1
        '
        Me.NRichTextLabel1.BackColor = System.Drawing.Color.Transparent
        Me.NRichTextLabel1.FillInfo.Color = System.Drawing.Color.Transparent
        Me.NRichTextLabel1.FillInfo.Draw = false
        Me.NRichTextLabel1.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        resources.ApplyResources(Me.NRichTextLabel1, "NRichTextLabel1")
        Me.NRichTextLabel1.Item.ItemStyle = Nevron.UI.ItemStyle.ImageAndText
        Me.NRichTextLabel1.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 8.5!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.NRichTextLabel1.Item.Text = resources.GetString("NRichTextLabel1.Item.Text")
        Me.NRichTextLabel1.Name = "NRichTextLabel1"
        Me.NRichTextLabel1.ShadowInfo.Color = System.Drawing.Color.Transparent
        Me.NRichTextLabel1.ShadowInfo.OffsetX = 0
        Me.NRichTextLabel1.ShadowInfo.OffsetY = 0
        Me.NRichTextLabel1.StrokeInfo.Color = System.Drawing.Color.Transparent
        '
        'lblPriceDifference
        '
        Me.lblPriceDifference.BackColor = System.Drawing.Color.Transparent
        Me.lblPriceDifference.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblPriceDifference.FillInfo.Draw = false
        Me.lblPriceDifference.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        resources.ApplyResources(Me.lblPriceDifference, "lblPriceDifference")
        Me.lblPriceDifference.ForeColor = System.Drawing.Color.Black
        Me.lblPriceDifference.Item.ContentAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblPriceDifference.Item.ImageSize = New Nevron.GraphicsCore.NSize(CType(16, Single), CType(10, Single))
        Me.lblPriceDifference.Item.ImageTextRelation = Nevron.UI.ImageTextRelation.ImageBeforeText
        Me.lblPriceDifference.Item.ItemStyle = Nevron.UI.ItemStyle.ImageAndText
        Me.lblPriceDifference.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 8.5!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.lblPriceDifference.Item.Text = resources.GetString("lblPriceDifference.Item.Text")
        Me.lblPriceDifference.Name = "lblPriceDifference"
        Me.lblPriceDifference.ShadowInfo.Color = System.Drawing.Color.Transparent
        Me.lblPriceDifference.ShadowInfo.OffsetX = 0
        Me.lblPriceDifference.ShadowInfo.OffsetY = 0
        Me.lblPriceDifference.StrokeInfo.Draw = false
        '
        'lblTermFlag
        '
        Me.lblTermFlag.BackColor = System.Drawing.Color.Transparent
        Me.lblTermFlag.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblTermFlag.FillInfo.Draw = false
        Me.lblTermFlag.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        resources.ApplyResources(Me.lblTermFlag, "lblTermFlag")
        Me.lblTermFlag.ForeColor = System.Drawing.Color.Black
        Me.lblTermFlag.Item.ImageSize = New Nevron.GraphicsCore.NSize(CType(24, Single), CType(24, Single))
        Me.lblTermFlag.Item.ImageTextRelation = Nevron.UI.ImageTextRelation.ImageBeforeText
        Me.lblTermFlag.Item.ItemStyle = Nevron.UI.ItemStyle.Image
        Me.lblTermFlag.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 6.5!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.lblTermFlag.Item.Text = resources.GetString("lblTermFlag.Item.Text")
        Me.lblTermFlag.Name = "lblTermFlag"
        Me.lblTermFlag.ShadowInfo.Color = System.Drawing.Color.Transparent
        Me.lblTermFlag.ShadowInfo.OffsetX = 0
        Me.lblTermFlag.ShadowInfo.OffsetY = 0
        Me.lblTermFlag.StrokeInfo.Color = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.lblTermFlag.StrokeInfo.Draw = false
        '
        'lblBaseFlag
        '
        Me.lblBaseFlag.BackColor = System.Drawing.Color.Transparent
        Me.lblBaseFlag.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblBaseFlag.FillInfo.Draw = false
        Me.lblBaseFlag.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        resources.ApplyResources(Me.lblBaseFlag, "lblBaseFlag")
        Me.lblBaseFlag.ForeColor = System.Drawing.Color.Black
        Me.lblBaseFlag.Item.ImageSize = New Nevron.GraphicsCore.NSize(CType(24, Single), CType(24, Single))
        Me.lblBaseFlag.Item.ImageTextRelation = Nevron.UI.ImageTextRelation.ImageBeforeText
        Me.lblBaseFlag.Item.ItemStyle = Nevron.UI.ItemStyle.Image
        Me.lblBaseFlag.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 6.5!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.lblBaseFlag.Item.Text = resources.GetString("lblBaseFlag.Item.Text")
        Me.lblBaseFlag.Name = "lblBaseFlag"
        Me.lblBaseFlag.ShadowInfo.Color = System.Drawing.Color.Transparent
        Me.lblBaseFlag.ShadowInfo.OffsetX = 0
        Me.lblBaseFlag.ShadowInfo.OffsetY = 0
        Me.lblBaseFlag.StrokeInfo.Color = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.lblBaseFlag.StrokeInfo.Draw = false
        '
        'lblHighAmt
        '
        Me.lblHighAmt.BackColor = System.Drawing.Color.Transparent
        Me.lblHighAmt.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblHighAmt.FillInfo.Draw = false
        Me.lblHighAmt.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        resources.ApplyResources(Me.lblHighAmt, "lblHighAmt")
        Me.lblHighAmt.ForeColor = System.Drawing.Color.Black
        Me.lblHighAmt.Item.ContentAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblHighAmt.Item.ImageSize = New Nevron.GraphicsCore.NSize(CType(16, Single), CType(10, Single))
        Me.lblHighAmt.Item.ImageTextRelation = Nevron.UI.ImageTextRelation.ImageBeforeText
        Me.lblHighAmt.Item.ItemStyle = Nevron.UI.ItemStyle.ImageAndText
        Me.lblHighAmt.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 8.5!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.lblHighAmt.Item.Text = resources.GetString("lblHighAmt.Item.Text")
        Me.lblHighAmt.Item.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblHighAmt.Name = "lblHighAmt"
        Me.lblHighAmt.ShadowInfo.Color = System.Drawing.Color.Transparent
        Me.lblHighAmt.ShadowInfo.OffsetX = 0
        Me.lblHighAmt.ShadowInfo.OffsetY = 0
        Me.lblHighAmt.StrokeInfo.Color = System.Drawing.Color.Transparent
        '
        'TableLayoutPanel3
        '
        resources.ApplyResources(Me.TableLayoutPanel3, "TableLayoutPanel3")
        Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel3, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.pnlMain2, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.NDecorator1, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.NDecorator2, 0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        '
        'pnlMain2
        '
        resources.ApplyResources(Me.pnlMain2, "pnlMain2")
        Me.pnlMain2.FillInfo.Color = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(37, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.pnlMain2.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        Me.pnlMain2.Name = "pnlMain2"
        Me.pnlMain2.StrokeInfo.Draw = false
        '
        'NDecorator1
        '
        Me.NDecorator1.Controls.Add(Me.lblOfferArrow)
        Me.NDecorator1.Controls.Add(Me.lblOfferBig)
        Me.NDecorator1.Controls.Add(Me.lblOffer3)
        Me.NDecorator1.Controls.Add(Me.lblOffer2)
        Me.NDecorator1.Controls.Add(Me.lblOfferAmt)
        resources.ApplyResources(Me.NDecorator1, "NDecorator1")
        Me.NDecorator1.Name = "NDecorator1"
        Me.NDecorator1.StrokeInfo.Draw = false
        '
        'lblOfferArrow
        '
        Me.lblOfferArrow.BackColor = System.Drawing.Color.Transparent
        Me.lblOfferArrow.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblOfferArrow.FillInfo.Draw = false
        Me.lblOfferArrow.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        resources.ApplyResources(Me.lblOfferArrow, "lblOfferArrow")
        Me.lblOfferArrow.ForeColor = System.Drawing.Color.Black
        Me.lblOfferArrow.Item.ContentAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblOfferArrow.Item.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblOfferArrow.Item.ImageSize = New Nevron.GraphicsCore.NSize(CType(30, Single), CType(19, Single))
        Me.lblOfferArrow.Item.ImageTextRelation = Nevron.UI.ImageTextRelation.ImageBeforeText
        Me.lblOfferArrow.Item.ItemStyle = Nevron.UI.ItemStyle.Image
        Me.lblOfferArrow.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 6.5!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.lblOfferArrow.Item.Text = resources.GetString("lblOfferArrow.Item.Text")
        Me.lblOfferArrow.Name = "lblOfferArrow"
        Me.lblOfferArrow.ShadowInfo.Color = System.Drawing.Color.Transparent
        Me.lblOfferArrow.ShadowInfo.OffsetX = 0
        Me.lblOfferArrow.ShadowInfo.OffsetY = 0
        Me.lblOfferArrow.StrokeInfo.Draw = false
        '
        'lblOfferBig
        '
        Me.lblOfferBig.BackColor = System.Drawing.Color.Transparent
        Me.lblOfferBig.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblOfferBig.FillInfo.Draw = false
        Me.lblOfferBig.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        resources.ApplyResources(Me.lblOfferBig, "lblOfferBig")
        Me.lblOfferBig.ForeColor = System.Drawing.Color.Black
        Me.lblOfferBig.Item.ContentAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblOfferBig.Item.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblOfferBig.Item.ImageSize = New Nevron.GraphicsCore.NSize(CType(16, Single), CType(10, Single))
        Me.lblOfferBig.Item.ImageTextRelation = Nevron.UI.ImageTextRelation.ImageBeforeText
        Me.lblOfferBig.Item.ItemStyle = Nevron.UI.ItemStyle.ImageAndText
        Me.lblOfferBig.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 10.5!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.lblOfferBig.Item.Style.GdiTextFormat = New Nevron.UI.NGdiTextFormat(36)
        Me.lblOfferBig.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GdiTextRenderer
        Me.lblOfferBig.Name = "lblOfferBig"
        Me.lblOfferBig.ShadowInfo.Color = System.Drawing.Color.Transparent
        Me.lblOfferBig.ShadowInfo.OffsetX = 0
        Me.lblOfferBig.ShadowInfo.OffsetY = 0
        Me.lblOfferBig.StrokeInfo.Draw = false
        '
        'NDecorator2
        '
        Me.NDecorator2.Controls.Add(Me.lblBidArrow)
        Me.NDecorator2.Controls.Add(Me.lblBidBig)
        Me.NDecorator2.Controls.Add(Me.lblBid2)
        Me.NDecorator2.Controls.Add(Me.lblBid3)
        Me.NDecorator2.Controls.Add(Me.lblBidAmt)
        resources.ApplyResources(Me.NDecorator2, "NDecorator2")
        Me.NDecorator2.Name = "NDecorator2"
        Me.NDecorator2.StrokeInfo.Draw = false
        '
        'lblBidArrow
        '
        Me.lblBidArrow.BackColor = System.Drawing.Color.Transparent
        Me.lblBidArrow.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblBidArrow.FillInfo.Draw = false
        Me.lblBidArrow.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        resources.ApplyResources(Me.lblBidArrow, "lblBidArrow")
        Me.lblBidArrow.ForeColor = System.Drawing.Color.Black
        Me.lblBidArrow.Item.ContentAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblBidArrow.Item.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblBidArrow.Item.ImageSize = New Nevron.GraphicsCore.NSize(CType(30, Single), CType(19, Single))
        Me.lblBidArrow.Item.ImageTextRelation = Nevron.UI.ImageTextRelation.ImageBeforeText
        Me.lblBidArrow.Item.ItemStyle = Nevron.UI.ItemStyle.Image
        Me.lblBidArrow.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 6.5!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.lblBidArrow.Item.Text = resources.GetString("lblBidArrow.Item.Text")
        Me.lblBidArrow.Name = "lblBidArrow"
        Me.lblBidArrow.ShadowInfo.Color = System.Drawing.Color.Transparent
        Me.lblBidArrow.ShadowInfo.OffsetX = 0
        Me.lblBidArrow.ShadowInfo.OffsetY = 0
        Me.lblBidArrow.StrokeInfo.Draw = false
        '
        'lblBidBig
        '
        Me.lblBidBig.BackColor = System.Drawing.Color.Transparent
        Me.lblBidBig.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblBidBig.FillInfo.Draw = false
        Me.lblBidBig.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        resources.ApplyResources(Me.lblBidBig, "lblBidBig")
        Me.lblBidBig.ForeColor = System.Drawing.Color.Black
        Me.lblBidBig.Item.ContentAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblBidBig.Item.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblBidBig.Item.ImageSize = New Nevron.GraphicsCore.NSize(CType(16, Single), CType(10, Single))
        Me.lblBidBig.Item.ImageTextRelation = Nevron.UI.ImageTextRelation.ImageBeforeText
        Me.lblBidBig.Item.ItemStyle = Nevron.UI.ItemStyle.ImageAndText
        Me.lblBidBig.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 10.5!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.lblBidBig.Item.Style.GdiTextFormat = New Nevron.UI.NGdiTextFormat(36)
        Me.lblBidBig.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GdiTextRenderer
        Me.lblBidBig.Name = "lblBidBig"
        Me.lblBidBig.ShadowInfo.Color = System.Drawing.Color.Transparent
        Me.lblBidBig.ShadowInfo.OffsetX = 0
        Me.lblBidBig.ShadowInfo.OffsetY = 0
        Me.lblBidBig.StrokeInfo.Draw = false
        '
        'lblBid3
        '
        Me.lblBid3.BackColor = System.Drawing.Color.Transparent
        Me.lblBid3.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblBid3.FillInfo.Draw = false
        Me.lblBid3.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        resources.ApplyResources(Me.lblBid3, "lblBid3")
        Me.lblBid3.Item.AutoSizeMask = CType((Nevron.UI.AutoSizeMask.Width Or Nevron.UI.AutoSizeMask.Height), Nevron.UI.AutoSizeMask)
        Me.lblBid3.Item.ContentAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblBid3.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 11.0!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.lblBid3.Name = "lblBid3"
        Me.lblBid3.ShadowInfo.Color = System.Drawing.Color.Transparent
        Me.lblBid3.ShadowInfo.OffsetX = 0
        Me.lblBid3.ShadowInfo.OffsetY = 0
        Me.lblBid3.StrokeInfo.Draw = false
        '
        'lblBidAmt
        '
        Me.lblBidAmt.BackColor = System.Drawing.Color.Transparent
        Me.lblBidAmt.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblBidAmt.FillInfo.Draw = false
        Me.lblBidAmt.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        resources.ApplyResources(Me.lblBidAmt, "lblBidAmt")
        Me.lblBidAmt.ForeColor = System.Drawing.Color.Black
        Me.lblBidAmt.Item.ContentAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblBidAmt.Item.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblBidAmt.Item.ImageSize = New Nevron.GraphicsCore.NSize(CType(16, Single), CType(10, Single))
        Me.lblBidAmt.Item.ImageTextRelation = Nevron.UI.ImageTextRelation.ImageBeforeText
        Me.lblBidAmt.Item.ItemStyle = Nevron.UI.ItemStyle.ImageAndText
        Me.lblBidAmt.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 8.5!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.lblBidAmt.Name = "lblBidAmt"
        Me.lblBidAmt.ShadowInfo.Color = System.Drawing.Color.Transparent
        Me.lblBidAmt.ShadowInfo.OffsetX = 0
        Me.lblBidAmt.ShadowInfo.OffsetY = 0
        Me.lblBidAmt.StrokeInfo.Draw = false
        '
        'TableLayoutPanel4
        '
        resources.ApplyResources(Me.TableLayoutPanel4, "TableLayoutPanel4")
        Me.TableLayoutPanel1.SetColumnSpan(Me.TableLayoutPanel4, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.btnSell, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.TextBoxAmount, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.lblPositionInfo, 1, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.lblUnrealized, 2, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.btnBuy, 3, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        '
        'lblPositionInfo
        '
        Me.lblPositionInfo.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblPositionInfo, "lblPositionInfo")
        Me.lblPositionInfo.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblPositionInfo.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        Me.lblPositionInfo.Item.ContentAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblPositionInfo.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 7.25!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.lblPositionInfo.Item.Text = resources.GetString("lblPositionInfo.Item.Text")
        Me.lblPositionInfo.Item.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.lblPositionInfo.Name = "lblPositionInfo"
        Me.lblPositionInfo.ShadowInfo.Color = System.Drawing.Color.Transparent
        Me.lblPositionInfo.ShadowInfo.Draw = false
        Me.lblPositionInfo.ShadowInfo.OffsetX = 0
        Me.lblPositionInfo.ShadowInfo.OffsetY = 0
        Me.lblPositionInfo.StrokeInfo.Color = System.Drawing.Color.Transparent
        Me.lblPositionInfo.StrokeInfo.Draw = false
        '
        'lblUnrealized
        '
        Me.lblUnrealized.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblUnrealized, "lblUnrealized")
        Me.lblUnrealized.FillInfo.Color = System.Drawing.Color.Transparent
        Me.lblUnrealized.FillInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        Me.lblUnrealized.ForeColor = System.Drawing.Color.Silver
        Me.lblUnrealized.Item.ContentAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblUnrealized.Item.Style.FontInfo = New Nevron.UI.NThemeFontInfo("Trebuchet MS", 7.0!, Nevron.GraphicsCore.FontStyleEx.Regular)
        Me.lblUnrealized.Item.Text = Nothing
        Me.lblUnrealized.Name = "lblUnrealized"
        Me.lblUnrealized.ShadowInfo.Draw = false
        Me.lblUnrealized.ShadowInfo.OffsetX = 0
        Me.lblUnrealized.ShadowInfo.OffsetY = 0
        Me.lblUnrealized.StrokeInfo.Color = System.Drawing.Color.Transparent
        Me.lblUnrealized.StrokeInfo.Draw = false
        Me.lblUnrealized.StrokeInfo.FillStyle = Nevron.UI.WinForm.Controls.FillStyle.Image
        '
        'NCheckBoxMarketSlippage
        '
        resources.ApplyResources(Me.NCheckBoxMarketSlippage, "NCheckBoxMarketSlippage")
        Me.NCheckBoxMarketSlippage.ButtonProperties.BorderOffset = 2
        Me.NCheckBoxMarketSlippage.Name = "NCheckBoxMarketSlippage"
        '
        'nudMarketSlippage
        '
        resources.ApplyResources(Me.nudMarketSlippage, "nudMarketSlippage")
        Me.nudMarketSlippage.Name = "nudMarketSlippage"
        '
        'NButtonClose
        '
        resources.ApplyResources(Me.NButtonClose, "NButtonClose")
        Me.NButtonClose.Name = "NButtonClose"
        Me.NButtonClose.UseVisualStyleBackColor = False
        '
        'CurrencyCtrl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Maroon
        Me.DoubleBuffered = True
        Me.Controls.Add(Me.pnlMain)
        Me.Name = "CurrencyCtrl"
        CType(Me.lblTitle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblOffer2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblOffer3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBid2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblOfferAmt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.DecoratorTopRow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DecoratorTopRow.ResumeLayout(False)
        Me.DecoratorTopRow.PerformLayout()
        CType(Me.NDecorator3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NDecorator3.ResumeLayout(False)
        CType(Me.lblLowAmt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NRichTextLabel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NRichTextLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPriceDifference, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblTermFlag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBaseFlag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHighAmt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel3.ResumeLayout(False)
        CType(Me.pnlMain2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NDecorator1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NDecorator1.ResumeLayout(False)
        CType(Me.lblOfferArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblOfferBig, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NDecorator2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NDecorator2.ResumeLayout(False)
        CType(Me.lblBidArrow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBidBig, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBid3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblBidAmt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel4.ResumeLayout(False)
        CType(Me.lblPositionInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblUnrealized, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMarketSlippage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblOffer2 As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblBid2 As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents btnBuy As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents btnSell As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents lblOfferAmt As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblTitle As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblOffer3 As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents pnlMain As Nevron.UI.WinForm.Controls.NDecorator
    Friend WithEvents lblBidAmt As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblBid3 As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblHighAmt As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblPositionInfo As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblLowAmt As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents NDecorator1 As Nevron.UI.WinForm.Controls.NDecorator
    Friend WithEvents NDecorator2 As Nevron.UI.WinForm.Controls.NDecorator
    Friend WithEvents lblBidBig As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblOfferBig As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblBidArrow As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents NDecorator3 As Nevron.UI.WinForm.Controls.NDecorator
    Friend WithEvents lblUnrealized As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblTermFlag As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblBaseFlag As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblPriceDifference As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents lblOfferArrow As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents NRichTextLabel3 As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents NRichTextLabel1 As Nevron.UI.WinForm.Controls.NRichTextLabel
    Private WithEvents TextBoxAmount As Nevron.UI.WinForm.Controls.NTextBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents DecoratorTopRow As Nevron.UI.WinForm.Controls.NDecorator
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Public WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlMain2 As Nevron.UI.WinForm.Controls.NDecorator
    Friend WithEvents NButtonClose As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents NCheckBoxMarketSlippage As Nevron.UI.WinForm.Controls.NCheckBox
    Friend WithEvents nudMarketSlippage As Nevron.UI.WinForm.Controls.NNumericUpDown


End Class
