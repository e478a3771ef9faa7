Option Strict Off
Option Explicit On
Imports valrinex.prochart
Imports net.awt
Imports Utilities.QuickFixEngineConstants

''' <summary>
''' Marks a trade execution with a filled pointer labelled B or S at the executed price and
''' time, and describes it as the size bought or sold at that price. DoDraw sets the colour and
''' picks the direction. The private drawing routine builds the shape, sets bounds for hit
''' testing and writes the letter over the shape.
''' </summary>
Public Class ExecutionMarker
    Inherits AnnotationSample
    Public Sub New(ByVal p As ChartPanel, ByVal note As String, ByVal price As Double, ByVal [when] As Long, ByVal side As SideType, ByVal size As UInt64)
        MyBase.New(p, note, price, [when], side)
        Me._size = size
    End Sub

    Private Sub exectutionMarker(ByVal g As Graphics2D, ByVal anchor As Point, ByVal side As SideType)
        Dim height As Int32 = m_chart.getHeight()
        Dim x As Polygon = New Polygon
        Dim label As String
        Dim dy As Int32 = 0
        ' A buy pointer has its tip at the price and its body hanging 14 pixels below it; a
        ' sell pointer is the mirror image, with its body 14 pixels above.
        If side = SideType.Buy Then
            ' The bounds cover the drawn shape: x runs from anchor.x - 5 to anchor.x + 6
            ' (width 11), and y spans 15 rows from one pixel above the tip to the end of the
            ' body; the sell rectangle is the same box ending at the tip.
            bounds = New Rectangle(anchor.x - 5, height - (anchor.y + 1), 11, 15)
            x.addPoint(anchor.x, height - anchor.y)
            x.addPoint(anchor.x - 5, height - anchor.y + 6)
            x.addPoint(anchor.x - 5, height - anchor.y + 14)
            x.addPoint(anchor.x + 6, height - anchor.y + 14)
            x.addPoint(anchor.x + 6, height - anchor.y + 6)
            label = "B"
            dy = 8
        Else
            bounds = New Rectangle(anchor.x - 5, height - (anchor.y + 15), 11, 15)
            x.addPoint(anchor.x - 5, height - anchor.y - 14)
            x.addPoint(anchor.x - 5, height - anchor.y - 6)
            x.addPoint(anchor.x, height - anchor.y)
            x.addPoint(anchor.x + 6, height - anchor.y - 6)
            x.addPoint(anchor.x + 6, height - anchor.y - 14)
            dy = -8
            label = "S"
        End If

        g.fill(x)

        ' Drawing the letter in the background colour makes it look cut out of the filled
        ' shape; the colour is not restored afterwards.
        g.setColor(Me.panel.styleConstants.backgroundColor)          ' make the label stand out
        g.setFont(New Font("Arial", Font.PLAIN, 10))

        ' Dy moves the baseline into the body: with height 400 and anchor.y 100, a buy letter
        ' sits at y 311, below the tip at 300, and a sell letter at 295, above it.
        g.drawString(label, anchor.x - 5, height + dy - anchor.y + 3)
    End Sub

    ''' <summary>
    ''' Performs the actual drawing of the annotation.  In this case, we draw a buy or sell marker at the anchor
    ''' price and time of the execution.
    ''' </summary>
    ''' <param name="g">The high-end graphics context in which to draw the annotation.  Note that it has already been
    ''' translated to the coordinates of the chart.</param>
    Protected Overrides Sub DoDraw(ByVal g As Graphics2D)
        If Me.Format Is Nothing Then
            Format = ILOG.J2CsMapping.Text.DummyFormat.getInstance()
            Format.setMaximumFractionDigits(2)
        End If

        g.setColor(Me.panel.styleConstants.axisLabelColor)
        Dim anchor As Point = getAnchorLocation()
        Dim height As Int32 = m_chart.getHeight()

        ' Any side other than Buy, including Undefined, is drawn as a sell marker.
        If _side = SideType.Buy Then
            exectutionMarker(g, anchor, SideType.Buy)
        Else
            exectutionMarker(g, anchor, SideType.Sell)
        End If
    End Sub

    ''' <summary>
    ''' Produces a text description of the annotation, suitable for display in a table.
    ''' </summary>
    ''' <returns>A text description of the annotation.</returns>
    Protected Overrides Function GenerateDescription() As String
        Dim descr As String
        If _side = SideType.Buy Then
            ' For example, a buy of 2500 at 1.2345 reads 2,500, then the localized bought
            ' text, then @ 1.2345, with digit grouping from the current culture.
            descr = FormatNumber(_size.ToString, 0) & " " & My.Resources.Resources.bought & " @ " & price.ToString
        Else
            descr = FormatNumber(_size.ToString, 0) & " " & My.Resources.Resources.sold & " @ " & price.ToString
        End If
        Return descr
    End Function
End Class
