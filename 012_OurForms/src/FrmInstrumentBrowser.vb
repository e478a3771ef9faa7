Imports Processing
Imports Utilities
Imports Views

''' <summary>
''' A checked list of instruments. The presenter fills it and ticks the ones it holds; each tick or
''' untick the user makes goes to the presenter, while ticks set by the presenter do not come back
''' to it. Closing the form disposes the presenter.
''' </summary>
Public Class FrmInstrumentBrowser
    Inherits BaseForm
    Implements IInstrumentBrowserView

    Private ReadOnly _list As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
    ''' <summary>
    ''' True while an item's tick is set from code, so ListItemCheck does not report it.
    ''' </summary>
    Private _settingByCode As Boolean

    Public Property Presenter As AbstractInstrumentBrowserPresenter

    Public Sub New()
        Controls.Add(_list)
        Size = New Size(250, 400)
        AddHandler _list.ItemCheck, AddressOf ListItemCheck
        ChangeLanguage()
    End Sub

    Private Sub ListItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs)
        If Not _settingByCode Then
            InstrumentSelectionChanged(CType(_list.Items(e.Index), InstrumentItem).Name, e.NewValue = CheckState.Checked)
        End If
    End Sub

    Public Sub InstrumentSelectionChanged(ByVal instr As String, ByVal ischecked As Boolean) Implements IInstrumentBrowserView.InstrumentSelectionChanged
        If Presenter IsNot Nothing Then Presenter.ItemSelectionChanged(instr, ischecked)
    End Sub

    ''' <summary>
    ''' Returns the entry already listed for the instrument, or adds a new unticked one.
    ''' </summary>
    Public Function AddInstrument(ByVal instr As String) As IInstrumentView Implements IInstrumentBrowserView.AddInstrument
        For Each item As InstrumentItem In _list.Items
            If item.Name = instr Then Return item
        Next
        Dim newItem As New InstrumentItem(Me, instr)
        _list.Items.Add(newItem)
        Return newItem
    End Function

    Public Sub RemoveAll() Implements IInstrumentBrowserView.RemoveAll
        _list.Items.Clear()
    End Sub

    Public Sub ChangeLanguage() Implements IInstrumentBrowserView.ChangeLanguage
        Text = My.Resources.instrumentbrowser
    End Sub

    Private Sub BrowserClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        If Presenter IsNot Nothing Then Presenter.Dispose()
    End Sub

    ''' <summary>
    ''' One entry of the list; Selected reads and sets its tick.
    ''' </summary>
    Private Class InstrumentItem
        Implements IInstrumentView

        Private ReadOnly _owner As FrmInstrumentBrowser

        Public Sub New(ByVal owner As FrmInstrumentBrowser, ByVal instr As String)
            _owner = owner
            Name = instr
        End Sub

        Public Property Name As String Implements IInstrumentView.Name

        Public Property type As InstrumentType Implements IInstrumentView.type

        Public Property Selected As Boolean Implements IInstrumentView.Selected
            Get
                Return _owner._list.CheckedItems.Contains(Me)
            End Get
            Set(ByVal value As Boolean)
                Dim index As Integer = _owner._list.Items.IndexOf(Me)
                _owner._settingByCode = True
                _owner._list.SetItemChecked(index, value)
                _owner._settingByCode = False
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
End Class
