Imports System.Windows.Forms
Imports Processing.Utils
Imports Utilities
Imports Nevron.UI.WinForm.Controls

Namespace Grids.Formatters
    ''' <summary>
    ''' Formats the close-position button in one of two modes. With one-click close on in real
    ''' trading, the button uses its own enabled check and shows the theme's one-click colour only
    ''' while enabled; otherwise it uses the shared check and the light palette background. Regular
    ''' mode is blocked by any status "A" order for the instrument, one-click mode by orders in
    ''' listed states whose client order id contains "C".
    ''' </summary>
    Public NotInheritable Class ClosePositionCellFormatter
        Inherits PositionGridButtonCellFormatter

        Sub New(ByRef cell As DataGridViewCell)
            MyBase.New(cell)
        End Sub

        Public Overrides Sub UpdateFormatting()
            If GetOneClickCloseEnabled() Then
                UpdateOneClickCloseButtonFormatting()
            Else
                UpdateRegularCloseButtonFormatting()
            End If
        End Sub

        Private Sub UpdateOneClickCloseButtonFormatting()
            UpdateOneClickCloseButtonEnabledState()

            ' A disabled one-click button falls back to the regular look, so only an active button
            ' shows the one-click colour.
            If ButtonCell.Enabled Then
                ApplyOneClickCloseButtonColor()
            Else
                ApplyRegularCloseButtonColor()
            End If
        End Sub

        Private Sub UpdateRegularCloseButtonFormatting()
            UpdateRegularCloseButtonEnabledState()
            ApplyRegularCloseButtonColor()
        End Sub

        Private Sub UpdateRegularCloseButtonEnabledState()
            ButtonCell.Enabled = CalculateButtonEnabledState()
        End Sub

        Private Sub UpdateOneClickCloseButtonEnabledState()
            ButtonCell.Enabled = CalculateOneClickButtonEnabledState()
        End Sub

        Private Sub ApplyRegularCloseButtonColor()
            Cell.Style.BackColor = WhiteLabelSupport.Palette.ControlLight
            ' Resetting the selection background to empty lets the grid's default apply instead of
            ' a one-click colour set earlier.
            Cell.Style.SelectionBackColor = Nothing
        End Sub

        Private Sub ApplyOneClickCloseButtonColor()
            Dim color As Color = GetOneClickColor()
            Cell.Style.BackColor = color
            Cell.Style.SelectionBackColor = color
        End Sub

        Private Function CalculateOneClickButtonEnabledState() As Boolean
            If Not LiveRatesAvailable(GetSide()) OrElse PositionIsOpen() = False OrElse
                    InstrumentHasActiveClosePositionOrders() OrElse ClsGlobalConfig.GridManager.CloseAllSelected Then
                Return False
            End If

            Return True
        End Function

        Private Function InstrumentHasActiveClosePositionOrders() As Boolean
            ' Only orders in these states, for this row's instrument and with "C" in their client
            ' order id block the one-click button.
            Dim validStatuses As String() = {"0", "A", "1", "5"}

            Return ClsGlobalConfig.QuickFixEngine.ActiveOrders.Any(Function(o) validStatuses.Contains(o.OrdStatus) AndAlso _
                                                                               o.CurrencyPair = GetInstrumentForRow() AndAlso _
                                                                               o.ClientOrderId.Contains("C"))
        End Function

        Private Shared Function GetOneClickCloseEnabled() As Boolean
            Return ClsGlobalConfig.TradeMode = ModeType.RealTrading AndAlso ClsGlobalConfig.OneClickClose
        End Function

        Private Shared Function GetOneClickColor() As Color
            Dim fill As NFillInfo = WhiteLabelSupport.WhiteLabelBackGroundColor(WhiteLabelSupport.ThemeItem.CloseButtoninOneClickClose, WhiteLabelSupport.WhitelabelSection.blotterWL)
            ' Comparing a Color with Nothing tests for Color.Empty; a fill with no solid colour
            ' uses its second gradient colour.
            If fill.Color = Nothing Then
                Return fill.Gradient2
            End If
            Return fill.Color
        End Function
    End Class
End Namespace
