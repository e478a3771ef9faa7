Option Explicit On
Option Strict On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAlertMgr
    Inherits Nevron.UI.WinForm.Controls.NForm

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
        Me.components = New System.ComponentModel.Container()
        Me.alertGrid = New Nevron.UI.WinForm.Controls.NDataGridView()
        Me.GridBoundColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.columnAlertType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GridBoundColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GridBoundColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnCancel = New Nevron.UI.WinForm.Controls.NButton()
        Me.MenuStrip1 = New Nevron.UI.WinForm.Controls.NMenuBar()
        Me.AlertToolStripMenuItem = New Nevron.UI.WinForm.Controls.NCommand()
        Me.NewsAlertToolStripMenuItem = New Nevron.UI.WinForm.Controls.NCommand()
        Me.CurrencyToolStripMenuItem = New Nevron.UI.WinForm.Controls.NCommand()
        Me.NCommandBarsManager1 = New Nevron.UI.WinForm.Controls.NCommandBarsManager(Me.components)
        CType(Me.alertGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NCommandBarsManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'alertGrid
        '
        Me.alertGrid.AllowUserToAddRows = False
        Me.alertGrid.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.alertGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.GridBoundColumn1, Me.columnAlertType, Me.GridBoundColumn3, Me.GridBoundColumn4})
        Me.alertGrid.GridColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.alertGrid.Location = New System.Drawing.Point(0, 32)
        Me.alertGrid.Name = "alertGrid"
        Me.alertGrid.Size = New System.Drawing.Size(513, 326)
        Me.alertGrid.TabIndex = 0
        Me.alertGrid.Text = "GridDataBoundGrid1"
        Me.alertGrid.UseColumnContextMenu = False
        '
        'GridBoundColumn1
        '
        Me.GridBoundColumn1.DataPropertyName = "name"
        Me.GridBoundColumn1.HeaderText = "Alert Name"
        Me.GridBoundColumn1.Name = "GridBoundColumn1"
        '
        'columnAlertType
        '
        Me.columnAlertType.DataPropertyName = "type"
        Me.columnAlertType.HeaderText = "Alert Type"
        Me.columnAlertType.Name = "columnAlertType"
        '
        'GridBoundColumn3
        '
        Me.GridBoundColumn3.DataPropertyName = "status"
        Me.GridBoundColumn3.HeaderText = "Status"
        Me.GridBoundColumn3.Name = "GridBoundColumn3"
        '
        'GridBoundColumn4
        '
        Me.GridBoundColumn4.DataPropertyName = "alerttext"
        Me.GridBoundColumn4.HeaderText = "Description"
        Me.GridBoundColumn4.Name = "GridBoundColumn4"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(187, 376)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(126, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AllowDelete = False
        Me.MenuStrip1.AllowHide = False
        Me.MenuStrip1.AllowRename = False
        Me.MenuStrip1.AllowReset = False
        Me.MenuStrip1.AutoDropDownDelay = False
        Me.MenuStrip1.BackgroundType = Nevron.UI.WinForm.Controls.BackgroundType.Office2007
        Me.MenuStrip1.CanDock = False
        Me.MenuStrip1.CanDockBottom = False
        Me.MenuStrip1.CanDockLeft = False
        Me.MenuStrip1.CanDockRight = False
        Me.MenuStrip1.CanDockTop = False
        Me.MenuStrip1.CanFloat = False
        Me.MenuStrip1.Commands.AddRange(New Nevron.UI.WinForm.Controls.NCommand() {Me.AlertToolStripMenuItem})
        Me.MenuStrip1.DefaultCommandStyle = Nevron.UI.WinForm.Controls.CommandStyle.TextOnly
        Me.MenuStrip1.DefaultLocation = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.HasGripper = False
        Me.MenuStrip1.HasPendantCommand = False
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.PrefferedRowIndex = 0
        Me.MenuStrip1.RowIndex = 0
        Me.MenuStrip1.ShowTooltips = False
        Me.MenuStrip1.Text = "Menu Bar"
        '
        'AlertToolStripMenuItem
        '
        Me.AlertToolStripMenuItem.Commands.AddRange(New Nevron.UI.WinForm.Controls.NCommand() {Me.NewsAlertToolStripMenuItem, Me.CurrencyToolStripMenuItem})
        Me.AlertToolStripMenuItem.Properties.ShowArrowStyle = Nevron.UI.WinForm.Controls.ShowArrowStyle.Arrow
        Me.AlertToolStripMenuItem.Properties.Text = "Create Alert"
        '
        'NewsAlertToolStripMenuItem
        '
        Me.NewsAlertToolStripMenuItem.Properties.Text = "News Alert"
        '
        'CurrencyToolStripMenuItem
        '
        Me.CurrencyToolStripMenuItem.Properties.Text = "Currency Alert"
        '
        'NCommandBarsManager1
        '
        Me.NCommandBarsManager1.AllowCustomize = False
        Me.NCommandBarsManager1.ParentControl = Me
        Me.NCommandBarsManager1.Toolbars.Add(Me.MenuStrip1)
        '
        'FrmAlertMgr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(513, 402)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.alertGrid)
        Me.Name = "FrmAlertMgr"
        Me.Text = "Alert Manager"
        CType(Me.alertGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NCommandBarsManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents alertGrid As Nevron.UI.WinForm.Controls.NDataGridView
    Friend WithEvents btnCancel As Nevron.UI.WinForm.Controls.NButton
    Friend WithEvents MenuStrip1 As Nevron.UI.WinForm.Controls.NMenuBar
    Friend WithEvents AlertToolStripMenuItem As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents NewsAlertToolStripMenuItem As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents CurrencyToolStripMenuItem As Nevron.UI.WinForm.Controls.NCommand
    Friend WithEvents NCommandBarsManager1 As Nevron.UI.WinForm.Controls.NCommandBarsManager
    Friend WithEvents GridBoundColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents columnAlertType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GridBoundColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GridBoundColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
