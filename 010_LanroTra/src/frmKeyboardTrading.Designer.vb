<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKeyboardTrading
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
        Dim NTreeListColumn1 As Nevron.UI.WinForm.Controls.NTreeListColumn = New Nevron.UI.WinForm.Controls.NTreeListColumn
        Dim NTreeListColumn2 As Nevron.UI.WinForm.Controls.NTreeListColumn = New Nevron.UI.WinForm.Controls.NTreeListColumn
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKeyboardTrading))
        Me.NTreeList1 = New Nevron.UI.WinForm.Controls.NTreeList
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.NButtonRestore = New Nevron.UI.WinForm.Controls.NButton
        Me.NButtonOK = New Nevron.UI.WinForm.Controls.NButton
        Me.NButtonCancel = New Nevron.UI.WinForm.Controls.NButton
        Me.NRichTextLabelDisclaimer = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.NRichTextLabelWarning = New Nevron.UI.WinForm.Controls.NRichTextLabel
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.NRichTextLabelDisclaimer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NRichTextLabelWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NTreeList1
        '
        NTreeListColumn1.Header.Name = Nothing
        NTreeListColumn1.Header.Text = "Description"
        NTreeListColumn1.Name = "description"
        NTreeListColumn1.Sortable = False
        NTreeListColumn2.Header.Name = Nothing
        NTreeListColumn2.Header.Text = "Key(s)"
        NTreeListColumn2.Name = "keys"
        NTreeListColumn2.Sortable = False
        Me.NTreeList1.Columns.AddRange(New Nevron.UI.WinForm.Controls.NTreeListColumn() {NTreeListColumn1, NTreeListColumn2})
        Me.NTreeList1.Dock = System.Windows.Forms.DockStyle.Top
        Me.NTreeList1.Location = New System.Drawing.Point(0, 0)
        Me.NTreeList1.Name = "NTreeList1"
        Me.NTreeList1.Nodes.AddRange(New Nevron.UI.WinForm.Controls.NTreeNode() {CType(resources.GetObject("NTreeList1.Nodes"), Nevron.UI.WinForm.Controls.NTreeNode)})
        Me.NTreeList1.ShowRowHeader = False
        Me.NTreeList1.Size = New System.Drawing.Size(673, 472)
        Me.NTreeList1.TabIndex = 20
        Me.NTreeList1.Text = "NTreeList1"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "description"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Description"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "key"
        Me.DataGridViewTextBoxColumn2.HeaderText = "Key(s)"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.Width = 348
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Context"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.NButtonRestore, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.NButtonOK, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.NButtonCancel, 2, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(350, 522)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(330, 34)
        Me.TableLayoutPanel2.TabIndex = 5
        '
        'NButtonRestore
        '
        Me.NButtonRestore.AutoSize = True
        Me.NButtonRestore.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.NButtonRestore.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NButtonRestore.Location = New System.Drawing.Point(1, 1)
        Me.NButtonRestore.Margin = New System.Windows.Forms.Padding(1)
        Me.NButtonRestore.Name = "NButtonRestore"
        Me.NButtonRestore.Size = New System.Drawing.Size(103, 32)
        Me.NButtonRestore.TabIndex = 0
        Me.NButtonRestore.Text = "Restore  Defaults"
        Me.NButtonRestore.UseVisualStyleBackColor = False
        '
        'NButtonOK
        '
        Me.NButtonOK.AutoSize = True
        Me.NButtonOK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NButtonOK.Location = New System.Drawing.Point(106, 1)
        Me.NButtonOK.Margin = New System.Windows.Forms.Padding(1)
        Me.NButtonOK.Name = "NButtonOK"
        Me.NButtonOK.Size = New System.Drawing.Size(103, 32)
        Me.NButtonOK.TabIndex = 1
        Me.NButtonOK.Text = "OK"
        Me.NButtonOK.UseVisualStyleBackColor = False
        '
        'NButtonCancel
        '
        Me.NButtonCancel.AutoSize = True
        Me.NButtonCancel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.NButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.NButtonCancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.NButtonCancel.Location = New System.Drawing.Point(211, 1)
        Me.NButtonCancel.Margin = New System.Windows.Forms.Padding(1)
        Me.NButtonCancel.Name = "NButtonCancel"
        Me.NButtonCancel.Size = New System.Drawing.Size(118, 32)
        Me.NButtonCancel.TabIndex = 2
        Me.NButtonCancel.Text = "Cancel"
        Me.NButtonCancel.UseVisualStyleBackColor = False
        '
        'NRichTextLabelDisclaimer
        '
        Me.NRichTextLabelDisclaimer.BackColor = System.Drawing.Color.Transparent
        Me.NRichTextLabelDisclaimer.FillInfo.Draw = False
        Me.NRichTextLabelDisclaimer.Location = New System.Drawing.Point(2, 472)
        Me.NRichTextLabelDisclaimer.Name = "NRichTextLabelDisclaimer"
        Me.NRichTextLabelDisclaimer.ShadowInfo.Draw = False
        Me.NRichTextLabelDisclaimer.Size = New System.Drawing.Size(450, 22)
        Me.NRichTextLabelDisclaimer.StrokeInfo.Draw = False
        Me.NRichTextLabelDisclaimer.TabIndex = 21
        Me.NRichTextLabelDisclaimer.Text = "To change the shortcut key, select the appropriate row and type a new shortcut"
        '
        'NRichTextLabelWarning
        '
        Me.NRichTextLabelWarning.BackColor = System.Drawing.Color.Transparent
        Me.NRichTextLabelWarning.FillInfo.Draw = False
        Me.NRichTextLabelWarning.Item.Image = CType(resources.GetObject("NRichTextLabelWarning.Item.Image"), System.Drawing.Image)
        Me.NRichTextLabelWarning.Location = New System.Drawing.Point(2, 496)
        Me.NRichTextLabelWarning.Name = "NRichTextLabelWarning"
        Me.NRichTextLabelWarning.ShadowInfo.Draw = False
        Me.NRichTextLabelWarning.Size = New System.Drawing.Size(450, 22)
        Me.NRichTextLabelWarning.StrokeInfo.Draw = False
        Me.NRichTextLabelWarning.TabIndex = 22
        Me.NRichTextLabelWarning.Text = "Duplicate shortcut keys"
        Me.NRichTextLabelWarning.Visible = False
        '
        'frmKeyboardTrading
        '
        Me.AcceptButton = Me.NButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.NButtonCancel
        Me.ClientSize = New System.Drawing.Size(673, 552)
        Me.Controls.Add(Me.NRichTextLabelWarning)
        Me.Controls.Add(Me.NRichTextLabelDisclaimer)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.NTreeList1)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(700, 600)
        Me.MinimumSize = New System.Drawing.Size(700, 600)
        Me.Name = "frmKeyboardTrading"
        Me.Text = "Keyboard Trading"
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        CType(Me.NRichTextLabelDisclaimer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NRichTextLabelWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NTreeList1 As Nevron.UI.WinForm.Controls.NTreeList
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents NButtonRestore As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents NButtonOK As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents NButtonCancel As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents NRichTextLabelDisclaimer As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents NRichTextLabelWarning As Nevron.UI.WinForm.Controls.NRichTextLabel
End Class
