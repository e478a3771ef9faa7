Imports Utilities
Imports TradeBaseClasses

Namespace Global.OurControls.Tests
    ''' <summary>
    ''' EUR/USD priced through a ClsDataStorage, as 005's InstrumentModel is.
    ''' </summary>
    Friend Class Instrument
        Inherits CurrencyItem
        Public Sub New()
            m_currency = "EUR/USD"
            _dataStorage = New DataStorage.ClsDataStorage("EUR/USD", -1, MarketLevel.TopOfBook, 1, 4)
        End Sub
    End Class
End Namespace
