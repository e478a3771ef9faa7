<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChartHolder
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
        Me.components = New System.ComponentModel.Container()
        Me.DockingManager1 = New Nevron.UI.WinForm.Docking.NDockManager(Me.components)
        CType(Me.DockingManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DockingManager1
        '
        Me.DockingManager1.CaptionStyle.AutomaticHeight = False
        Me.DockingManager1.CaptionStyle.Height = 20
        Me.DockingManager1.DocumentStyle.DocumentViewEnabled = False
        Me.DockingManager1.Form = Me
        Me.DockingManager1.RootContainerZIndex = 0
        Me.DockingManager1.UndockToleranceSize = 2
        '
        'DockingManager1.RootContainer
        '
        Me.DockingManager1.RootContainer.RootZone.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'ChartHolder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(454, 164)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "ChartHolder"
        CType(Me.DockingManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DockingManager1 As Nevron.UI.WinForm.Docking.NDockManager
End Class
