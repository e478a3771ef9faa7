Imports System.Windows.Forms
Imports Processing.Utils
Imports Utilities

Namespace Grids.Formatters
    ''' <summary>
    ''' Shared logic for the close and protect button cells of the position grid. The constructor
    ''' sets the palette text colour, and subclasses write CalculateButtonEnabledState's result to
    ''' ButtonCell.Enabled from UpdateFormatting. A button is enabled only when the row's position
    ''' is open, the rate needed to close it is non-zero, no order for the instrument has status
    ''' "A", and close-all is not selected.
    ''' </summary>
    Public MustInherit Class PositionGridButtonCellFormatter
        Inherits PositionGridCellFormatter

        Public Overrides MustOverride Sub UpdateFormatting()

        Sub New(ByRef cell As DataGridViewCell)
            MyBase.New(cell)
            cell.Style.ForeColor = WhiteLabelSupport.Palette.ControlText
        End Sub

        Protected Function CalculateButtonEnabledState() As Boolean
            ' Any one failing condition disables the button; for example, a long row whose bid is
            ' 0 is disabled.
            If PositionIsOpen() = False OrElse Not LiveRatesAvailable(GetSide()) OrElse InstrumentHasPendingOrders() OrElse ClsGlobalConfig.GridManager.CloseAllSelected = True _
            Then Return False

            Return True
        End Function

        Dim _buttonCell As DataGridViewDisableButtonCell
        Protected ReadOnly Property ButtonCell() As DataGridViewDisableButtonCell
            Get
                ' The cast runs once and is cached; it throws if the cell is not a
                ' DataGridViewDisableButtonCell.
                If _buttonCell Is Nothing Then
                    _buttonCell = CType(Cell, DataGridViewDisableButtonCell)
                End If

                Return _buttonCell
            End Get
        End Property

        ''' <summary>
        ''' Side of the order that would close the position: an amount of 1000 gives Sell, while
        ''' zero or negative gives Buy.
        ''' </summary>
        Protected Function GetSide() As QuickFixEngineConstants.SideType
            If GetPositionAmountForRow() > 0 Then
                Return QuickFixEngineConstants.SideType.Sell
            Else
                Return QuickFixEngineConstants.SideType.Buy
            End If
        End Function

        Protected Function LiveRatesAvailable(ByVal side As QuickFixEngineConstants.SideType) As Boolean
            Dim instrument As String = GetInstrumentForRow()
            Dim ccy = ClsGlobalConfig.InstrumentModelManager.GetCurrency(instrument)

            ' An instrument the model manager doesn't know counts as having no live rates.
            If ccy Is Nothing Then Return False

            If side = QuickFixEngineConstants.SideType.Buy Then
                ' Closing a short (Buy) needs a non-zero offer; closing a long (Sell) needs a
                ' non-zero bid.
                Return Not (ccy.Offer = 0)
            Else
                Return Not (ccy.Bid = 0)
            End If
        End Function

        Protected Function PositionIsOpen() As Boolean
            Return Not (GetPositionAmountForRow() = 0)
        End Function

        Protected Function GetUserIdForRow() As String
            Dim positionGridName As String = ClsDisplayGridManager._ID & GetPositionGridName()
            Dim idCell As DataGridViewCell = Cell.OwningRow.Cells(positionGridName)
            Return idCell.Value.ToString
        End Function

        Private Function InstrumentHasPendingOrders() As Boolean
            Return ClsGlobalConfig.QuickFixEngine.ActiveOrders.Any(Function(o) o.OrdStatus = "A" AndAlso _
                                                                               o.CurrencyPair = GetInstrumentForRow())
        End Function
    End Class
End Namespace
