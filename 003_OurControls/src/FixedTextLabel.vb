Imports valrinex.prochart
Imports net.awt


''' <summary>
''' Draws the localized indicative-rates text at a fixed place near the lower left of the
''' chart's first visible window, whatever prices and times are on screen.
''' </summary>
Public Class FixedTextLabel
    Inherits AnnotationSample
    Public Sub New(ByVal p As ChartPanel)
        ' A zero price and time are passed because the label is positioned from the chart
        ' window, not from an anchor.
        MyBase.New(p, String.Empty, 0, 0, Utilities.QuickFixEngineConstants.SideType.Unused)
    End Sub

    ''' <summary>
    ''' Makes sure that this annotation stays "fixed" within the chart window regardless of what range of values
    ''' is being displayed within that chart window.
    ''' </summary>
    ''' <param name="g">A high-end graphics context with which to draw the annotation.</param>
    Protected Overrides Sub DoDraw(ByVal g As Graphics2D)
        Dim le As Point = getLeftEdge()
        Dim x As Int32 = le.x + 7
        ' At least one visible chart window must exist, since the first one is taken without a
        ' check.
        Dim y As Int32 = CType((Me.panel.innerChart.getVisibleChartWindows()(0)), valrinex.prochart.chart.ChartWindow).plotarea.getLlY * Me.panel.innerChart.getGlobals().maxY
        Dim height As Int32 = Me.panel.innerChart.getGlobals().maxY - y - 4

        Dim old As Color = g.getColor()
        g.setColor(Me.panel.styleConstants.gridColor)
        g.drawString(My.Resources.Resources.indicativerates, x, height)

        ' Restoring the previous colour keeps the grid colour out of later drawing on the same
        ' context.
        g.setColor(old)
    End Sub
End Class
