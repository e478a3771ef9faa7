<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorCtrl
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
        Me.ComboBoxAdv1 = New Nevron.UI.WinForm.Controls.NComboBox()
        Me.lblColor = New Nevron.UI.WinForm.Controls.NRichTextLabel()
        Me.ColorPickerButton1 = New Nevron.UI.WinForm.Controls.NColorButton()
        Me.ColorPickerButton2 = New Nevron.UI.WinForm.Controls.NColorButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.lblColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ComboBoxAdv1
        '
        Me.ComboBoxAdv1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ComboBoxAdv1.Items.AddRange(New Object() {New Nevron.UI.WinForm.Controls.NListBoxItem("Solid", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("Gradient", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("Glass", -1, False, 0, New System.Drawing.Size(0, 0)), New Nevron.UI.WinForm.Controls.NListBoxItem("Gel", -1, False, 0, New System.Drawing.Size(0, 0))})
        Me.ComboBoxAdv1.ListProperties.ColumnOnLeft = False
        Me.ComboBoxAdv1.Location = New System.Drawing.Point(35, 3)
        Me.ComboBoxAdv1.Name = "ComboBoxAdv1"
        Me.ComboBoxAdv1.Size = New System.Drawing.Size(90, 20)
        Me.ComboBoxAdv1.TabIndex = 42
        Me.ComboBoxAdv1.Text = "Gradient"
        '
        'lblColor
        '
        Me.lblColor.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblColor.Location = New System.Drawing.Point(163, 4)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.ShadowInfo.Draw = False
        Me.lblColor.Size = New System.Drawing.Size(36, 17)
        Me.lblColor.SizeToContent = True
        Me.lblColor.TabIndex = 43
        Me.lblColor.Text = "color  "
        Me.lblColor.Item.Style.TextRenderMode = Nevron.UI.TextRenderMode.GdiPlus
        '
        'ColorPickerButton1
        '
        Me.ColorPickerButton1.ArrowClickOptions = False
        Me.ColorPickerButton1.ArrowWidth = 14
        Me.ColorPickerButton1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ColorPickerButton1.Color = System.Drawing.Color.Red
        Me.ColorPickerButton1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ColorPickerButton1.Location = New System.Drawing.Point(3, 3)
        Me.ColorPickerButton1.Name = "ColorPickerButton1"
        Me.ColorPickerButton1.ShowArrow = False
        Me.ColorPickerButton1.Size = New System.Drawing.Size(26, 20)
        Me.ColorPickerButton1.TabIndex = 44
        '
        'ColorPickerButton2
        '
        Me.ColorPickerButton2.ArrowClickOptions = False
        Me.ColorPickerButton2.ArrowWidth = 14
        Me.ColorPickerButton2.Color = System.Drawing.Color.Red
        Me.ColorPickerButton2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ColorPickerButton2.Location = New System.Drawing.Point(131, 3)
        Me.ColorPickerButton2.Name = "ColorPickerButton2"
        Me.ColorPickerButton2.ShowArrow = False
        Me.ColorPickerButton2.Size = New System.Drawing.Size(26, 20)
        Me.ColorPickerButton2.TabIndex = 45
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.Controls.Add(Me.ColorPickerButton1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblColor, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ComboBoxAdv1, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ColorPickerButton2, 2, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(202, 26)
        Me.TableLayoutPanel1.TabIndex = 46
        '
        'ColorCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ColorCtrl"
        Me.Size = New System.Drawing.Size(202, 26)
        CType(Me.lblColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBoxAdv1 As Nevron.UI.WinForm.Controls.NComboBox
    Friend WithEvents lblColor As Nevron.UI.WinForm.Controls.NRichTextLabel
    Friend WithEvents ColorPickerButton1 As Nevron.UI.WinForm.Controls.NColorButton
    Friend WithEvents ColorPickerButton2 As Nevron.UI.WinForm.Controls.NColorButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
End Class
