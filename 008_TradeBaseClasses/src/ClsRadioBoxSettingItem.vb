Imports System.Windows.Forms

Public Class ClsRadioBoxSettingItem
    Inherits ClsSettingItem

    Dim _groupPanel As Windows.Forms.Panel
    Dim _groupingItem1, _groupingItem2 As Windows.Forms.RadioButton
    ''' <summary>
    ''' True makes the pair a buy/sell choice that returns SideType values; False makes it a yes/no
    ''' choice that returns a Boolean.
    ''' </summary>
    Dim _isside As Boolean

    Public Sub New(ByVal name As String, ByVal val As Object, ByVal IsSide As Boolean)
        MyBase.New(name, val)
        _isside = IsSide
        Init()
    End Sub

    ''' <summary>
    ''' Both buttons sit on one panel, so they act as a single exclusive group. The panel's Tag
    ''' holds this item, making the setting reachable from the control. The second button starts 5
    ''' pixels right of the 50-pixel first button.
    ''' </summary>
    Private Sub Init()
        _groupPanel = New Windows.Forms.Panel
        _groupingItem1 = New Windows.Forms.RadioButton
        _groupingItem2 = New Windows.Forms.RadioButton
        _groupPanel.Width = 150
        _groupPanel.Height = _groupingItem1.Height
        _groupPanel.Tag = Me
        _groupingItem1.Top = 0
        _groupingItem2.Top = 0
        _groupingItem1.Width = 50
        _groupingItem2.Width = 60
        _groupingItem1.Left = 0
        _groupPanel.Controls.Add(_groupingItem1)
        _groupPanel.Controls.Add(_groupingItem2)
        _groupingItem2.Left = _groupingItem1.Width + 5
        If _isside Then
            _groupingItem1.Text = My.Resources.Resources.buy
            _groupingItem2.Text = My.Resources.Resources.sell
        Else
            _groupingItem1.Text = My.Resources.Resources.yes
            _groupingItem2.Text = My.Resources.Resources.no
        End If
    End Sub

    Public Overrides Sub GetControlValue()
        If _isside Then
            ' Only the first button is tested, so when neither is checked the result is SELL or
            ' False.
            If _groupingItem1.Checked Then
                _val = Utilities.QuickFixEngineConstants.SideType.BUY
            Else
                _val = Utilities.QuickFixEngineConstants.SideType.SELL
            End If
        Else
            If _groupingItem1.Checked Then
                _val = True
            Else
                _val = False
            End If
        End If
    End Sub
    Public Overrides Sub SetControlValue()
        If Not _editable Then
            _groupPanel.Enabled = False
        End If
        If _isside Then
            ' For side items, a value that converts to 1 checks the first (buy) button; any other
            ' value checks the second.
            If CInt(_val) = 1 Then
                _groupingItem1.Checked = True
            Else
                _groupingItem2.Checked = True
            End If
        Else
            If CBool(_val) Then
                _groupingItem1.Checked = True
            Else
                _groupingItem2.Checked = True
            End If
        End If
    End Sub

    Public Overrides Function Control() As Object
        ' Rebuilding after disposal rereads the stored value, so the new buttons show the last
        ' selection.
        If _groupPanel.IsDisposed Then
            Init()
            SetControlValue()
        End If
        Return _groupPanel
    End Function

End Class
