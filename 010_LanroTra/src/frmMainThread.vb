''' <summary>
''' Provides a form whose constructor only runs the designer-generated InitializeComponent.
''' </summary>
Public Class frmMainThread

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

End Class
