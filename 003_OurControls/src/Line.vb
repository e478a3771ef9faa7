Option Strict Off
Option Explicit On
Imports valrinex.prochart
Imports net.awt
Imports Utilities
Imports Utilities.QuickFixEngineConstants
Imports System.Windows.Forms
Imports net.swing


''' <summary>
''' Draws an open position as a horizontal line across the whole chart at the position's price,
''' labelled with direction, size and price, and offers a right-click menu to protect or close
''' that position. The constructor builds the two menu items and derives the side that would
''' offset the position. DoDraw rewrites note and bounds on every paint, and GenerateDescription
''' reads that note. Both menu handlers call the supplied delegate with the price, that side,
''' the position id and a mode, so the caller does the order handling. Equality follows position
''' id and type, so one line stands for one position.
''' </summary>
Public Class Line
    Inherits AnnotationSample
    Implements tools.HasPopupMenu

    Friend WithEvents cms As New ContextMenuStrip

    Private ReadOnly _positionId As String
    Private ReadOnly _modifyOrderPosition As [Delegate]
    Private ReadOnly _pt As PositionType

    Public Sub New(ByVal p As ChartPanel, ByVal note As String, ByVal price As Double, ByVal [when] As Long, ByVal pt As PositionType, ByVal size As UInt64, ByVal positionId As String, ByVal modifyOrderPosition As [Delegate])
        MyBase.New(p, note, price, [when], SideType.Unused)
        Me.price = price
        Me.note = note
        Me._size = size
        Me._modifyOrderPosition = modifyOrderPosition
        Me._positionId = positionId
        Me._pt = pt
        ' A long position is offset by selling and a short one by buying, so the side handed
        ' to the delegate is always opposite to the position; the Undefined side given to the
        ' base constructor is overwritten here.
        If _pt = PositionType.Long Then Me._side = SideType.Sell Else Me._side = SideType.Buy

        Dim mi As New ToolStripMenuItem
        mi.Text = My.Resources.Resources.protectordertext
        AddHandler mi.Click, AddressOf ProtectToolStripMenuItem_Click
        cms.Items.Add(mi)

        mi = New ToolStripMenuItem
        mi.Text = My.Resources.Resources.closeposition
        AddHandler mi.Click, AddressOf CloseToolStripMenuItem_Click
        cms.Items.Add(mi)

        ' Without an image margin the menu shows only the text of the two items.
        cms.ShowImageMargin = False
    End Sub

    ''' <summary>
    ''' Subclasses should implement this method to provide drawing services for this annotation.
    ''' </summary>
    ''' <param name="g">The high-end graphics context onto which to draw the represented annotation.</param>
    Protected Overrides Sub DoDraw(ByVal g As Graphics2D)
        If Me.Format Is Nothing Then
            Me.Format = ILOG.J2CsMapping.Text.DummyFormat.getInstance()
            Me.Format.setMaximumFractionDigits(2)
        End If

        Dim anchor As Point = getAnchorLocation()
        Dim height As Int32 = m_chart.getHeight()
        g.setColor(Me.panel.styleConstants.axisLabelColor)
        Dim position As String
        If _pt = PositionType.Long Then position = My.Resources.Resources.longposition Else position = My.Resources.Resources.shortposition
        ' The hit area is a strip ten pixels tall, five above and five below the line, across
        ' the full chart width, so Contains reports a hit when the pointer is near the line
        ' anywhere along it.
        Me.bounds = New Rectangle(0, height - anchor.y - 5, m_chart.getWidth, 10)
        ' Anchor y counts upward from the bottom while drawing counts downward, so height
        ' minus anchor.y puts the line at the price; for example, height 400 and anchor.y 150
        ' draw it at y 250.
        g.draw(New geom.Line2D.Float(0, height - anchor.y, m_chart.getWidth, height - anchor.y))

        ' Note is rebuilt on each paint, so the description matches the last drawing and,
        ' before the first one, shows the constructor's note; a long of 1000000 at 1.2345
        ' gives the upper-cased long text, two spaces, then 1,000,000 @ 1.2345 with the
        ' culture's digit grouping.
        Me.note = position.ToUpper() & "  " & FormatNumber(_size.ToString, 0) & " @ " & price.ToString
        g.drawString(note, 10, height - anchor.y - 4)
    End Sub

    ''' <summary>
    ''' Produces a human-readable, short (one line) description of the annotation, suitable for use in a table of
    ''' annotations.
    ''' </summary>
    ''' <returns>A description of the annotation.</returns>
    Protected Overrides Function GenerateDescription() As String
        Return "Position  | " + note
    End Function

    ''' <summary>
    ''' This method is called any time a popup menu is requested on the chart for which this plugin is active.
    ''' It shows the context menu of the position line.
    ''' </summary>
    ''' <param name="c">The chart that sent the request to show a popup menu.</param>
    ''' <param name="x">The x coordinate in the chart to show the menu.</param>
    ''' <param name="y">The y coordinate in the chart to show the menu.</param>
    Public Sub ShowPopupMenu(ByVal c As net.awt.AwtComponent, ByVal x As Integer, ByVal y As Integer) Implements tools.HasPopupMenu.showPopupMenu
        Me.cms.Show(c.netControl, New System.Drawing.Point(x, y))
    End Sub
    Private Sub ProtectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' DynamicInvoke checks arguments at run time, so the delegate must accept price, side,
        ' position id and mode in this order, or the call throws.
        _modifyOrderPosition.DynamicInvoke(Me.price, _side, _positionId, ModeType.SetupProtectOrder)
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _modifyOrderPosition.DynamicInvoke(Me.price, _side, _positionId, ModeType.Close)
    End Sub

    Public Overrides Function Equals(ByVal o As Object) As Boolean
        ' Two lines with the same position id and type count as equal even if their price or
        ' size differ.
        If Object.ReferenceEquals(Me, o) Then Return True
        Dim other As Line = TryCast(o, Line)
        If other Is Nothing Then Return False
        Return String.Equals(_positionId, other._positionId) AndAlso _pt = other._pt
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' _positionId must not be Nothing, since its hash is taken here.
        Return _positionId.GetHashCode Xor _pt.GetHashCode
    End Function

End Class
