<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConditionalCtrl
    Inherits OurControls.baseAlertCtrl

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
    Private Sub InitializeComponent()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.tslblGreaterThan = New System.Windows.Forms.ToolStripLabel
        Me.tslblLessThan = New System.Windows.Forms.ToolStripLabel
        Me.tslblEqual = New System.Windows.Forms.ToolStripLabel
        Me.tslblNotEqual = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tscbxCurrencies = New System.Windows.Forms.ToolStripComboBox
        Me.tscbxBidOffer = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tslblAnd = New System.Windows.Forms.ToolStripLabel
        Me.tslblOr = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tslOpenParen = New System.Windows.Forms.ToolStripLabel
        Me.tslCloseParen = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.btnClose = New System.Windows.Forms.ToolStripLabel
        Me.btnBidOffer1 = New Nevron.UI.WinForm.Controls.NButton
        Me.btnOperator = New Nevron.UI.WinForm.Controls.NButton
        Me.btnCurrency1 = New Nevron.UI.WinForm.Controls.NButton
        Me.btnLogicalOperator = New Nevron.UI.WinForm.Controls.NButton
        Me.Panel2 = New Nevron.UI.WinForm.Controls.NUIPanel
        Me.btnCurrency2 = New Nevron.UI.WinForm.Controls.NButton
        Me.btnBidOffer2 = New Nevron.UI.WinForm.Controls.NButton
        Me.btnSwitch = New Nevron.UI.WinForm.Controls.NButton
        Me.btnCloseParen = New Nevron.UI.WinForm.Controls.NButton
        Me.nudPrice = New System.Windows.Forms.NumericUpDown
        Me.Panel1 = New Nevron.UI.WinForm.Controls.NUIPanel
        Me.btnOpenParen = New Nevron.UI.WinForm.Controls.NButton
        Me.ToolStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.nudPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslblGreaterThan, Me.tslblLessThan, Me.tslblEqual, Me.tslblNotEqual, Me.ToolStripSeparator1, Me.tscbxCurrencies, Me.tscbxBidOffer, Me.ToolStripSeparator2, Me.tslblAnd, Me.tslblOr, Me.ToolStripSeparator4, Me.tslOpenParen, Me.tslCloseParen, Me.ToolStripSeparator3, Me.btnClose})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStrip1.Size = New System.Drawing.Size(357, 21)
        Me.ToolStrip1.TabIndex = 5
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tslblGreaterThan
        '
        Me.tslblGreaterThan.AutoSize = False
        Me.tslblGreaterThan.Name = "tslblGreaterThan"
        Me.tslblGreaterThan.Size = New System.Drawing.Size(15, 17)
        Me.tslblGreaterThan.Text = ">"
        '
        'tslblLessThan
        '
        Me.tslblLessThan.AutoSize = False
        Me.tslblLessThan.Name = "tslblLessThan"
        Me.tslblLessThan.Size = New System.Drawing.Size(15, 17)
        Me.tslblLessThan.Text = "<"
        '
        'tslblEqual
        '
        Me.tslblEqual.AutoSize = False
        Me.tslblEqual.Name = "tslblEqual"
        Me.tslblEqual.Size = New System.Drawing.Size(15, 17)
        Me.tslblEqual.Text = "="
        '
        'tslblNotEqual
        '
        Me.tslblNotEqual.AutoSize = False
        Me.tslblNotEqual.Name = "tslblNotEqual"
        Me.tslblNotEqual.Size = New System.Drawing.Size(19, 17)
        Me.tslblNotEqual.Text = "!="
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 23)
        '
        'tscbxCurrencies
        '
        Me.tscbxCurrencies.Name = "tscbxCurrencies"
        Me.tscbxCurrencies.Size = New System.Drawing.Size(75, 21)
        Me.tscbxCurrencies.Text = "EUR/USD"
        '
        'tscbxBidOffer
        '
        Me.tscbxBidOffer.Name = "tscbxBidOffer"
        Me.tscbxBidOffer.Size = New System.Drawing.Size(75, 21)
        Me.tscbxBidOffer.Text = "Bid"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 23)
        '
        'tslblAnd
        '
        Me.tslblAnd.AutoSize = False
        Me.tslblAnd.Name = "tslblAnd"
        Me.tslblAnd.Size = New System.Drawing.Size(28, 17)
        Me.tslblAnd.Text = "AND"
        '
        'tslblOr
        '
        Me.tslblOr.AutoSize = False
        Me.tslblOr.AutoToolTip = True
        Me.tslblOr.Name = "tslblOr"
        Me.tslblOr.Size = New System.Drawing.Size(22, 17)
        Me.tslblOr.Text = "OR"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 23)
        '
        'tslOpenParen
        '
        Me.tslOpenParen.AutoSize = False
        Me.tslOpenParen.AutoToolTip = True
        Me.tslOpenParen.Name = "tslOpenParen"
        Me.tslOpenParen.Size = New System.Drawing.Size(11, 17)
        Me.tslOpenParen.Text = "("
        '
        'tslCloseParen
        '
        Me.tslCloseParen.AutoSize = False
        Me.tslCloseParen.AutoToolTip = True
        Me.tslCloseParen.Name = "tslCloseParen"
        Me.tslCloseParen.Size = New System.Drawing.Size(11, 17)
        Me.tslCloseParen.Text = ")"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 23)
        '
        'btnClose
        '
        Me.btnClose.AutoSize = False
        Me.btnClose.AutoToolTip = True
        Me.btnClose.BackColor = System.Drawing.Color.Red
        Me.btnClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnClose.Enabled = False
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(33, 13)
        Me.btnClose.Text = "x"
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnClose.ToolTipText = "Close"
        '
        'btnBidOffer1
        '
        Me.btnBidOffer1.AutoSize = True
        Me.btnBidOffer1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnBidOffer1.Location = New System.Drawing.Point(106, 1)
        Me.btnBidOffer1.Name = "btnBidOffer1"
        Me.btnBidOffer1.Size = New System.Drawing.Size(32, 23)
        Me.btnBidOffer1.TabIndex = 10
        Me.btnBidOffer1.Text = "Bid"
        Me.btnBidOffer1.UseVisualStyleBackColor = False
        '
        'btnOperator
        '
        Me.btnOperator.AutoSize = True
        Me.btnOperator.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnOperator.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOperator.Location = New System.Drawing.Point(148, 1)
        Me.btnOperator.Name = "btnOperator"
        Me.btnOperator.Size = New System.Drawing.Size(24, 23)
        Me.btnOperator.TabIndex = 11
        Me.btnOperator.Text = "="
        Me.btnOperator.UseVisualStyleBackColor = False
        '
        'btnCurrency1
        '
        Me.btnCurrency1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnCurrency1.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.btnCurrency1.Location = New System.Drawing.Point(42, 1)
        Me.btnCurrency1.Name = "btnCurrency1"
        Me.btnCurrency1.Size = New System.Drawing.Size(65, 23)
        Me.btnCurrency1.TabIndex = 13
        Me.btnCurrency1.Text = "EUR/USD"
        Me.btnCurrency1.UseVisualStyleBackColor = False
        '
        'btnLogicalOperator
        '
        Me.btnLogicalOperator.AutoSize = True
        Me.btnLogicalOperator.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnLogicalOperator.Location = New System.Drawing.Point(312, 1)
        Me.btnLogicalOperator.Name = "btnLogicalOperator"
        Me.btnLogicalOperator.Size = New System.Drawing.Size(40, 23)
        Me.btnLogicalOperator.TabIndex = 14
        Me.btnLogicalOperator.Text = "AND"
        Me.btnLogicalOperator.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnCurrency2)
        Me.Panel2.Controls.Add(Me.btnBidOffer2)
        Me.Panel2.Controls.Add(Me.btnSwitch)
        Me.Panel2.Location = New System.Drawing.Point(261, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(19, 23)
        Me.Panel2.TabIndex = 16
        Me.Panel2.Visible = False
        '
        'btnCurrency2
        '
        Me.btnCurrency2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnCurrency2.Location = New System.Drawing.Point(-3, 0)
        Me.btnCurrency2.Name = "btnCurrency2"
        Me.btnCurrency2.Size = New System.Drawing.Size(13, 18)
        Me.btnCurrency2.TabIndex = 12
        Me.btnCurrency2.Text = "EUR/USD"
        Me.btnCurrency2.UseVisualStyleBackColor = False
        Me.btnCurrency2.Visible = False
        '
        'btnBidOffer2
        '
        Me.btnBidOffer2.AutoSize = True
        Me.btnBidOffer2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnBidOffer2.Location = New System.Drawing.Point(73, 0)
        Me.btnBidOffer2.Name = "btnBidOffer2"
        Me.btnBidOffer2.Size = New System.Drawing.Size(40, 23)
        Me.btnBidOffer2.TabIndex = 9
        Me.btnBidOffer2.Text = "Offer"
        Me.btnBidOffer2.UseVisualStyleBackColor = False
        Me.btnBidOffer2.Visible = False
        '
        'btnSwitch
        '
        Me.btnSwitch.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnSwitch.Location = New System.Drawing.Point(-3, -2)
        Me.btnSwitch.Name = "btnSwitch"
        Me.btnSwitch.Size = New System.Drawing.Size(19, 23)
        Me.btnSwitch.TabIndex = 17
        Me.btnSwitch.Text = "C"
        Me.btnSwitch.UseVisualStyleBackColor = False
        Me.btnSwitch.Visible = False
        '
        'btnCloseParen
        '
        Me.btnCloseParen.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnCloseParen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCloseParen.Location = New System.Drawing.Point(279, 1)
        Me.btnCloseParen.Name = "btnCloseParen"
        Me.btnCloseParen.Size = New System.Drawing.Size(30, 23)
        Me.btnCloseParen.TabIndex = 19
        Me.btnCloseParen.Text = ")"
        Me.btnCloseParen.UseVisualStyleBackColor = False
        '
        'nudPrice
        '
        Me.nudPrice.AutoSize = True
        Me.nudPrice.Location = New System.Drawing.Point(182, 2)
        Me.nudPrice.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.nudPrice.Name = "nudPrice"
        Me.nudPrice.Size = New System.Drawing.Size(77, 20)
        Me.nudPrice.TabIndex = 15
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Panel1.Controls.Add(Me.nudPrice)
        Me.Panel1.Controls.Add(Me.btnCloseParen)
        Me.Panel1.Controls.Add(Me.btnOpenParen)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.btnLogicalOperator)
        Me.Panel1.Controls.Add(Me.btnCurrency1)
        Me.Panel1.Controls.Add(Me.btnOperator)
        Me.Panel1.Controls.Add(Me.btnBidOffer1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 21)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(356, 25)
        Me.Panel1.TabIndex = 14
        '
        'btnOpenParen
        '
        Me.btnOpenParen.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnOpenParen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenParen.Location = New System.Drawing.Point(3, 1)
        Me.btnOpenParen.Name = "btnOpenParen"
        Me.btnOpenParen.Size = New System.Drawing.Size(30, 23)
        Me.btnOpenParen.TabIndex = 18
        Me.btnOpenParen.Text = "("
        Me.btnOpenParen.UseVisualStyleBackColor = False
        '
        'ConditionalCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "ConditionalCtrl"
        Me.Size = New System.Drawing.Size(356, 46)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.nudPrice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tslblNotEqual As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tslblAnd As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tslblOr As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tscbxBidOffer As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents btnClose As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btnBidOffer1 As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents btnOperator As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents btnCurrency1 As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents btnLogicalOperator As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents Panel2 As Nevron.UI.WinForm.Controls.NUIPanel
    Friend WithEvents nudPrice As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnCurrency2 As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents btnBidOffer2 As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents Panel1 As Nevron.UI.WinForm.Controls.NUIPanel
    Friend WithEvents btnSwitch As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents tslblGreaterThan As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tslblLessThan As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tslblEqual As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tscbxCurrencies As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCloseParen As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents tslCloseParen As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tslOpenParen As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnOpenParen As Nevron.UI.WinForm.Controls.NButton

End Class
