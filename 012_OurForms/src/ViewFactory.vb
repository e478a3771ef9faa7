Imports Utilities
Imports Views
Imports TradeBaseClasses

''' <summary>
''' Builds the screen picked by comparing the view name with the Utils constants, and casts each
''' positional args element to the type its constructor expects. The order, close and protect
''' screens return only their Helper, while the notices, the currency panel and the help window
''' return the object itself.
''' </summary>
Public Class ViewFactory
	Implements IViewFactory

#Region "IViewFactory Members"

	Public Function CreateView(ByVal view As String, ByVal args As System.Collections.ArrayList) As Object Implements IViewFactory.CreateView
		If view.Equals(Utils.MAINORDERFORM) Then
			Dim f As New FrmOrderTabbed(CType(args(0), PriceHelper), CType(args(1), String), CType(args(2), ModeType))
			Return f.Helper
		ElseIf view.Equals(Utils.CLOSEFORM) Then
			Dim f As New FrmClosePosition(CType(args(0), PriceHelper), CType(args(1), String), CType(args(2), String), CType(args(3), Dictionary(Of String, positionItem)), CType(args(4), QuickFixEngineConstants.SideType))
			Return f.Helper
		ElseIf view.Equals(Utils.PROTECTFORM) Then
			Dim f As New FrmProtectPosition(CType(args(0), PriceHelper), CType(args(1), String), CType(args(2), String))
			Return f.Helper
		ElseIf view.Equals(Utils.NOTIFYFORM) Then
			' The runtime type of args(0) picks the notice constructor: a QuickFixException
			' gives the error notice, and anything else is cast to BaseOrderType.
			If TypeOf args(0) Is QuickFixException Then
				Return New NotifyForm(CType(args(0), QuickFixException), CType(args(1), ULong))
			Else
				Return New NotifyForm(CType(args(0), BaseOrderType), CType(args(1), ULong))
			End If
		ElseIf view.Equals(Utils.CURRENCYCTRL) Then
			Return New CurrencyCtrl(CType(args(0), String), CInt(args(1)), CType(args(2), InstrumentType), CType(args(3), String), CType(args(4), Boolean))
		ElseIf view.Equals(Utils.HELPFORM) Then
			Return New frmHelp(String.Empty)
		End If
		' View names that match no branch yield Nothing.
		Return Nothing
	End Function

#End Region
End Class
