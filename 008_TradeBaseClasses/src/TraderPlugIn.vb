Imports Nevron.UI.WinForm.Controls
Imports Utilities


''' <summary>
''' Base for plug-ins: every hook is an empty overridable, so a subclass overrides only the ones
''' it needs.
''' </summary>
Public Class TraderPlugIn

    ''' <summary>
    ''' The Get methods return these protected arrays as they are; each stays Nothing unless a
    ''' subclass fills it, and every caller receives the same array.
    ''' </summary>
    Protected _menuItems() As NCommand

    Protected _tables() As DataTable


    Protected _tabpages() As NTabPage

    Public Overridable Function GetMenuItems() As NCommand()
        Return _menuItems
    End Function

    Public Overridable Function GetDataTables() As DataTable()
        Return _tables
    End Function

    Public Overridable Function GetTabPages() As NTabPage()
        Return _tabpages
    End Function

    Public Overridable Sub Initialize()

    End Sub

    ''' <summary>
    ''' The managers arrive ByRef and the base ignores them; a subclass must keep a reference if
    ''' it needs one later.
    ''' </summary>
    Public Overridable Sub RegisterCurrencyManager(ByRef currencyManager As CurrencyMgr)

    End Sub

    Public Overridable Sub RegisterTradeManager(ByRef tradeManager As TradeMgr)

    End Sub

    Public Overridable Sub RegisterTradeDisplayManager(ByRef tradeDisplayManager As TradeDisplayMgr)

    End Sub

    Public Overridable Sub RegisterPositionManager(ByRef positionManager As PositionTracker)

    End Sub

    Public Overridable Sub RegisterCurrency(ByVal currency As String)

    End Sub

    ''' <summary>
    ''' The base ignores the paths here and the margin info in SetMarginInfo.
    ''' </summary>
    Public Overridable Sub SetApplicationPaths(ByVal startUpPath As String, ByVal datapath As String)
    End Sub

    Public Overridable Sub SetMarginInfo(ByVal mi As MarginInfo)
    End Sub

End Class
