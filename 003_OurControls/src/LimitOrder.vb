Imports ILOG.J2CsMapping.Text
Imports valrinex.prochart
Imports valrinex.prochart.chart
Imports valrinex.prochart.tools
Imports net.awt
Imports net.awt.events


''' <summary>
''' Draws a pending order as a horizontal line across the price window, coloured by order side,
''' with a context menu to cancel or modify the order. yVal holds the price being shown and
''' _originalPrice holds the last confirmed price, so a dragged change can be kept or undone.
''' The order is drawn and receives quotes only between InstallInChartPanel and
''' RemoveFromChartPanel.
''' </summary>
Public Class LimitOrder
    Implements Pickable
    Implements MouseActionProcessor, HasDialog, HasPopupMenu

    '   limit order
    Friend panel As ChartPanel
    Friend chart As FinanceChart
    ''' <summary>
    ''' The price currently shown. Dragging changes it, CancelModify restores it, and Rate
    ''' rounds it for display.
    ''' </summary>
    Friend yVal As Double?
    ''' <summary>
    ''' The last confirmed price. It is set by the constructor and ConfirmModify, and cleared by
    ''' RemoveFromChartPanel, after which the HasValue check in ProcessMouseRelease fails.
    ''' </summary>
    Friend _originalPrice As Double?

    'handle coordinates
    Friend handleLeft As Integer
    ''' <summary>
    ''' Draw sets these in panel pixels and Contains and Highlight read them, so they are all
    ''' zero until the first Draw.
    ''' </summary>
    Friend handleRight As Integer
    Friend handleTop As Integer
    Friend handleBottom As Integer

    'transform to graph space
    Friend t As Transform

    ''' <summary>
    ''' Chooses between the buy and sell wording in Draw and GetDescription.
    ''' </summary>
    Public buyTrigger As Boolean = True
    Private _s As Utilities.QuickFixEngineConstants.SideType
    Private _sigdigit As Integer
    Private _currencyPair As String
    ''' <summary>
    ''' Armed by a press inside the handle band and cleared by a press outside it. It gates
    ''' dragging.
    ''' </summary>
    Private _proccessMouseEvents As Boolean
    Private _cinfo As TradeBaseClasses.CurrencyItem
    ''' <summary>
    ''' Kept in a field so the same delegate instance is passed to both RegisterForData and
    ''' UnregisterForData.
    ''' </summary>
    Private _realtimeupdateDel As Utilities.OnDataUpdate
    Private _orderType As Char
    ''' <summary>
    ''' Called through DynamicInvoke with (Me, UpdateType), so its parameter list must take
    ''' those two arguments or the call fails at run time.
    ''' </summary>
    Private _modifyOrder As [Delegate]
    Friend priceFormat As DummyFormat = Nothing
    Private _tob As Utilities.MarketDataItem

    Public Sub SetChartPanel(ByVal panel As ChartPanel) Implements MouseActionProcessor.SetChartPanel
        Me.panel = panel
        chart = panel.innerChart
    End Sub

    Friend WithEvents cmsCancelOrder As New ContextMenuStrip


    ''' <summary>
    ''' Joins the panel's user tool actions, but is not drawn or fed quotes until
    ''' InstallInChartPanel is called.
    ''' </summary>
    Public Sub New(ByVal panel As ChartPanel, ByVal val As Double, ByVal oid As String, ByVal modifyOrder As [Delegate], ByVal s As Utilities.QuickFixEngineConstants.SideType, ByVal sigdigit As Integer, _
                   ByVal currencyPair As String, ByVal cinfo As TradeBaseClasses.CurrencyItem, ByVal orderType As Char)
        Me.panel = panel
        _proccessMouseEvents = False
        Me.chart = panel.innerChart
        panel.AddUserToolAction(Me)
        yVal = val
        _originalPrice = val
        _oid = oid
        _modifyOrder = modifyOrder
        _currencyPair = currencyPair
        _cinfo = cinfo

        'context menu
        Dim mi As New ToolStripMenuItem
        mi.Text = My.Resources.cancelorder
        AddHandler mi.Click, AddressOf Me.CancelOrderToolStripMenuItem_Click
        cmsCancelOrder.Items.Add(mi)

        mi = New ToolStripMenuItem
        mi.Text = My.Resources.modifyorder
        AddHandler mi.Click, AddressOf Me.ModifyOrderToolStripMenuItem_Click
        cmsCancelOrder.Items.Add(mi)

        cmsCancelOrder.ShowImageMargin = False

        _s = s
        _sigdigit = sigdigit
        _realtimeupdateDel = New Utilities.OnDataUpdate(AddressOf RealTimeUpdater)
        _orderType = orderType

    End Sub

    ''' <summary>
    ''' Once added to the foreground draw objects, Draw runs on every repaint. QUOTE updates
    ''' then go to RealTimeUpdater.
    ''' </summary>
    Public Sub InstallInChartPanel()

        chart.priceWindow.foregroundDrawObjects.Add(Me)
        _cinfo.DataStorage.RegisterForData(Me, _realtimeupdateDel, Utilities.DataUpdateType.QUOTE)

    End Sub

    ''' <summary>
    ''' Undoes both steps of InstallInChartPanel and leaves the panel's user tool actions that the
    ''' constructor joined. The delegate must be the same instance used to register.
    ''' </summary>
    Public Sub RemoveFromChartPanel()
        chart.priceWindow.foregroundDrawObjects.Remove(Me)
        panel.RemoveUserToolAction(Me)
        _originalPrice = Nothing
        _cinfo.DataStorage.UnregisterForData(Me, _realtimeupdateDel, Utilities.DataUpdateType.QUOTE)

        Me.Finalize()

    End Sub

    Public Function IsDrawTool() As Boolean Implements MouseActionProcessor.IsDrawTool
        Return False
    End Function

    Public Sub SetWindow(ByVal id As Integer) Implements Pickable.SetWindow
    End Sub

    ''' <summary>
    ''' Turns yVal into a screen row through the chart transform. The transform counts y upward
    ''' from the bottom, so its value is subtracted from GetMaxY: with GetMaxY 400 and a
    ''' transformed y of 150, the line sits on row 250.
    ''' </summary>
    Public Sub Draw(ByVal g1 As net.awt.Graphics) Implements Pickable.Draw

        'declarations
        Dim g As Graphics2D
        g = g1

        Dim widthStroke As Single = 2
        Dim dash1() As Single = {5.0F, 10.0F}
        Dim dotdashed() As Single = {0.5F}

        Dim basicStroke As New BasicStroke(widthStroke)
        Dim dashedStroke As New BasicStroke(widthStroke, net.awt.BasicStroke.CAP_BUTT, 1, 0, dash1, 50)
        Dim triangleStroke As New BasicStroke(widthStroke * 5, net.awt.BasicStroke.CAP_BUTT, 1, 0, dotdashed, 0)

        ' Cached so SetYVal can map the mouse back to a price with the same mapping that Draw
        ' used.
        t = GetTransform()

        ' Works on a copy made in GetClippedWindow, which is disposed at the end, so the
        ' caller's graphics keep their clip.
        g = GetClippedWindow(g)

        ' Plot area edges are stored as fractions of the panel width, so 0.05 on a 1000-pixel
        ' panel gives x1 = 50.
        Dim x1 As Double = chart.priceWindow.plotarea.GetLlX * panel.GetSize.width
        Dim x2 As Double = chart.priceWindow.plotarea.GetUrX * panel.GetSize.width

        If _s = Utilities.QuickFixEngineConstants.SideType.Buy Then
            g.SetColor(panel.styleConstants.upColor)
        Else
            g.SetColor(panel.styleConstants.downColor)
        End If

        Dim y As Integer
        y = chart.GetGlobals.GetMaxY - t.Point(0, yVal.Value).y

        g.SetStroke(basicStroke)

        g.DrawLine(x1, y, x2, y)

        g.DrawString(If(buyTrigger, My.Resources.buy, My.Resources.sell) & " @ " & Rate, 10, y + 10)

        y += 100

        g.SetStroke(dashedStroke)
        g.DrawLine(x1, y, x2, y)
        g.SetStroke(triangleStroke)
        g.DrawLine(CInt(x2 - 20), y, CInt(x2 - 20), y - 100)

        ' The handle band spans from 4 pixels above to 5 pixels below the row of the dashed
        ' line. Contains tests only this vertical band.
        handleLeft = x1
        handleRight = handleLeft + 10
        handleTop = y - 4
        handleBottom = y + 5

        ' Maps the order type code to its label. Any other code leaves the label empty.
        Dim s As String = String.Empty
        Select Case _orderType
            Case Utilities.BaseOrderType.LimitOrder
                s = My.Resources.limit
            Case Utilities.BaseOrderType.StopOrder
                s = My.Resources.stoploss
            Case Utilities.BaseOrderType.StopLimitOrder
                s = My.Resources.stoplimit
        End Select

        ' Buy text goes 10 pixels below the line and sell text 5 pixels above it.
        If buyTrigger Then
            g.DrawString(My.Resources.buy & " " & s & " @ " & Rate, 10, y + 10)
        Else
            g.DrawString(My.Resources.sell & " " & s & " @ " & Rate, 10, y - 5)
        End If

        g.Dispose()

    End Sub

    Public Sub Highlight(ByVal g As net.awt.Graphics) Implements Pickable.Highlight
        ChartPanel.DrawMarker(g, New net.awt.Point(handleLeft, handleTop))
        ChartPanel.DrawMarker(g, New net.awt.Point(handleRight, handleTop))
        ChartPanel.DrawMarker(g, New net.awt.Point(handleLeft, handleBottom))
        ChartPanel.DrawMarker(g, New net.awt.Point(handleRight, handleBottom))
    End Sub


    ''' <summary>
    ''' Builds the price-to-pixel mapping from the time axis, the price axis and the plot area.
    ''' Returns Nothing when either axis is missing.
    ''' </summary>
    Private Function GetTransform() As Transform
        Dim _time As Axis = chart.timeAxis
        Dim _value As Axis = chart.GetPriceAxis
        Dim _window As Plotarea = chart.priceWindow.plotarea
        If (_time Is Nothing) OrElse (_value Is Nothing) Then Return Nothing
        GetTransform = New GeometryTransform(_window, _time, _value)
        Return GetTransform
    End Function

    ''' <summary>
    ''' Clips to the plot area, whose corners are stored as fractions of the chart size with y
    ''' counted from the bottom. With GetMaxY 500, LlY 0.1 and UrY 0.9, y = 50 and y1 = 450, so
    ''' the clip starts at row 50 and is 400 high.
    ''' </summary>
    Private Function GetClippedWindow(ByVal g As net.awt.Graphics) As Graphics2D

        Dim x As Integer
        Dim y As Integer

        'declarations
        g = g.Create
        Dim _plotArea As Plotarea = chart.priceWindow.plotarea
        x = _plotArea.GetLlX * chart.GetGlobals.GetMaxX
        y = _plotArea.GetLlY * chart.GetGlobals.GetMaxY
        Dim y1 As Integer = _plotArea.GetUrY * chart.GetGlobals.GetMaxY
        Dim x2 As Integer = _plotArea.GetUrX * chart.GetGlobals.GetMaxX

        g.ClipRect(x, chart.GetGlobals.GetMaxY - y1, x2 - x, y1 - y)
        Return g
    End Function


    ''' <summary>
    ''' Both bounds are exclusive, so with handleTop 96 and handleBottom 105 only rows 97 to 104
    ''' hit. The x coordinate is ignored.
    ''' </summary>
    Public Overloads Function Contains(ByVal p As net.awt.Point) As Boolean Implements Pickable.Contains
        If p.y > handleTop AndAlso p.y < handleBottom Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Inverse of the mapping in Draw. Does nothing before the first Draw has set t.
    ''' </summary>
    Private Sub SetYVal(ByVal mouseVal As net.awt.Point)
        If t Is Nothing Then
            Exit Sub
        End If
        yVal = t.YValue(chart.GetGlobals.GetMaxY - (mouseVal.y - 100))
    End Sub

    ''' <summary>
    ''' Also switches the panel cursor to HSplit. priceFormat is created on the first call. The
    ''' returned text shows the rounded Rate.
    ''' </summary>
    Public Function GetDescription() As String Implements Pickable.GetDescription
        panel.SetCursor(New net.awt.Cursor(Windows.Forms.Cursors.HSplit, 1))
        If priceFormat Is Nothing Then
            priceFormat = DummyFormat.GetInstance(valrinex.prochart.Strings.locale)
        End If
        Dim val As String = priceFormat.Format(yVal)
        If buyTrigger Then
            val = My.Resources.buy & " @ " & Rate
        Else
            val = My.Resources.sell & " @ " & Rate
        End If
        Return (My.Resources.limit & " | " & val)
    End Function

    Public Overloads Sub LaunchConfigurationDialog() Implements tools.HasDialog.LaunchConfigurationDialog
        Console.Out.WriteLine("launch configuration dialog")
    End Sub

    ''' <summary>
    ''' Clicks and moves always return 2, the same value a press outside the handle gives.
    ''' </summary>
    Public Function ProcessMouseClick(ByVal e As events.MouseEvent) As Integer Implements tools.MouseActionProcessor.ProcessMouseClick
        Return MouseActionProcessor_Constants.ACTION_IGNORED
    End Function

    ''' <summary>
    ''' While armed, moves the line to the pointer's price and redraws the chart.
    ''' </summary>
    Public Function ProcessMouseDrag(ByVal e As events.MouseEvent) As Integer Implements tools.MouseActionProcessor.ProcessMouseDrag
        If _proccessMouseEvents Then
            SetYVal(e.GetPoint)
            panel.RedrawChart()
            Return MouseActionProcessor_Constants.ACTION_CONSUMED

        End If
        Return MouseActionProcessor_Constants.ACTION_IGNORED
    End Function

    Public Function ProcessMouseMove(ByVal e As events.MouseEvent) As Integer Implements tools.MouseActionProcessor.ProcessMouseMove
        Return MouseActionProcessor_Constants.ACTION_IGNORED
    End Function

    ''' <summary>
    ''' Always returns 1. The dragged price stays in yVal until ConfirmModify or CancelModify is
    ''' called.
    ''' </summary>
    Public Function ProcessMouseRelease(ByVal e As events.MouseEvent) As Integer Implements tools.MouseActionProcessor.ProcessMouseRelease
        If _proccessMouseEvents AndAlso _originalPrice.HasValue Then
            Dim b As Boolean? = Rate <> _originalPrice
        End If
        Return MouseActionProcessor_Constants.ACTION_COMPLETE
    End Function

    ''' <summary>
    ''' Receives QUOTE updates between install and removal and keeps only the latest value.
    ''' </summary>
    Public Sub RealTimeUpdater(ByVal type As Utilities.DataUpdateType, ByVal state As Object, ByVal val As Object)
        _tob = val
    End Sub

    ''' <summary>
    ''' A press inside the handle band arms dragging and returns 0. A press elsewhere disarms it
    ''' and returns 2.
    ''' </summary>
    Public Function ProcessMousePress(ByVal e As events.MouseEvent) As Integer Implements tools.MouseActionProcessor.ProcessMousePress
        If Me.Contains(e.GetPoint) Then
            _proccessMouseEvents = True
            Return MouseActionProcessor_Constants.ACTION_CONSUMED
        Else
            _proccessMouseEvents = False
            Return MouseActionProcessor_Constants.ACTION_IGNORED
        End If

    End Function

    ''' <summary>
    ''' x and y are relative to the component's underlying .NET control.
    ''' </summary>
    Public Shadows Sub ShowPopupMenu(ByVal c As net.awt.AWTComponent, ByVal x As Integer, ByVal y As Integer) Implements tools.HasPopupMenu.ShowPopupMenu
        cmsCancelOrder.Show(c.netControl, New System.Drawing.Point(x, y))
    End Sub

    ''' <summary>
    ''' Asks for confirmation first. Only OK passes DeleteOrder to the modify delegate.
    ''' </summary>
    Private Sub CancelOrderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Utilities.Utils.MsgboxWait(My.Resources.cancelorderprompt, MsgBoxStyle.OkCancel, My.Resources.cancelorder, "", Nothing, False) = DialogResult.OK Then
            _modifyOrder.DynamicInvoke(Me, Utilities.UpdateType.DeleteOrder)
        End If
    End Sub

    ''' <summary>
    ''' Passes Entry straight to the delegate, with no prompt.
    ''' </summary>
    Private Sub ModifyOrderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _modifyOrder.DynamicInvoke(Me, Utilities.UpdateType.Entry)
    End Sub

    Private _oid As String
    Public ReadOnly Property OrderId() As String
        Get
            Return _oid
        End Get
    End Property

    Public Sub CancelModify()
        yVal = _originalPrice
    End Sub

    ''' <summary>
    ''' Makes the current price the new baseline for later CancelModify calls.
    ''' </summary>
    Public Sub ConfirmModify()
        _originalPrice = yVal
    End Sub

    ''' <summary>
    ''' Rounds to _sigdigit decimals, so 1.234567 with 4 digits gives 1.2346. Throws if yVal is
    ''' empty.
    ''' </summary>
    Public ReadOnly Property Rate() As Double
        Get
            Return Math.Round(yVal.Value, _sigdigit)
        End Get
    End Property

End Class
