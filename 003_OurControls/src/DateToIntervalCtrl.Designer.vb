<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateToIntervalCtrl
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
        Me.nudHistoricIntervals = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblBars = New System.Windows.Forms.Label
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker
        Me.nudMinutesFromNow = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        DirectCast(Me.nudHistoricIntervals, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me.nudMinutesFromNow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'nudHistoricIntervals
        '
        Me.nudHistoricIntervals.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.nudHistoricIntervals.Location = New System.Drawing.Point(42, 24)
        Me.nudHistoricIntervals.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.nudHistoricIntervals.Name = "nudHistoricIntervals"
        Me.nudHistoricIntervals.Size = New System.Drawing.Size(92, 20)
        Me.nudHistoricIntervals.TabIndex = 41
        Me.nudHistoricIntervals.TabStop = False
        Me.nudHistoricIntervals.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 43
        Me.Label1.Text = "Date:"
        '
        'lblBars
        '
        Me.lblBars.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblBars.AutoSize = True
        Me.lblBars.Location = New System.Drawing.Point(3, 27)
        Me.lblBars.Name = "lblBars"
        Me.lblBars.Size = New System.Drawing.Size(31, 13)
        Me.lblBars.TabIndex = 42
        Me.lblBars.Text = "Bars:"
        '
        'dtpStartDate
        '
        Me.dtpStartDate.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.dtpStartDate.CustomFormat = "MM/dd/yyyy hh:mm tt"
        Me.dtpStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpStartDate.Location = New System.Drawing.Point(42, 1)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Size = New System.Drawing.Size(156, 20)
        Me.dtpStartDate.TabIndex = 40
        '
        'nudMinutesFromNow
        '
        Me.nudMinutesFromNow.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.nudMinutesFromNow.Location = New System.Drawing.Point(87, 24)
        Me.nudMinutesFromNow.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.nudMinutesFromNow.Name = "nudMinutesFromNow"
        Me.nudMinutesFromNow.Size = New System.Drawing.Size(57, 20)
        Me.nudMinutesFromNow.TabIndex = 44
        Me.nudMinutesFromNow.TabStop = False
        Me.nudMinutesFromNow.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudMinutesFromNow.Visible = False
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(121, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 13)
        Me.Label2.TabIndex = 45
        Me.Label2.Text = "Minutes from now"
        Me.Label2.Visible = False
        '
        'DateToIntervalCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.nudMinutesFromNow)
        Me.Controls.Add(Me.dtpStartDate)
        Me.Controls.Add(Me.nudHistoricIntervals)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblBars)
        Me.Name = "dateToIntervalCtrl"
        Me.Size = New System.Drawing.Size(214, 47)
        DirectCast(Me.nudHistoricIntervals, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.nudMinutesFromNow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents nudHistoricIntervals As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblBars As System.Windows.Forms.Label
    Friend WithEvents dtpStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents nudMinutesFromNow As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
