<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExpirationCtrl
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
        Me.lblExpiryType = New System.Windows.Forms.Label
        Me.cmbExipration = New Nevron.UI.WinForm.Controls.NComboBox
        Me.DateTimePicker = New Nevron.UI.WinForm.Controls.NDateTimePicker
        Me.lblExpires = New System.Windows.Forms.Label
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.tabelDuration = New System.Windows.Forms.TableLayoutPanel
        Me.lblGTDExpireTime2 = New System.Windows.Forms.Label
        Me.tableExpirationDateTime = New System.Windows.Forms.TableLayoutPanel
        Me.TableAllowPartialFills = New System.Windows.Forms.TableLayoutPanel
        Me.lblPartialFills = New System.Windows.Forms.Label
        Me.rdbYes = New Nevron.UI.WinForm.Controls.NRadioButton
        Me.rdbNo = New Nevron.UI.WinForm.Controls.NRadioButton
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.lblGTDExpireTime = New System.Windows.Forms.Label
        Me.TableLayoutPanel2.SuspendLayout()
        Me.tabelDuration.SuspendLayout()
        Me.tableExpirationDateTime.SuspendLayout()
        Me.TableAllowPartialFills.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblExpiryType
        '
        Me.lblExpiryType.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblExpiryType.AutoSize = True
        Me.lblExpiryType.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblExpiryType.Location = New System.Drawing.Point(0, 4)
        Me.lblExpiryType.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblExpiryType.Name = "lblExpiryType"
        Me.lblExpiryType.Size = New System.Drawing.Size(65, 13)
        Me.lblExpiryType.TabIndex = 28
        Me.lblExpiryType.Text = "Expiry Type:"
        '
        'cmbExipration
        '
        Me.cmbExipration.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmbExipration.Items.AddRange(New Object() {New Nevron.UI.WinForm.Controls.NListBoxItem("GTC", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("IOC", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("Day", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("GTD", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("GTS", -1, False, 0, New System.Drawing.Size(0, 0))})
        Me.cmbExipration.Location = New System.Drawing.Point(71, 0)
        Me.cmbExipration.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.cmbExipration.Name = "cmbExipration"
        Me.cmbExipration.Size = New System.Drawing.Size(63, 21)
        Me.cmbExipration.TabIndex = 1
        '
        'DateTimePicker
        '
        Me.DateTimePicker.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.DateTimePicker.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.DateTimePicker.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.DateTimePicker.CalendarMonthBackground = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.DateTimePicker.CalendarTitleBackColor = System.Drawing.Color.FromArgb(CType(CType(76, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.DateTimePicker.CalendarTitleForeColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DateTimePicker.CalendarTrailingForeColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.DateTimePicker.CustomFormat = "MM/dd/yyyy hh:mm:ss"
        Me.DateTimePicker.Enabled = False
        Me.DateTimePicker.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.DateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker.Location = New System.Drawing.Point(53, 0)
        Me.DateTimePicker.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.DateTimePicker.Name = "DateTimePicker"
        Me.DateTimePicker.Size = New System.Drawing.Size(89, 21)
        Me.DateTimePicker.TabIndex = 2
        '
        'lblExpires
        '
        Me.lblExpires.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblExpires.AutoSize = True
        Me.lblExpires.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblExpires.Location = New System.Drawing.Point(3, 4)
        Me.lblExpires.Name = "lblExpires"
        Me.lblExpires.Size = New System.Drawing.Size(44, 13)
        Me.lblExpires.TabIndex = 51
        Me.lblExpires.Text = "Expires:"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel2.Controls.Add(Me.tabelDuration, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.tableExpirationDateTime, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.TableAllowPartialFills, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel3, 1, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.MinimumSize = New System.Drawing.Size(351, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(351, 42)
        Me.TableLayoutPanel2.TabIndex = 311
        '
        'tabelDuration
        '
        Me.tabelDuration.AutoSize = True
        Me.tabelDuration.ColumnCount = 3
        Me.tabelDuration.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tabelDuration.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tabelDuration.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tabelDuration.Controls.Add(Me.lblGTDExpireTime2, 2, 0)
        Me.tabelDuration.Controls.Add(Me.cmbExipration, 1, 0)
        Me.tabelDuration.Controls.Add(Me.lblExpiryType, 0, 0)
        Me.tabelDuration.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabelDuration.Location = New System.Drawing.Point(3, 0)
        Me.tabelDuration.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.tabelDuration.Name = "tabelDuration"
        Me.tabelDuration.RowCount = 1
        Me.tabelDuration.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tabelDuration.Size = New System.Drawing.Size(194, 22)
        Me.tabelDuration.TabIndex = 29
        '
        'lblGTDExpireTime2
        '
        Me.lblGTDExpireTime2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblGTDExpireTime2.AutoSize = True
        Me.lblGTDExpireTime2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGTDExpireTime2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblGTDExpireTime2.Location = New System.Drawing.Point(140, 5)
        Me.lblGTDExpireTime2.Name = "lblGTDExpireTime2"
        Me.lblGTDExpireTime2.Size = New System.Drawing.Size(51, 12)
        Me.lblGTDExpireTime2.TabIndex = 311
        Me.lblGTDExpireTime2.Text = "17:00 GMT"
        Me.lblGTDExpireTime2.Visible = False
        '
        'tableExpirationDateTime
        '
        Me.tableExpirationDateTime.AutoSize = True
        Me.tableExpirationDateTime.ColumnCount = 2
        Me.tableExpirationDateTime.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tableExpirationDateTime.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tableExpirationDateTime.Controls.Add(Me.DateTimePicker, 1, 0)
        Me.tableExpirationDateTime.Controls.Add(Me.lblExpires, 0, 0)
        Me.tableExpirationDateTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tableExpirationDateTime.Location = New System.Drawing.Point(203, 0)
        Me.tableExpirationDateTime.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.tableExpirationDateTime.Name = "tableExpirationDateTime"
        Me.tableExpirationDateTime.RowCount = 1
        Me.tableExpirationDateTime.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tableExpirationDateTime.Size = New System.Drawing.Size(145, 22)
        Me.tableExpirationDateTime.TabIndex = 310
        Me.tableExpirationDateTime.Visible = False
        '
        'TableAllowPartialFills
        '
        Me.TableAllowPartialFills.AutoSize = True
        Me.TableAllowPartialFills.ColumnCount = 3
        Me.TableAllowPartialFills.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableAllowPartialFills.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableAllowPartialFills.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableAllowPartialFills.Controls.Add(Me.lblPartialFills, 0, 0)
        Me.TableAllowPartialFills.Controls.Add(Me.rdbYes, 1, 0)
        Me.TableAllowPartialFills.Controls.Add(Me.rdbNo, 2, 0)
        Me.TableAllowPartialFills.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableAllowPartialFills.Location = New System.Drawing.Point(3, 24)
        Me.TableAllowPartialFills.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TableAllowPartialFills.Name = "TableAllowPartialFills"
        Me.TableAllowPartialFills.RowCount = 1
        Me.TableAllowPartialFills.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 17.0!))
        Me.TableAllowPartialFills.Size = New System.Drawing.Size(194, 16)
        Me.TableAllowPartialFills.TabIndex = 54
        '
        'lblPartialFills
        '
        Me.lblPartialFills.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPartialFills.AutoSize = True
        Me.lblPartialFills.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPartialFills.Location = New System.Drawing.Point(0, 2)
        Me.lblPartialFills.Margin = New System.Windows.Forms.Padding(0, 2, 3, 2)
        Me.lblPartialFills.Name = "lblPartialFills"
        Me.lblPartialFills.Size = New System.Drawing.Size(84, 13)
        Me.lblPartialFills.TabIndex = 308
        Me.lblPartialFills.Text = "Allow Partial Fills"
        '
        'rdbYes
        '
        Me.rdbYes.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.rdbYes.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rdbYes.AutoSize = True
        Me.rdbYes.ButtonProperties.BorderOffset = 2
        Me.rdbYes.Checked = True
        Me.rdbYes.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdbYes.Location = New System.Drawing.Point(90, 2)
        Me.rdbYes.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.rdbYes.Name = "rdbYes"
        Me.rdbYes.Size = New System.Drawing.Size(43, 15)
        Me.rdbYes.TabIndex = 306
        Me.rdbYes.TabStop = True
        Me.rdbYes.Text = "Yes"
        Me.rdbYes.UseVisualStyleBackColor = True
        '
        'rdbNo
        '
        Me.rdbNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rdbNo.AutoSize = True
        Me.rdbNo.ButtonProperties.BorderOffset = 2
        Me.rdbNo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdbNo.Location = New System.Drawing.Point(139, 2)
        Me.rdbNo.Margin = New System.Windows.Forms.Padding(3, 2, 3, 0)
        Me.rdbNo.Name = "rdbNo"
        Me.rdbNo.Size = New System.Drawing.Size(39, 15)
        Me.rdbNo.TabIndex = 307
        Me.rdbNo.TabStop = True
        Me.rdbNo.Text = "No"
        Me.rdbNo.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel3.Controls.Add(Me.lblGTDExpireTime, 1, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(203, 25)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 17.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(145, 14)
        Me.TableLayoutPanel3.TabIndex = 311
        '
        'lblGTDExpireTime
        '
        Me.lblGTDExpireTime.AutoSize = True
        Me.lblGTDExpireTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGTDExpireTime.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblGTDExpireTime.Location = New System.Drawing.Point(93, 0)
        Me.lblGTDExpireTime.Name = "lblGTDExpireTime"
        Me.lblGTDExpireTime.Size = New System.Drawing.Size(41, 12)
        Me.lblGTDExpireTime.TabIndex = 310
        Me.lblGTDExpireTime.Text = "17:00 ET"
        Me.lblGTDExpireTime.Visible = False
        '
        'ExpirationCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ExpirationCtrl"
        Me.Size = New System.Drawing.Size(351, 42)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.tabelDuration.ResumeLayout(False)
        Me.tabelDuration.PerformLayout()
        Me.tableExpirationDateTime.ResumeLayout(False)
        Me.tableExpirationDateTime.PerformLayout()
        Me.TableAllowPartialFills.ResumeLayout(False)
        Me.TableAllowPartialFills.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblExpiryType As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker As Nevron.UI.WinForm.Controls.NDateTimePicker
    Friend WithEvents lblExpires As System.Windows.Forms.Label
    Friend WithEvents cmbExipration As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents rdbNo As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents lblPartialFills As System.Windows.Forms.Label
    Friend WithEvents rdbYes As Nevron.UI.WinForm.Controls.NRadioButton
    Friend WithEvents TableAllowPartialFills As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tableExpirationDateTime As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tabelDuration As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblGTDExpireTime2 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblGTDExpireTime As System.Windows.Forms.Label

End Class
