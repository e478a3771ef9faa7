Imports net.awt
Imports Utilities.QuickFixEngineConstants
Imports valrinex.prochart

''' <summary>
''' Marks a news item at a price and time with a small filled arrowhead and writes the note and
''' the price beside it in blue italics.
''' </summary>
Public Class NewsClip
    Inherits AnnotationSample
    Public Sub New(ByVal p As ChartPanel, ByVal note As String, ByVal price As Double, ByVal [when] As Long, ByVal side As SideType)
        MyBase.New(p, note, price, [when], side)
        Me.price = price
        Me.note = note
    End Sub

    ''' <summary>
    ''' Performs the actual drawing of the annotation.  In this case, we draw a symbol at the anchor price and
    ''' time, with the note and the price beside it.
    ''' </summary>
    ''' <param name="g">The high-end graphics context in which to draw the annotation.  Note that it has already been
    ''' translated to the coordinates of the chart.</param>
    Protected Overrides Sub DoDraw(ByVal g As Graphics2D)
        ' The format is created once, on the first draw, and limits the price text to at most
        ' two fraction digits.
        If Me.Format Is Nothing Then
            Me.Format = ILOG.J2CsMapping.Text.DummyFormat.getInstance()
            Me.Format.setMaximumFractionDigits(2)
        End If

        Dim anchor As Point = getAnchorLocation()
        Dim height As Int32 = m_chart.getHeight()

        ' Draw the symbol at the anchor.  Lines with anchors at lower prices are closer to the bottom of the
        ' screen, so the y coordinate is taken from the height of the chart.
        Dim x As Polygon = New Polygon
        ' The four points make an upward arrowhead: its tip is 4 pixels above the price point,
        ' its wing tips are 8 below on either side, and a notch sits 4 below between them.
        x.addPoint(anchor.x, height - anchor.y - 4)
        x.addPoint(anchor.x - 4, height - anchor.y + 8)
        x.addPoint(anchor.x, height - anchor.y + 4)
        x.addPoint(anchor.x + 4, height - anchor.y + 8)

        ' The fill uses whatever colour the graphics context already holds; the blue set next
        ' applies only to the text.
        g.fill(x)

        g.setColor(New Color(System.Drawing.Color.Blue))
        g.setFont(New Font("Arial", Font.ITALIC, 9))
        ' Draw the note in italic.

        g.drawString(note + " @ " + Format.format(price), anchor.x + 5, height - (anchor.y - g.getFontMetrics.getAscent()))
    End Sub
End Class
