<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlertSimple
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
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.lblAlertInfo = New System.Windows.Forms.Label
        Me.CheckBoxSound = New System.Windows.Forms.CheckBox
        Me.CheckBoxEnable = New System.Windows.Forms.CheckBox
        Me.cmbAvailable = New Nevron.UI.WinForm.Controls.NComboBox
        Me.cmbCondition = New Nevron.UI.WinForm.Controls.NComboBox
        Me.lblSymbol = New System.Windows.Forms.Label
        Me.lblCondition = New System.Windows.Forms.Label
        Me.nudValue = New Nevron.UI.WinForm.Controls.NNumericUpDown
        Me.lblValue = New System.Windows.Forms.Label
        Me.btnOK = New Nevron.UI.WinForm.Controls.NButton
        Me.btnCancel = New Nevron.UI.WinForm.Controls.NButton
        Me.lblStatus = New System.Windows.Forms.Label
        Me.lblRenable = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.bell3
        Me.PictureBox1.Location = New System.Drawing.Point(21, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(68, 66)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lblAlertInfo
        '
        Me.lblAlertInfo.AutoSize = True
        Me.lblAlertInfo.Location = New System.Drawing.Point(99, 40)
        Me.lblAlertInfo.Name = "lblAlertInfo"
        Me.lblAlertInfo.Size = New System.Drawing.Size(262, 13)
        Me.lblAlertInfo.TabIndex = 1
        Me.lblAlertInfo.Text = "Define the following criteria to create or modify an alert"
        '
        'CheckBoxSound
        '
        Me.CheckBoxSound.AutoSize = True
        Me.CheckBoxSound.Checked = True
        Me.CheckBoxSound.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxSound.Location = New System.Drawing.Point(47, 111)
        Me.CheckBoxSound.Name = "CheckBoxSound"
        Me.CheckBoxSound.Size = New System.Drawing.Size(57, 17)
        Me.CheckBoxSound.TabIndex = 2
        Me.CheckBoxSound.Text = "Sound"
        Me.CheckBoxSound.UseVisualStyleBackColor = True
        '
        'CheckBoxEnable
        '
        Me.CheckBoxEnable.AutoSize = True
        Me.CheckBoxEnable.Checked = True
        Me.CheckBoxEnable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxEnable.Location = New System.Drawing.Point(47, 90)
        Me.CheckBoxEnable.Name = "CheckBoxEnable"
        Me.CheckBoxEnable.Size = New System.Drawing.Size(59, 17)
        Me.CheckBoxEnable.TabIndex = 3
        Me.CheckBoxEnable.Text = "Enable"
        Me.CheckBoxEnable.UseVisualStyleBackColor = True
        '
        'cmbAvailable
        '
        Me.cmbAvailable.ListProperties.ColumnOnLeft = False
        Me.cmbAvailable.Location = New System.Drawing.Point(7, 18)
        Me.cmbAvailable.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.cmbAvailable.Name = "cmbAvailable"
        Me.cmbAvailable.Size = New System.Drawing.Size(107, 22)
        Me.cmbAvailable.TabIndex = 4
        Me.cmbAvailable.Text = " "
        '
        'cmbCondition
        '
        Me.cmbCondition.Items.AddRange(New Object() {New Nevron.UI.WinForm.Controls.NListBoxItem("Bid <=", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("Offer >=", -1, False, 0, New System.Drawing.Size(0, 0))})
        Me.cmbCondition.ListProperties.ColumnOnLeft = False
        Me.cmbCondition.Location = New System.Drawing.Point(124, 18)
        Me.cmbCondition.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.cmbCondition.Name = "cmbCondition"
        Me.cmbCondition.Size = New System.Drawing.Size(125, 22)
        Me.cmbCondition.TabIndex = 5
        Me.cmbCondition.Text = "NComboBox2"
        '
        'lblSymbol
        '
        Me.lblSymbol.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblSymbol.AutoSize = True
        Me.lblSymbol.Location = New System.Drawing.Point(5, 2)
        Me.lblSymbol.Name = "lblSymbol"
        Me.lblSymbol.Size = New System.Drawing.Size(70, 13)
        Me.lblSymbol.TabIndex = 6
        Me.lblSymbol.Text = "Currency Pair"
        '
        'lblCondition
        '
        Me.lblCondition.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblCondition.AutoSize = True
        Me.lblCondition.Location = New System.Drawing.Point(122, 2)
        Me.lblCondition.Name = "lblCondition"
        Me.lblCondition.Size = New System.Drawing.Size(51, 13)
        Me.lblCondition.TabIndex = 7
        Me.lblCondition.Text = "Condition"
        '
        'nudValue
        '
        Me.nudValue.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.nudValue.DecimalPlaces = 2
        Me.nudValue.Location = New System.Drawing.Point(259, 19)
        Me.nudValue.Margin = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.nudValue.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.nudValue.Name = "nudValue"
        Me.nudValue.Size = New System.Drawing.Size(75, 20)
        Me.nudValue.TabIndex = 8
        '
        'lblValue
        '
        Me.lblValue.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblValue.AutoSize = True
        Me.lblValue.Location = New System.Drawing.Point(257, 2)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Size = New System.Drawing.Size(34, 13)
        Me.lblValue.TabIndex = 9
        Me.lblValue.Text = "Value"
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOK.Location = New System.Drawing.Point(325, 192)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.AutoEllipsis = True
        Me.btnCancel.Location = New System.Drawing.Point(406, 192)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(5, 198)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(225, 13)
        Me.lblStatus.TabIndex = 12
        Me.lblStatus.Text = "Subscribing to currency, one moment please..."
        Me.lblStatus.Visible = False
        '
        'lblRenable
        '
        Me.lblRenable.Location = New System.Drawing.Point(99, 63)
        Me.lblRenable.Name = "lblRenable"
        Me.lblRenable.Size = New System.Drawing.Size(396, 33)
        Me.lblRenable.TabIndex = 13
        Me.lblRenable.Text = "Alert has been disabled, check 'Enable' to reenable."
        Me.lblRenable.Visible = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.Controls.Add(Me.lblSymbol, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCondition, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblValue, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbAvailable, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbCondition, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.nudValue, 2, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(45, 137)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.Padding = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(341, 45)
        Me.TableLayoutPanel1.TabIndex = 14
        '
        'frmAlertSimple
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(497, 212)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lblRenable)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.CheckBoxEnable)
        Me.Controls.Add(Me.CheckBoxSound)
        Me.Controls.Add(Me.lblAlertInfo)
        Me.Controls.Add(Me.PictureBox1)
        Me.MaximumSize = New System.Drawing.Size(524, 260)
        Me.MinimumSize = New System.Drawing.Size(524, 255)
        Me.Name = "frmAlertSimple"
        Me.Text = "Price Alert Editor"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblAlertInfo As System.Windows.Forms.Label
    Friend WithEvents CheckBoxSound As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxEnable As System.Windows.Forms.CheckBox
    Friend WithEvents cmbAvailable As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents cmbCondition As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents lblSymbol As System.Windows.Forms.Label
    Friend WithEvents lblCondition As System.Windows.Forms.Label
    Friend WithEvents nudValue As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents lblValue As System.Windows.Forms.Label
    Friend WithEvents btnOK As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents btnCancel As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblRenable As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
End Class
