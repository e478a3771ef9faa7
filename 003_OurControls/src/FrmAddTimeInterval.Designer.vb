<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAddTimeInterval
    Inherits Utilities.BaseForm

    'Форма переопределяет dispose для очистки списка компонентов.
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

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbxInterval1 = New System.Windows.Forms.ComboBox()
        Me.btnOk = New Nevron.UI.WinForm.Controls.NButton()
        Me.btnCancel = New Nevron.UI.WinForm.Controls.NButton()
        Me.nudIncrement1 = New Nevron.UI.WinForm.Controls.NNumericUpDown()
        Me.nudIncrement2 = New Nevron.UI.WinForm.Controls.NNumericUpDown()
        Me.cbxInterval2 = New System.Windows.Forms.ComboBox()
        Me.nudIncrement3 = New Nevron.UI.WinForm.Controls.NNumericUpDown()
        Me.cbxInterval3 = New System.Windows.Forms.ComboBox()
        Me.nudIncrement4 = New Nevron.UI.WinForm.Controls.NNumericUpDown()
        Me.cbxInterval4 = New System.Windows.Forms.ComboBox()
        Me.nudIncrement5 = New Nevron.UI.WinForm.Controls.NNumericUpDown()
        Me.cbxInterval5 = New System.Windows.Forms.ComboBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        CType(Me.nudIncrement1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudIncrement2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudIncrement3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudIncrement4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudIncrement5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(41, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Increment"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(111, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Interval"
        '
        'cbxInterval1
        '
        Me.cbxInterval1.FormattingEnabled = True
        Me.cbxInterval1.Location = New System.Drawing.Point(114, 29)
        Me.cbxInterval1.Name = "cbxInterval1"
        Me.cbxInterval1.Size = New System.Drawing.Size(121, 21)
        Me.cbxInterval1.TabIndex = 3
        '
        'btnOk
        '
        Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOk.Location = New System.Drawing.Point(51, 167)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 4
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(132, 167)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'nudIncrement1
        '
        Me.nudIncrement1.Location = New System.Drawing.Point(44, 29)
        Me.nudIncrement1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudIncrement1.Name = "nudIncrement1"
        Me.nudIncrement1.Size = New System.Drawing.Size(64, 20)
        Me.nudIncrement1.TabIndex = 6
        Me.nudIncrement1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'nudIncrement2
        '
        Me.nudIncrement2.Location = New System.Drawing.Point(44, 55)
        Me.nudIncrement2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudIncrement2.Name = "nudIncrement2"
        Me.nudIncrement2.Size = New System.Drawing.Size(64, 20)
        Me.nudIncrement2.TabIndex = 8
        Me.nudIncrement2.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cbxInterval2
        '
        Me.cbxInterval2.FormattingEnabled = True
        Me.cbxInterval2.Location = New System.Drawing.Point(114, 55)
        Me.cbxInterval2.Name = "cbxInterval2"
        Me.cbxInterval2.Size = New System.Drawing.Size(121, 21)
        Me.cbxInterval2.TabIndex = 7
        '
        'nudIncrement3
        '
        Me.nudIncrement3.Location = New System.Drawing.Point(44, 81)
        Me.nudIncrement3.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudIncrement3.Name = "nudIncrement3"
        Me.nudIncrement3.Size = New System.Drawing.Size(64, 20)
        Me.nudIncrement3.TabIndex = 10
        Me.nudIncrement3.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cbxInterval3
        '
        Me.cbxInterval3.FormattingEnabled = True
        Me.cbxInterval3.Location = New System.Drawing.Point(114, 81)
        Me.cbxInterval3.Name = "cbxInterval3"
        Me.cbxInterval3.Size = New System.Drawing.Size(121, 21)
        Me.cbxInterval3.TabIndex = 9
        '
        'nudIncrement4
        '
        Me.nudIncrement4.Location = New System.Drawing.Point(44, 107)
        Me.nudIncrement4.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudIncrement4.Name = "nudIncrement4"
        Me.nudIncrement4.Size = New System.Drawing.Size(64, 20)
        Me.nudIncrement4.TabIndex = 12
        Me.nudIncrement4.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cbxInterval4
        '
        Me.cbxInterval4.FormattingEnabled = True
        Me.cbxInterval4.Location = New System.Drawing.Point(114, 107)
        Me.cbxInterval4.Name = "cbxInterval4"
        Me.cbxInterval4.Size = New System.Drawing.Size(121, 21)
        Me.cbxInterval4.TabIndex = 11
        '
        'nudIncrement5
        '
        Me.nudIncrement5.Location = New System.Drawing.Point(44, 134)
        Me.nudIncrement5.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudIncrement5.Name = "nudIncrement5"
        Me.nudIncrement5.Size = New System.Drawing.Size(64, 20)
        Me.nudIncrement5.TabIndex = 14
        Me.nudIncrement5.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cbxInterval5
        '
        Me.cbxInterval5.FormattingEnabled = True
        Me.cbxInterval5.Location = New System.Drawing.Point(114, 134)
        Me.cbxInterval5.Name = "cbxInterval5"
        Me.cbxInterval5.Size = New System.Drawing.Size(121, 21)
        Me.cbxInterval5.TabIndex = 13
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(14, 31)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(29, 17)
        Me.CheckBox1.TabIndex = 15
        Me.CheckBox1.Text = " "
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(14, 57)
        Me.CheckBox2.Margin = New System.Windows.Forms.Padding(0)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(29, 17)
        Me.CheckBox2.TabIndex = 16
        Me.CheckBox2.Text = " "
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(14, 83)
        Me.CheckBox3.Margin = New System.Windows.Forms.Padding(0)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(29, 17)
        Me.CheckBox3.TabIndex = 17
        Me.CheckBox3.Text = " "
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(14, 109)
        Me.CheckBox4.Margin = New System.Windows.Forms.Padding(0)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(29, 17)
        Me.CheckBox4.TabIndex = 18
        Me.CheckBox4.Text = " "
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(14, 136)
        Me.CheckBox5.Margin = New System.Windows.Forms.Padding(0)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(29, 17)
        Me.CheckBox5.TabIndex = 19
        Me.CheckBox5.Text = " "
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'FrmAddTimeInterval
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(269, 194)
        Me.Controls.Add(Me.CheckBox5)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.nudIncrement5)
        Me.Controls.Add(Me.cbxInterval5)
        Me.Controls.Add(Me.nudIncrement4)
        Me.Controls.Add(Me.cbxInterval4)
        Me.Controls.Add(Me.nudIncrement3)
        Me.Controls.Add(Me.cbxInterval3)
        Me.Controls.Add(Me.nudIncrement2)
        Me.Controls.Add(Me.cbxInterval2)
        Me.Controls.Add(Me.nudIncrement1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.cbxInterval1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAddTimeInterval"
        Me.Text = "Add Time Interval"
        CType(Me.nudIncrement1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudIncrement2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudIncrement3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudIncrement4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudIncrement5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbxInterval1 As System.Windows.Forms.ComboBox
    Friend WithEvents btnOk As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents btnCancel As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents nudIncrement1 As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents nudIncrement2 As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents cbxInterval2 As System.Windows.Forms.ComboBox
    Friend WithEvents nudIncrement3 As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents cbxInterval3 As System.Windows.Forms.ComboBox
    Friend WithEvents nudIncrement4 As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents cbxInterval4 As System.Windows.Forms.ComboBox
    Friend WithEvents nudIncrement5 As Nevron.UI.WinForm.Controls.NNumericUpDown
    Friend WithEvents cbxInterval5 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox

End Class
