Partial Class FrmReports
    Inherits Utilities.BaseForm

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container()
      Me.lblHeader = New System.Windows.Forms.Label()
      Me.ViewCombo = New Nevron.UI.WinForm.Controls.NComboBox()
      Me.BeginDate = New Nevron.UI.WinForm.Controls.NDateTimePicker()
      Me.btnRequestInfo = New Nevron.UI.WinForm.Controls.NButton()
      Me.EndDate = New Nevron.UI.WinForm.Controls.NDateTimePicker()
      Me.lblTo = New System.Windows.Forms.Label()
      Me.lblFrom = New System.Windows.Forms.Label()
      Me.lblNoteText = New System.Windows.Forms.Label()
      Me.lblStatusVal = New System.Windows.Forms.Label()
      Me.GroupBox1 = New Nevron.UI.WinForm.Controls.NGroupBox()
      Me.Button1 = New System.Windows.Forms.Button()
      Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
      Me.ngbxDisplayTime = New Nevron.UI.WinForm.Controls.NGroupBox()
      Me.rbnGmt = New Nevron.UI.WinForm.Controls.NRadioButton()
      Me.rbnLocalTime = New Nevron.UI.WinForm.Controls.NRadioButton()
      Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
      Me.NProgressBar1 = New Nevron.UI.WinForm.Controls.NProgressBar()
      Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
      Me.NCommandBarsManager1 = New Nevron.UI.WinForm.Controls.NCommandBarsManager(Me.components)
      Me.NMenuBar1 = New Nevron.UI.WinForm.Controls.NMenuBar()
      Me.NFileCommand = New Nevron.UI.WinForm.Controls.NCommand()
      Me.NSaveAsPdfCommand = New Nevron.UI.WinForm.Controls.NCommand()
      Me.NSaveAsTextCommand = New Nevron.UI.WinForm.Controls.NCommand()
      Me.ReportViewer1 = New Microsoft.Reporting.WinForms.ReportViewer()
      Me.GroupBox1.SuspendLayout()
      Me.TableLayoutPanel1.SuspendLayout()
      Me.ngbxDisplayTime.SuspendLayout()
      Me.TableLayoutPanel2.SuspendLayout()
      CType(Me.NCommandBarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'lblHeader
      '
      Me.lblHeader.Anchor = System.Windows.Forms.AnchorStyles.Left
      Me.lblHeader.AutoSize = True
      Me.lblHeader.Location = New System.Drawing.Point(303, 29)
      Me.lblHeader.Margin = New System.Windows.Forms.Padding(3)
      Me.lblHeader.Name = "lblHeader"
      Me.lblHeader.Size = New System.Drawing.Size(43, 13)
      Me.lblHeader.TabIndex = 18
      Me.lblHeader.Text = "Sort by:"
      '
      'ViewCombo
      '
      Me.ViewCombo.Anchor = System.Windows.Forms.AnchorStyles.Left
      Me.ViewCombo.Location = New System.Drawing.Point(349, 25)
      Me.ViewCombo.Margin = New System.Windows.Forms.Padding(0)
      Me.ViewCombo.Name = "ViewCombo"
      Me.ViewCombo.Size = New System.Drawing.Size(171, 21)
      Me.ViewCombo.TabIndex = 17
      '
      'BeginDate
      '
      Me.BeginDate.Anchor = System.Windows.Forms.AnchorStyles.Left
      Me.BeginDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
      Me.BeginDate.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
      Me.BeginDate.CalendarMonthBackground = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
      Me.BeginDate.CalendarTitleBackColor = System.Drawing.Color.FromArgb(CType(CType(76, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(76, Byte), Integer))
      Me.BeginDate.CalendarTitleForeColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
      Me.BeginDate.CalendarTrailingForeColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
      Me.BeginDate.CustomFormat = "dddd  MMMM"
      Me.BeginDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.BeginDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
      Me.BeginDate.Location = New System.Drawing.Point(100, 0)
      Me.BeginDate.Margin = New System.Windows.Forms.Padding(0)
      Me.BeginDate.Name = "BeginDate"
      Me.BeginDate.Size = New System.Drawing.Size(200, 21)
      Me.BeginDate.TabIndex = 12
      '
      'btnRequestInfo
      '
      Me.btnRequestInfo.Location = New System.Drawing.Point(6, 66)
      Me.btnRequestInfo.Name = "btnRequestInfo"
      Me.btnRequestInfo.Size = New System.Drawing.Size(125, 25)
      Me.btnRequestInfo.TabIndex = 16
      Me.btnRequestInfo.Text = "Run Report"
      Me.btnRequestInfo.UseVisualStyleBackColor = False
      '
      'EndDate
      '
      Me.EndDate.Anchor = System.Windows.Forms.AnchorStyles.Left
      Me.EndDate.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
      Me.EndDate.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
      Me.EndDate.CalendarMonthBackground = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
      Me.EndDate.CalendarTitleBackColor = System.Drawing.Color.FromArgb(CType(CType(76, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(76, Byte), Integer))
      Me.EndDate.CalendarTitleForeColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
      Me.EndDate.CalendarTrailingForeColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
      Me.EndDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
      Me.EndDate.Location = New System.Drawing.Point(100, 25)
      Me.EndDate.Margin = New System.Windows.Forms.Padding(0)
      Me.EndDate.Name = "EndDate"
      Me.EndDate.Size = New System.Drawing.Size(200, 21)
      Me.EndDate.TabIndex = 13
      '
      'lblTo
      '
      Me.lblTo.Anchor = System.Windows.Forms.AnchorStyles.Left
      Me.lblTo.AutoSize = True
      Me.lblTo.Location = New System.Drawing.Point(0, 29)
      Me.lblTo.Margin = New System.Windows.Forms.Padding(0)
      Me.lblTo.Name = "lblTo"
      Me.lblTo.Size = New System.Drawing.Size(100, 13)
      Me.lblTo.TabIndex = 15
      Me.lblTo.Text = "Select an end date:"
      '
      'lblFrom
      '
      Me.lblFrom.Anchor = System.Windows.Forms.AnchorStyles.Left
      Me.lblFrom.AutoSize = True
      Me.lblFrom.Location = New System.Drawing.Point(0, 4)
      Me.lblFrom.Margin = New System.Windows.Forms.Padding(0)
      Me.lblFrom.Name = "lblFrom"
      Me.lblFrom.Size = New System.Drawing.Size(96, 13)
      Me.lblFrom.TabIndex = 14
      Me.lblFrom.Text = "Select a start date:"
      Me.lblFrom.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
      '
      'lblNoteText
      '
      Me.lblNoteText.Anchor = System.Windows.Forms.AnchorStyles.Right
      Me.lblNoteText.AutoSize = True
      Me.TableLayoutPanel1.SetColumnSpan(Me.lblNoteText, 2)
      Me.lblNoteText.Location = New System.Drawing.Point(303, 4)
      Me.lblNoteText.Margin = New System.Windows.Forms.Padding(3)
      Me.lblNoteText.Name = "lblNoteText"
      Me.lblNoteText.Size = New System.Drawing.Size(232, 13)
      Me.lblNoteText.TabIndex = 20
      Me.lblNoteText.Text = "Start and end times are based off of 22:00 GMT"
      '
      'lblStatusVal
      '
      Me.lblStatusVal.Anchor = System.Windows.Forms.AnchorStyles.Right
      Me.lblStatusVal.AutoSize = True
      Me.lblStatusVal.Location = New System.Drawing.Point(516, 51)
      Me.lblStatusVal.Name = "lblStatusVal"
      Me.lblStatusVal.Size = New System.Drawing.Size(275, 13)
      Me.lblStatusVal.TabIndex = 11
      Me.lblStatusVal.Text = "Some really interesting and informative status information "
      Me.lblStatusVal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
      Me.lblStatusVal.Visible = False
      '
      'GroupBox1
      '
      Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.GroupBox1.Controls.Add(Me.Button1)
      Me.GroupBox1.Controls.Add(Me.TableLayoutPanel1)
      Me.GroupBox1.Controls.Add(Me.btnRequestInfo)
      Me.GroupBox1.Controls.Add(Me.lblStatusVal)
      Me.GroupBox1.Controls.Add(Me.TableLayoutPanel2)
      Me.GroupBox1.Location = New System.Drawing.Point(3, 26)
      Me.GroupBox1.Name = "GroupBox1"
      Me.GroupBox1.Size = New System.Drawing.Size(788, 96)
      Me.GroupBox1.TabIndex = 28
      Me.GroupBox1.TabStop = False
      Me.GroupBox1.Text = "Report Data"
      '
      'Button1
      '
      Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.Button1.Location = New System.Drawing.Point(184, 68)
      Me.Button1.Name = "Button1"
      Me.Button1.Size = New System.Drawing.Size(47, 24)
      Me.Button1.TabIndex = 30
      Me.Button1.Text = "Close"
      Me.Button1.UseVisualStyleBackColor = True
      Me.Button1.Visible = False
      '
      'TableLayoutPanel1
      '
      Me.TableLayoutPanel1.AutoSize = True
      Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.TableLayoutPanel1.ColumnCount = 5
      Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
      Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
      Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
      Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
      Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
      Me.TableLayoutPanel1.Controls.Add(Me.ngbxDisplayTime, 4, 0)
      Me.TableLayoutPanel1.Controls.Add(Me.lblFrom, 0, 0)
      Me.TableLayoutPanel1.Controls.Add(Me.ViewCombo, 3, 1)
      Me.TableLayoutPanel1.Controls.Add(Me.lblTo, 0, 1)
      Me.TableLayoutPanel1.Controls.Add(Me.lblHeader, 2, 1)
      Me.TableLayoutPanel1.Controls.Add(Me.BeginDate, 1, 0)
      Me.TableLayoutPanel1.Controls.Add(Me.EndDate, 1, 1)
      Me.TableLayoutPanel1.Controls.Add(Me.lblNoteText, 2, 0)
      Me.TableLayoutPanel1.Location = New System.Drawing.Point(21, 13)
      Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
      Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
      Me.TableLayoutPanel1.RowCount = 2
      Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
      Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
      Me.TableLayoutPanel1.Size = New System.Drawing.Size(680, 51)
      Me.TableLayoutPanel1.TabIndex = 29
      '
      'ngbxDisplayTime
      '
      Me.ngbxDisplayTime.AutoSize = True
      Me.ngbxDisplayTime.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
      Me.ngbxDisplayTime.Controls.Add(Me.rbnGmt)
      Me.ngbxDisplayTime.Controls.Add(Me.rbnLocalTime)
      Me.ngbxDisplayTime.Location = New System.Drawing.Point(541, 0)
      Me.ngbxDisplayTime.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
      Me.ngbxDisplayTime.Name = "ngbxDisplayTime"
      Me.ngbxDisplayTime.Padding = New System.Windows.Forms.Padding(0)
      Me.TableLayoutPanel1.SetRowSpan(Me.ngbxDisplayTime, 2)
      Me.ngbxDisplayTime.Size = New System.Drawing.Size(139, 51)
      Me.ngbxDisplayTime.Style = Nevron.UI.WinForm.Controls.GroupBoxStyle.Default
      Me.ngbxDisplayTime.TabIndex = 31
      Me.ngbxDisplayTime.TabStop = False
      Me.ngbxDisplayTime.Text = "Display Time"
      Me.ngbxDisplayTime.Visible = False
      '
      'rbnGmt
      '
      Me.rbnGmt.AutoSize = True
      Me.rbnGmt.ButtonProperties.BorderOffset = 2
      Me.rbnGmt.Location = New System.Drawing.Point(87, 13)
      Me.rbnGmt.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
      Me.rbnGmt.Name = "rbnGmt"
      Me.rbnGmt.Padding = New System.Windows.Forms.Padding(0, 8, 0, 0)
      Me.rbnGmt.Size = New System.Drawing.Size(49, 25)
      Me.rbnGmt.TabIndex = 1
      Me.rbnGmt.Text = "GMT"
      '
      'rbnLocalTime
      '
      Me.rbnLocalTime.AutoSize = True
      Me.rbnLocalTime.ButtonProperties.BorderOffset = 2
      Me.rbnLocalTime.Checked = True
      Me.rbnLocalTime.Location = New System.Drawing.Point(4, 13)
      Me.rbnLocalTime.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
      Me.rbnLocalTime.Name = "rbnLocalTime"
      Me.rbnLocalTime.Padding = New System.Windows.Forms.Padding(0, 8, 0, 0)
      Me.rbnLocalTime.Size = New System.Drawing.Size(77, 25)
      Me.rbnLocalTime.TabIndex = 0
      Me.rbnLocalTime.TabStop = True
      Me.rbnLocalTime.Text = "Local Time"
      '
      'TableLayoutPanel2
      '
      Me.TableLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.TableLayoutPanel2.ColumnCount = 1
      Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
      Me.TableLayoutPanel2.Controls.Add(Me.NProgressBar1, 0, 0)
      Me.TableLayoutPanel2.Location = New System.Drawing.Point(310, 64)
      Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
      Me.TableLayoutPanel2.RowCount = 1
      Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
      Me.TableLayoutPanel2.Size = New System.Drawing.Size(335, 30)
      Me.TableLayoutPanel2.TabIndex = 29
      '
      'NProgressBar1
      '
      Me.NProgressBar1.Location = New System.Drawing.Point(3, 3)
      Me.NProgressBar1.Name = "NProgressBar1"
      Me.NProgressBar1.Properties.Style = Nevron.UI.WinForm.Controls.ProgressBarStyle.Gradient
      Me.NProgressBar1.Size = New System.Drawing.Size(329, 24)
      Me.NProgressBar1.TabIndex = 0
      Me.NProgressBar1.Text = "NProgressBar1"
      '
      'NCommandBarsManager1
      '
      Me.NCommandBarsManager1.AllowCustomize = False
      Me.NCommandBarsManager1.ParentControl = Me
      Me.NCommandBarsManager1.Toolbars.Add(Me.NMenuBar1)
      '
      'NMenuBar1
      '
      Me.NMenuBar1.AllowDelete = False
      Me.NMenuBar1.AllowHide = False
      Me.NMenuBar1.AllowRename = False
      Me.NMenuBar1.AllowReset = False
      Me.NMenuBar1.AutoDropDownDelay = False
      Me.NMenuBar1.BackgroundType = Nevron.UI.WinForm.Controls.BackgroundType.ThemeCommandBackground
      Me.NMenuBar1.CanDock = False
      Me.NMenuBar1.CanDockBottom = False
      Me.NMenuBar1.CanDockLeft = False
      Me.NMenuBar1.CanDockRight = False
      Me.NMenuBar1.CanDockTop = False
      Me.NMenuBar1.CanFloat = False
      Me.NMenuBar1.Commands.AddRange(New Nevron.UI.WinForm.Controls.NCommand() {Me.NFileCommand})
      Me.NMenuBar1.DefaultCommandStyle = Nevron.UI.WinForm.Controls.CommandStyle.TextOnly
      Me.NMenuBar1.DefaultLocation = New System.Drawing.Point(0, 0)
      Me.NMenuBar1.HasGripper = False
      Me.NMenuBar1.HasPendantCommand = False
      Me.NMenuBar1.Moveable = False
      Me.NMenuBar1.Name = "NMenuBar1"
      Me.NMenuBar1.PrefferedRowIndex = 0
      Me.NMenuBar1.RowIndex = 0
      Me.NMenuBar1.ShowTooltips = False
      Me.NMenuBar1.Text = "Menu Bar"
      '
      'NFileCommand
      '
      Me.NFileCommand.Commands.AddRange(New Nevron.UI.WinForm.Controls.NCommand() {Me.NSaveAsPdfCommand, Me.NSaveAsTextCommand})
      Me.NFileCommand.Properties.ShowArrowStyle = Nevron.UI.WinForm.Controls.ShowArrowStyle.WhenMouseOver
      Me.NFileCommand.Properties.Text = "File"
      '
      'NSaveAsPdfCommand
      '
      Me.NSaveAsPdfCommand.Enabled = False
      Me.NSaveAsPdfCommand.Properties.Text = "Save As pdf"
      '
      'NSaveAsTextCommand
      '
      Me.NSaveAsTextCommand.Enabled = False
      Me.NSaveAsTextCommand.Properties.Text = "Save As text"
      '
      'ReportViewer1
      '
      Me.ReportViewer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                  Or System.Windows.Forms.AnchorStyles.Left) _
                  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.ReportViewer1.Location = New System.Drawing.Point(3, 128)
      Me.ReportViewer1.MinimumSize = New System.Drawing.Size(664, 370)
      Me.ReportViewer1.Name = "ReportViewer1"
      Me.ReportViewer1.Size = New System.Drawing.Size(788, 406)
      Me.ReportViewer1.TabIndex = 29
      '
      'FrmReports
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.CancelButton = Me.Button1
      Me.ClientSize = New System.Drawing.Size(794, 537)
      Me.Controls.Add(Me.ReportViewer1)
      Me.Controls.Add(Me.GroupBox1)
      Me.Name = "FrmReports"
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
      Me.Text = "Download Trades"
      Me.GroupBox1.ResumeLayout(False)
      Me.GroupBox1.PerformLayout()
      Me.TableLayoutPanel1.ResumeLayout(False)
      Me.TableLayoutPanel1.PerformLayout()
      Me.ngbxDisplayTime.ResumeLayout(False)
      Me.ngbxDisplayTime.PerformLayout()
      Me.TableLayoutPanel2.ResumeLayout(False)
      CType(Me.NCommandBarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

  End Sub

      Friend WithEvents lblHeader As System.Windows.Forms.Label
      Friend WithEvents ViewCombo As Nevron.UI.WinForm.Controls.NComboBox
      Friend WithEvents BeginDate As Nevron.UI.WinForm.Controls.NDateTimePicker
      Friend WithEvents btnRequestInfo As Nevron.UI.WinForm.Controls.NButton
End Class
