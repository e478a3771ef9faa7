''' <summary>
''' A call with no arguments that returns a value, used to queue a method on a control's thread
''' with BeginInvoke (FrmMain.UpdateMarginInfoLabels).
''' </summary>
Public Delegate Function d(Of T)() As T
