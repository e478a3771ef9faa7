Imports System.Windows.Forms
Imports Utilities
Imports OurControls

''' <summary>
''' Holds one symbol's quote values and keeps a StockQuoteCtrl tile in step with them: every
''' property setter writes the same value to the tile. A right click on the tile offers menu
''' items that add a symbol, or drop this item's symbol, from the preferred list and from the
''' shared StockItemMgr.
''' </summary>
Public Class StockItem

    Protected _symbol As String
    Protected _price, _change, _percentChange As String
    Protected _stockName As String

    Private _stockItemCtrl As StockQuoteCtrl
    Private _id As Integer = 0
    Private _cms As ContextMenuStrip

    ''' <summary>
    ''' The tile's text fields start empty while the backing fields stay Nothing until the
    ''' setters run; StockItemMgr sets price and change values right after construction.
    ''' </summary>
    Public Sub New()
        _stockItemCtrl = New StockQuoteCtrl
        _stockItemCtrl.Price = String.Empty
        _stockItemCtrl.Change = String.Empty
        _stockItemCtrl.PercentChange = String.Empty
        _stockItemCtrl.StockName = String.Empty
        ' Removing before adding keeps PanelClicked attached exactly once to the tile's
        ' Clicked event.
        RemoveHandler _stockItemCtrl.Clicked, AddressOf Me.PanelClicked
        AddHandler _stockItemCtrl.Clicked, AddressOf Me.PanelClicked
        _cms = New ContextMenuStrip
        AddHandler _cms.ItemClicked, AddressOf Me.ContextMenuClicked
    End Sub

    Public Property ID() As Integer
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            _id = value
            ' Each setter stores the value and then pushes it to the tile, so the tile shows
            ' whatever the property was last set to.
            _stockItemCtrl.ID = _id
        End Set
    End Property

    Public Property Symbol() As String
        Get
            Return _symbol
        End Get
        Set(ByVal value As String)
            _symbol = value
            _stockItemCtrl.Symbol = _symbol
        End Set
    End Property

    Public Property Price() As String
        Get
            Return _price
        End Get
        Set(ByVal value As String)
            _price = value
            _stockItemCtrl.Price = _price
        End Set
    End Property

    Public Property Change() As String
        Get
            Return _change
        End Get
        Set(ByVal value As String)
            _change = value
            _stockItemCtrl.Change = _change
        End Set
    End Property

    Public Property PercentChange() As String
        Get
            Return _percentChange
        End Get
        Set(ByVal value As String)
            _percentChange = value
            _stockItemCtrl.PercentChange = _percentChange
        End Set
    End Property

    Public Property StockName() As String
        Get
            Return _stockName
        End Get
        Set(ByVal value As String)
            _stockName = value
            _stockItemCtrl.StockName = _stockName
        End Set
    End Property

    ' Property exposing the StockQuoteCtrl
    Public ReadOnly Property StockCtrl() As StockQuoteCtrl
        Get
            Return _stockItemCtrl
        End Get
    End Property

    ''' <summary>
    ''' Only a right click does anything here; for any other button ShowContextMenu returns
    ''' False and nothing else happens.
    ''' </summary>
    Private Sub PanelClicked(ByVal mev As MouseEventArgs)
        Dim ret As Boolean = ShowContextMenu(mev) 'Check for context menu
        If ret = True Then
            Exit Sub
        End If
    End Sub

    '
    ' This method shows a context menu on a right click
    ' It returns true if controls used for context menu is displayed
    ' and false otherwise
    Private Function ShowContextMenu(ByVal mev As MouseEventArgs) As Boolean
        Dim p As Point
        If mev.Button = Windows.Forms.MouseButtons.Right Then
            ' The menu is rebuilt on every right click, so the delete item reflects the
            ' preferred list as it stands at that moment.
            _cms.Items.Clear()
            'The context menu must contain the toolbar buttons.
            _cms.Items.Add(My.Resources.Resources.addsymbol) 'The add symbol button appears always
            Dim symbols As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.WhiteLabelItem.Stocks, WhiteLabelSupport.WhitelabelSection.Stocks) 'The string that contains the preffered symbols
            ' The delete item is offered only when the preferred-symbol string is not empty.
            If symbols.Length > 0 Then
                _cms.Items.Add(My.Resources.Resources.deletesymbol) 'The delete symbol button may appear
            End If
            ' p starts at (0,0), so the menu opens 10 pixels right of the tile's top-left
            ' corner.
            p.X = 10
            _cms.Show(_stockItemCtrl, p)
            ShowContextMenu = True
            Exit Function
        End If
        ShowContextMenu = False
    End Function

    Private Sub ContextMenuClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        Dim manage As New frmManageStocks
        ' A symbol is added only when the dialog closes with OK; it then goes into the shared
        ' manager and listeners are told through the shared event.
        If e.ClickedItem.Text = My.Resources.Resources.addsymbol Then
            Dim symbol As String = String.Empty
            Dim result As DialogResult
            result = manage.ShowDialog()
            If result = DialogResult.OK Then
                symbol = manage.NewlyAddedStockSymbol
                ClsGlobalConfig.StockItemMgr.AddStockItem(symbol)
                RaiseEvent StockSymbolsModified()
            End If
        Else
            If e.ClickedItem.Text = My.Resources.Resources.deletesymbol Then
                Dim symbols As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.WhiteLabelItem.Stocks, WhiteLabelSupport.WhitelabelSection.Stocks) 'The string that contains the preffered symbols

                ' The symbol is found as a whole entry between commas and cut together with the
                ' one separator character before it; e.g. in "AAA,BBB" BBB is at index 4, so 4
                ' characters are removed from index 3, leaving "AAA". A symbol at the very start is
                ' removed with the separator after it.
                Dim index As Integer = ("," & symbols & ",").IndexOf("," & _symbol & ",")
                If index >= 0 Then
                    If index = 0 Then 'symbol is at the beginning
                        symbols = symbols.Remove(index, Math.Min(_symbol.Length + 1, symbols.Length))
                    Else 'symbol follows a separator
                        symbols = symbols.Remove(index - 1, _symbol.Length + 1)
                    End If
                    ' The shortened list is written back before the item is dropped from the
                    ' manager, and the event is raised only if the symbol was found in the
                    ' list.
                    WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.WhiteLabelItem.Stocks, WhiteLabelSupport.WhitelabelSection.Stocks) = symbols
                    ClsGlobalConfig.StockItemMgr.RemoveStockItem(_symbol)
                    RaiseEvent StockSymbolsModified()
                End If

            End If
        End If
        manage.Dispose()
    End Sub

    ''' <summary>
    ''' Shared, so handlers subscribe once on the class and hear changes made from any tile's
    ''' menu.
    ''' </summary>
    Public Shared Event StockSymbolsModified()
End Class
