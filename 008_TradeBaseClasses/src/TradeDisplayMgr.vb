Imports Utilities

''' <summary>
''' Base for the chart host. Derived classes supply series loading, the chart context menu and
''' toolbar commands.
''' </summary>
Public MustInherit Class TradeDisplayMgr
    Public MustOverride Function GetSeries(ByRef series As SeriesType, Optional ByVal subscribe As Boolean = True) As Boolean
    Public MustOverride Sub PopulateChartContextMenu(ByRef cms As System.Windows.Forms.ContextMenuStrip)

    ''' <summary>
    ''' Returns Nothing unless a derived class overrides it.
    ''' </summary>
    Public Overridable Function ChartCurrencys(ByRef seriesHash As Hashtable, ByRef chartTo As String, ByVal title As String) As Displayer
        Return Nothing
    End Function
    Private _fullDisplayMode As Boolean = True
    Public MustOverride Function AddToolBarItem(ByVal text As String, Optional ByVal imageFile As String = Nothing) As Nevron.UI.WinForm.Controls.NCommand
    Public MustOverride Sub RemoveToolBarItem(ByVal text As String)
End Class
