<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FullBookCtrl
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.NGridBid = New Nevron.UI.WinForm.Controls.NDataGridView
        Me.NentryIDCol = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NqtyBidCol = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NcptyBidCol = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NpipBidCol = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NFullBidBol = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NGridOffer = New Nevron.UI.WinForm.Controls.NDataGridView
        Me.NentryIDOfferCol = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NcptyOfferCol = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NqtyOfferCol = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.NFullOfferCol = New System.Windows.Forms.DataGridViewTextBoxColumn
        CType(Me.NGridBid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NGridOffer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NGridBid
        '
        Me.NGridBid.AllowUserToAddRows = False
        Me.NGridBid.AllowUserToDeleteRows = False
        Me.NGridBid.AllowUserToResizeColumns = False
        Me.NGridBid.AllowUserToResizeRows = False
        Me.NGridBid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.None
        Me.NGridBid.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.NGridBid.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.NGridBid.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.NGridBid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.NGridBid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.NGridBid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NentryIDCol, Me.NqtyBidCol, Me.NcptyBidCol, Me.NpipBidCol, Me.NFullBidBol})
        Me.NGridBid.Enabled = False
        Me.NGridBid.GridColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.NGridBid.Location = New System.Drawing.Point(0, 0)
        Me.NGridBid.Margin = New System.Windows.Forms.Padding(0)
        Me.NGridBid.Name = "NGridBid"
        Me.NGridBid.ReadOnly = True
        Me.NGridBid.RowHeadersVisible = False
        Me.NGridBid.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.NGridBid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.NGridBid.Size = New System.Drawing.Size(101, 231)
        Me.NGridBid.TabIndex = 5
        Me.NGridBid.UseColumnContextMenu = False
        '
        'NentryIDCol
        '
        Me.NentryIDCol.DataPropertyName = "entryid"
        Me.NentryIDCol.HeaderText = "entryid"
        Me.NentryIDCol.Name = "NentryIDCol"
        Me.NentryIDCol.ReadOnly = True
        Me.NentryIDCol.Visible = False
        Me.NentryIDCol.Width = 5
        '
        'NqtyBidCol
        '
        Me.NqtyBidCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.NqtyBidCol.DataPropertyName = "qtybid"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.NqtyBidCol.DefaultCellStyle = DataGridViewCellStyle2
        Me.NqtyBidCol.HeaderText = "Qty"
        Me.NqtyBidCol.Name = "NqtyBidCol"
        Me.NqtyBidCol.ReadOnly = True
        '
        'NcptyBidCol
        '
        Me.NcptyBidCol.DataPropertyName = "cptybid"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.NcptyBidCol.DefaultCellStyle = DataGridViewCellStyle3
        Me.NcptyBidCol.HeaderText = "Cpty"
        Me.NcptyBidCol.Name = "NcptyBidCol"
        Me.NcptyBidCol.ReadOnly = True
        Me.NcptyBidCol.Visible = False
        Me.NcptyBidCol.Width = 33
        '
        'NpipBidCol
        '
        Me.NpipBidCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.NpipBidCol.DataPropertyName = "bidpip"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.NpipBidCol.DefaultCellStyle = DataGridViewCellStyle4
        Me.NpipBidCol.HeaderText = "Bid"
        Me.NpipBidCol.Name = "NpipBidCol"
        Me.NpipBidCol.ReadOnly = True
        Me.NpipBidCol.Width = 33
        '
        'NFullBidBol
        '
        Me.NFullBidBol.DataPropertyName = "bid"
        Me.NFullBidBol.HeaderText = "Full-Bid"
        Me.NFullBidBol.Name = "NFullBidBol"
        Me.NFullBidBol.ReadOnly = True
        Me.NFullBidBol.Visible = False
        Me.NFullBidBol.Width = 5
        '
        'NGridOffer
        '
        Me.NGridOffer.AllowUserToAddRows = False
        Me.NGridOffer.AllowUserToDeleteRows = False
        Me.NGridOffer.AllowUserToResizeColumns = False
        Me.NGridOffer.AllowUserToResizeRows = False
        Me.NGridOffer.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.None
        Me.NGridOffer.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.NGridOffer.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.NGridOffer.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.NGridOffer.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.NGridOffer.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.NGridOffer.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NentryIDOfferCol, Me.DataGridViewTextBoxColumn4, Me.NcptyOfferCol, Me.NqtyOfferCol, Me.NFullOfferCol})
        Me.NGridOffer.Enabled = False
        Me.NGridOffer.GridColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.NGridOffer.Location = New System.Drawing.Point(103, 0)
        Me.NGridOffer.Margin = New System.Windows.Forms.Padding(0)
        Me.NGridOffer.Name = "NGridOffer"
        Me.NGridOffer.ReadOnly = True
        Me.NGridOffer.RowHeadersVisible = False
        Me.NGridOffer.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.NGridOffer.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.NGridOffer.Size = New System.Drawing.Size(101, 231)
        Me.NGridOffer.TabIndex = 6
        Me.NGridOffer.UseColumnContextMenu = False
        '
        'NentryIDOfferCol
        '
        Me.NentryIDOfferCol.DataPropertyName = "entryid"
        Me.NentryIDOfferCol.HeaderText = "entryid"
        Me.NentryIDOfferCol.Name = "NentryIDOfferCol"
        Me.NentryIDOfferCol.ReadOnly = True
        Me.NentryIDOfferCol.Visible = False
        Me.NentryIDOfferCol.Width = 44
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "offerpip"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewTextBoxColumn4.HeaderText = "Offer"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Width = 33
        '
        'NcptyOfferCol
        '
        Me.NcptyOfferCol.DataPropertyName = "cptyoffer"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.NcptyOfferCol.DefaultCellStyle = DataGridViewCellStyle7
        Me.NcptyOfferCol.HeaderText = "Cpty"
        Me.NcptyOfferCol.Name = "NcptyOfferCol"
        Me.NcptyOfferCol.ReadOnly = True
        Me.NcptyOfferCol.Visible = False
        Me.NcptyOfferCol.Width = 33
        '
        'NqtyOfferCol
        '
        Me.NqtyOfferCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.NqtyOfferCol.DataPropertyName = "qtyoffer"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.NqtyOfferCol.DefaultCellStyle = DataGridViewCellStyle8
        Me.NqtyOfferCol.HeaderText = "Qty"
        Me.NqtyOfferCol.Name = "NqtyOfferCol"
        Me.NqtyOfferCol.ReadOnly = True
        '
        'NFullOfferCol
        '
        Me.NFullOfferCol.DataPropertyName = "offer"
        Me.NFullOfferCol.HeaderText = "Full-Bid"
        Me.NFullOfferCol.Name = "NFullOfferCol"
        Me.NFullOfferCol.ReadOnly = True
        Me.NFullOfferCol.Visible = False
        Me.NFullOfferCol.Width = 66
        '
        'FullBookCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.NGridOffer)
        Me.Controls.Add(Me.NGridBid)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "FullBookCtrl"
        Me.Size = New System.Drawing.Size(204, 100)
        CType(Me.NGridBid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NGridOffer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents NGridBid As Nevron.UI.WinForm.Controls.NDataGridView
    Friend WithEvents NGridOffer As Nevron.UI.WinForm.Controls.NDataGridView
    Friend WithEvents NqtyBidOfferCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NpipBidOfferCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NentryIDCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NqtyBidCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NcptyBidCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NpipBidCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NFullBidBol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NentryIDOfferCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NcptyOfferCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NqtyOfferCol As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NFullOfferCol As System.Windows.Forms.DataGridViewTextBoxColumn

End Class
