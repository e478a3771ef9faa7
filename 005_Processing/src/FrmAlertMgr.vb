Option Explicit On
Option Strict On
Friend Class FrmAlertMgr

    ''' <summary>
    ''' Builds the alert grid, Cancel button and Create Alert menu.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
End Class
