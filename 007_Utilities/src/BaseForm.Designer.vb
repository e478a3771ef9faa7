Partial Public Class BaseForm
    Inherits Nevron.UI.WinForm.Controls.NForm

    Private _uiController As Nevron.UI.WinForm.Controls.NUIManagerController

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me._uiController = New Nevron.UI.WinForm.Controls.NUIManagerController
        CType(Me._uiController, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_uiController
        '
        Me._uiController.MenuOptions.DefaultFont = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me._uiController.TopLevelControl = Me
        '
        'BaseForm
        '
        Me.ClientSize = New System.Drawing.Size(273, 252)
        Me.Name = "BaseForm"
        CType(Me._uiController, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
