Imports Views
Imports Utilities.Utils

Public Class FrmCurrency
    Private ReadOnly _view As CurrencyCtrl
    ''' <summary>
    ''' Puts the given view at the top-left with no margin or padding and sizes the borderless form
    ''' to match it.
    ''' </summary>
    Public Sub New(view As CurrencyCtrl)
        InitializeComponent()
        Icon = RetreiveWLIcon("")

        _view = view
        _view.Location = New Point(0, 0)
        _view.Margin = New Padding(0, 0, 0, 0)
        _view.Padding = New Padding(0, 0, 0, 0)

        Controls.Add(_view)

        Width = _view.Width
        Height = _view.Height
    End Sub

    Private Sub FormLoad(sender As Object, e As EventArgs) Handles Me.Load
        ' The title is read at Load, so it shows the pair the view holds when the form first
        ' appears.
        Text = _view.CurrencyPair
    End Sub
End Class
