<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetChartDateInterval
    Inherits Utilities.BaseForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dateToDay = New Nevron.UI.WinForm.Controls.NDateTimePicker()
        Me.lblFromDate = New System.Windows.Forms.Label()
        Me.dateFromDay = New Nevron.UI.WinForm.Controls.NDateTimePicker()
        Me.lblToDate = New System.Windows.Forms.Label()
        Me.btnApplyDate = New Nevron.UI.WinForm.Controls.NButton()
        Me.btnCancelDate = New Nevron.UI.WinForm.Controls.NButton()
        Me.lblError = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblFirstDate = New System.Windows.Forms.Label()
        Me.lblLastDate = New System.Windows.Forms.Label()
        Me.lblDownloadedFrom = New System.Windows.Forms.Label()
        Me.lblDownloadedTo = New System.Windows.Forms.Label()
        Me.lblDataView = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelOKCancel = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanelOKCancel.SuspendLayout()
        Me.SuspendLayout()
        '
        'dateToDay
        '
        Me.dateToDay.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.dateToDay.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dateToDay.CalendarMonthBackground = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.dateToDay.CalendarTitleBackColor = System.Drawing.Color.FromArgb(CType(CType(76, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.dateToDay.CalendarTitleForeColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.dateToDay.CalendarTrailingForeColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.dateToDay.CustomFormat = "MM/dd/yyyy HH:mm "
        Me.dateToDay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dateToDay.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dateToDay.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dateToDay.Location = New System.Drawing.Point(48, 30)
        Me.dateToDay.Name = "dateToDay"
        Me.dateToDay.Size = New System.Drawing.Size(204, 21)
        Me.dateToDay.TabIndex = 0
        '
        'lblFromDate
        '
        Me.lblFromDate.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblFromDate.AutoSize = True
        Me.lblFromDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFromDate.Location = New System.Drawing.Point(3, 6)
        Me.lblFromDate.Name = "lblFromDate"
        Me.lblFromDate.Size = New System.Drawing.Size(39, 15)
        Me.lblFromDate.TabIndex = 1
        Me.lblFromDate.Text = "From:"
        '
        'dateFromDay
        '
        Me.dateFromDay.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.dateFromDay.CalendarForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dateFromDay.CalendarMonthBackground = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.dateFromDay.CalendarTitleBackColor = System.Drawing.Color.FromArgb(CType(CType(76, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.dateFromDay.CalendarTitleForeColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.dateFromDay.CalendarTrailingForeColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.dateFromDay.CustomFormat = "MM/dd/yyyy HH:mm "
        Me.dateFromDay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dateFromDay.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.dateFromDay.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dateFromDay.Location = New System.Drawing.Point(48, 3)
        Me.dateFromDay.Name = "dateFromDay"
        Me.dateFromDay.Size = New System.Drawing.Size(204, 21)
        Me.dateFromDay.TabIndex = 0
        '
        'lblToDate
        '
        Me.lblToDate.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblToDate.AutoSize = True
        Me.lblToDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblToDate.Location = New System.Drawing.Point(18, 33)
        Me.lblToDate.Name = "lblToDate"
        Me.lblToDate.Size = New System.Drawing.Size(24, 15)
        Me.lblToDate.TabIndex = 1
        Me.lblToDate.Text = "To:"
        '
        'btnApplyDate
        '
        Me.btnApplyDate.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnApplyDate.Location = New System.Drawing.Point(83, 3)
        Me.btnApplyDate.Name = "btnApplyDate"
        Me.btnApplyDate.Size = New System.Drawing.Size(75, 23)
        Me.btnApplyDate.TabIndex = 4
        Me.btnApplyDate.Text = "OK"
        Me.btnApplyDate.UseVisualStyleBackColor = False
        '
        'btnCancelDate
        '
        Me.btnCancelDate.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnCancelDate.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelDate.Location = New System.Drawing.Point(164, 3)
        Me.btnCancelDate.Name = "btnCancelDate"
        Me.btnCancelDate.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelDate.TabIndex = 5
        Me.btnCancelDate.Text = "Cancel"
        Me.btnCancelDate.UseVisualStyleBackColor = False
        '
        'lblError
        '
        Me.lblError.AutoSize = True
        Me.lblError.ForeColor = System.Drawing.Color.Red
        Me.lblError.Location = New System.Drawing.Point(20, 136)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(218, 13)
        Me.lblError.TabIndex = 6
        Me.lblError.Text = "'From' date can not be greater than 'To' Date"
        Me.lblError.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(6, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 12)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Data Downloaded "
        '
        'lblFirstDate
        '
        Me.lblFirstDate.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblFirstDate.AutoSize = True
        Me.lblFirstDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirstDate.ForeColor = System.Drawing.Color.Black
        Me.lblFirstDate.Location = New System.Drawing.Point(39, 0)
        Me.lblFirstDate.Name = "lblFirstDate"
        Me.lblFirstDate.Size = New System.Drawing.Size(88, 12)
        Me.lblFirstDate.TabIndex = 8
        Me.lblFirstDate.Text = "8/14/2007 01:13 PM"
        '
        'lblLastDate
        '
        Me.lblLastDate.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblLastDate.AutoSize = True
        Me.lblLastDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastDate.ForeColor = System.Drawing.Color.Black
        Me.lblLastDate.Location = New System.Drawing.Point(39, 15)
        Me.lblLastDate.Name = "lblLastDate"
        Me.lblLastDate.Size = New System.Drawing.Size(101, 12)
        Me.lblLastDate.TabIndex = 9
        Me.lblLastDate.Text = "8/14/2007 01:13:00 PM"
        '
        'lblDownloadedFrom
        '
        Me.lblDownloadedFrom.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblDownloadedFrom.AutoSize = True
        Me.lblDownloadedFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDownloadedFrom.ForeColor = System.Drawing.Color.Black
        Me.lblDownloadedFrom.Location = New System.Drawing.Point(3, 0)
        Me.lblDownloadedFrom.Name = "lblDownloadedFrom"
        Me.lblDownloadedFrom.Size = New System.Drawing.Size(30, 12)
        Me.lblDownloadedFrom.TabIndex = 10
        Me.lblDownloadedFrom.Text = "From:"
        '
        'lblDownloadedTo
        '
        Me.lblDownloadedTo.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblDownloadedTo.AutoSize = True
        Me.lblDownloadedTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDownloadedTo.ForeColor = System.Drawing.Color.Black
        Me.lblDownloadedTo.Location = New System.Drawing.Point(15, 15)
        Me.lblDownloadedTo.Name = "lblDownloadedTo"
        Me.lblDownloadedTo.Size = New System.Drawing.Size(18, 12)
        Me.lblDownloadedTo.TabIndex = 11
        Me.lblDownloadedTo.Text = "To:"
        '
        'lblDataView
        '
        Me.lblDataView.AutoSize = True
        Me.lblDataView.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.lblDataView.Location = New System.Drawing.Point(5, 65)
        Me.lblDataView.Name = "lblDataView"
        Me.lblDataView.Size = New System.Drawing.Size(85, 13)
        Me.lblDataView.TabIndex = 6
        Me.lblDataView.Text = "Change View:"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.lblFromDate, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblToDate, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.dateToDay, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.dateFromDay, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(2, 81)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(255, 54)
        Me.TableLayoutPanel1.TabIndex = 12
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.lblDownloadedFrom, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblDownloadedTo, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lblFirstDate, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblLastDate, 1, 1)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(8, 23)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(200, 31)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'TableLayoutPanelOKCancel
        '
        Me.TableLayoutPanelOKCancel.AutoSize = True
        Me.TableLayoutPanelOKCancel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelOKCancel.ColumnCount = 2
        Me.TableLayoutPanelOKCancel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelOKCancel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelOKCancel.Controls.Add(Me.btnApplyDate, 0, 0)
        Me.TableLayoutPanelOKCancel.Controls.Add(Me.btnCancelDate, 1, 0)
        Me.TableLayoutPanelOKCancel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanelOKCancel.Location = New System.Drawing.Point(0, 183)
        Me.TableLayoutPanelOKCancel.Name = "TableLayoutPanelOKCancel"
        Me.TableLayoutPanelOKCancel.RowCount = 1
        Me.TableLayoutPanelOKCancel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelOKCancel.Size = New System.Drawing.Size(323, 29)
        Me.TableLayoutPanelOKCancel.TabIndex = 13
        '
        'SetChartDateInterval
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(323, 212)
        Me.Controls.Add(Me.TableLayoutPanelOKCancel)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lblDataView)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblError)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(329, 240)
        Me.Name = "SetChartDateInterval"
        Me.Text = "Show chart from ..."
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.TableLayoutPanelOKCancel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dateToDay As Nevron.UI.WinForm.Controls.NDateTimePicker
    Friend WithEvents lblFromDate As System.Windows.Forms.Label
    Friend WithEvents dateFromDay As Nevron.UI.WinForm.Controls.NDateTimePicker
    Friend WithEvents lblToDate As System.Windows.Forms.Label
    Friend WithEvents btnApplyDate As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents btnCancelDate As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblFirstDate As System.Windows.Forms.Label
    Friend WithEvents lblLastDate As System.Windows.Forms.Label
    Friend WithEvents lblDownloadedFrom As System.Windows.Forms.Label
    Friend WithEvents lblDownloadedTo As System.Windows.Forms.Label
    Friend WithEvents lblDataView As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanelOKCancel As System.Windows.Forms.TableLayoutPanel
End Class
