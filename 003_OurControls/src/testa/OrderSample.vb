Imports valrinex.prochart
Imports net.awt
Imports valrinex.prochart.chart
Imports valrinex.prochart.orders
Imports ILOG.J2CsMapping.Text

Namespace testa
    ''' <summary>
    ''' A sample order marker drawn as a green triangle and a white line with a price label. When
    ''' dragging is allowed, a press that the base class accepts starts editing, drags move the
    ''' price through the chart transform, and a release notifies the listener and raises PriceModified.
    ''' </summary>
    Public Class OrderSample
        Inherits Order
        Implements Paintable

        Friend tradeType As Integer
        Friend quantity As Integer
        Friend price As Double
        Friend timeStamp As Long
        Friend orderChangeListener As OrderChangeListener
        ''' <summary>
        ''' Rebuilt on every DoDraw as a 10-pixel band around the line. While it is Nothing,
        ''' Contains returns false and Highlight has nothing to fill.
        ''' </summary>
        Friend bounds As net.awt.Rectangle = Nothing
        Private _id As Long
        Private _allowDragNDrop As Boolean

        ''' <summary>
        ''' Created on the first DoDraw with two fraction digits, and also used by
        ''' GenerateDescription.
        ''' </summary>
        Friend format As DummyFormat = Nothing

        Public Sub New(ByVal p As ChartPanel, ByVal tradeType_0 As Integer, ByVal price_1 As Double, ByVal quantity_2 As Integer, ByVal id As Long, Optional ByVal allowDragNDrop As Boolean = True)
            MyBase.New(id, price_1, p)
            Me.price = price_1
            Me.tradeType = tradeType_0
            Me.quantity = quantity_2
            _id = id
            _allowDragNDrop = allowDragNDrop
        End Sub

        Public Overrides Function Contains(ByVal p As net.awt.Point) As Boolean
            If (bounds Is Nothing) Then
                Return False
            End If
            Return bounds.Contains(p)
        End Function
        ''' <summary>
        ''' Set by Highlight and cleared by every DoDraw. A press while it is set drops the chart's
        ''' paintable instead of starting an edit.
        ''' </summary>
        Dim isHighlighted As Boolean = False
        Friend editing As Boolean = False


        ''' <summary>
        ''' The anchor y counts up from the bottom, so it is flipped against the chart height. With
        ''' height 300 and anchor y 120, the line is on row 180, the triangle tip is at 180 with its
        ''' base at 172, x ± 4, and the bounds cover rows 175 to 185.
        ''' </summary>
        Protected Overrides Sub DoDraw(ByVal g As Graphics2D)
            Dim ordercolor As net.awt.Color
            If (format Is Nothing) Then
                format = DummyFormat.GetInstance()
                format.SetMaximumFractionDigits(2)
            End If
            ordercolor = New net.awt.Color(System.Drawing.Color.Green)
            g.SetColor(ordercolor)
            Dim locx As net.awt.Point = Me.GetAnchorLocation()
            Dim rightedge As net.awt.Point = Me.GetRightEdge()
            Dim WindowSize As Integer = m_chart.GetHeight
            Dim temp As New Polygon()
            bounds = New net.awt.Rectangle(locx.x, WindowSize - (locx.y + 5), rightedge.x - locx.x, 10)
            temp.AddPoint(locx.x, WindowSize - locx.y)
            temp.AddPoint(locx.x - 4, WindowSize - locx.y - 8)
            temp.AddPoint(locx.x + 4, WindowSize - locx.y - 8)
            g.Fill(temp)
            ordercolor = New net.awt.Color(System.Drawing.Color.White)
            g.SetColor(ordercolor)
            g.DrawLine(locx.x, WindowSize - locx.y, rightedge.x, WindowSize - locx.y)
            g.SetFont(New net.awt.Font("Arial", 2, 9))
            ' The y passed is the text baseline, placed one ascent below the line, so the label
            ' sits just under it.
            g.DrawString(My.Resources.limit & " @ " & format.Format(price), locx.x + 5, WindowSize - (locx.y - g.GetFontMetrics().GetAscent()))
            isHighlighted = False
        End Sub

        ''' <summary>
        ''' Returns true only for this same instance, and GetHashCode below returns 0 for every instance.
        ''' </summary>
        Public Overrides Overloads Function Equals(ByVal o As Object) As Boolean
            Return o Is Me
        End Function
        Protected Overrides Function GenerateDescription() As String
            Return "a SELL limit order of " & quantity & " units at " & format.Format(price)
        End Function
        Public Overrides Overloads Function GetID() As Long
            Return _id
        End Function
        Public Overrides Overloads Function GetHashCode() As Integer
            Return 0
        End Function
        ''' <summary>
        ''' In XOR mode, filling the bounds a second time restores the pixels underneath.
        ''' </summary>
        Public Overrides Sub Highlight(ByVal g As net.awt.Graphics)
            Dim highlightColor As net.awt.Color
            highlightColor = New net.awt.Color(System.Drawing.Color.Red)
            g.SetXORMode(highlightColor)
            DirectCast(g, Graphics2D).Fill(bounds)
            isHighlighted = True
        End Sub

        Public Overrides Sub LaunchConfigurationDialog()
            Console.Out.WriteLine("launch a dialog here to change the order, if you'd like")
        End Sub

        Public Sub SetOrderChangeListener(ByVal ocl As OrderChangeListener)
            orderChangeListener = ocl
        End Sub
        ''' <summary>
        ''' Updates both the field and the datum so the next drawing follows the new price.
        ''' </summary>
        Public Sub SetPrice(ByVal d As Double)
            price = d
            m_datum.SetY(d)
        End Sub

        Public Function GetPrice() As Double
            Return price
        End Function
        Public Function GetQuantity() As Integer
            Return quantity
        End Function
        Public Sub SetQuantity(ByVal quantity_0 As Integer)
            quantity = quantity_0
        End Sub
        ''' <summary>
        ''' Recorded on press. mousePressY lets release tell a click from a drag, and startMovePrice
        ''' is what CancelPriceChange restores.
        ''' </summary>
        Friend mousePressY As Integer = 0
        Friend startMovePrice As Double = 0
        ''' <summary>
        ''' Returns -1 when dragging is disabled and 2 for a popup trigger. Otherwise the base class
        ''' decides, and only a 0 from it makes this the chart's paintable and starts editing.
        ''' </summary>
        Public Overrides Function ProcessMousePress(ByVal e As events.MouseEvent) As Integer
            Dim result As Integer = -1
            If (Me._allowDragNDrop) Then
                If (e.IsPopupTrigger()) Then
                    Return tools.MouseActionProcessor_Constants.ACTION_IGNORED
                End If
                mousePressY = e.GetY()
                startMovePrice = price
                If (isHighlighted) Then
                    m_chart.SetPaintable(Nothing)
                    Return tools.MouseActionProcessor_Constants.ACTION_COMPLETE
                End If
                result = MyBase.ProcessMousePress(e)
                If (result = tools.MouseActionProcessor_Constants.ACTION_CONSUMED) Then
                    m_chart.SetPaintable(Me)
                    editing = True
                End If
            End If
            Return result
        End Function

        Public Event PriceModified As modifyPrice
        ''' <summary>
        ''' A release less than 3 pixels from the press counts as a click: pressing at 200 and
        ''' releasing at 202 returns 1 and keeps editing on. A longer move ends editing, calls the
        ''' listener and then raises PriceModified.
        ''' </summary>
        Public Overrides Function ProcessMouseRelease(ByVal e As events.MouseEvent) As Integer
            If (Me._allowDragNDrop) Then
                If (Not (editing)) Then
                    Return tools.MouseActionProcessor_Constants.ACTION_IGNORED
                End If
                If (e.IsPopupTrigger()) Then
                    Return tools.MouseActionProcessor_Constants.ACTION_IGNORED
                End If
                If (Math.Abs(e.GetY() - mousePressY) < 3) Then
                    Return tools.MouseActionProcessor_Constants.ACTION_COMPLETE
                End If
                editing = False
                m_description = Nothing
                Console.Out.WriteLine("notify the server that the user wants to change this order, but keep live data streaming")
                If (orderChangeListener IsNot Nothing) Then
                    orderChangeListener.ChangeOrder(Me)
                End If
                RaiseEvent PriceModified()

                Return tools.MouseActionProcessor_Constants.ACTION_COMPLETE
            End If
            Return tools.MouseActionProcessor_Constants.ACTION_IGNORED
        End Function
        ''' <summary>
        ''' Converts the flipped pointer row to a price through the transform and moves the datum
        ''' with it. Returns 2 unless editing.
        ''' </summary>
        Public Overrides Function ProcessMouseDrag(ByVal e As events.MouseEvent) As Integer
            If (Not (editing)) Then
                Return tools.MouseActionProcessor_Constants.ACTION_IGNORED
            End If
            If (e.IsPopupTrigger()) Then
                Return tools.MouseActionProcessor_Constants.ACTION_IGNORED
            End If
            Dim WindowSize As Integer = m_chart.GetHeight
            Dim y As Integer = WindowSize - e.GetY()
            price = GetTransform().YValue(y)
            m_datum.SetY(price)
            m_chart.Repaint()
            Return tools.MouseActionProcessor_Constants.ACTION_CONSUMED

        End Function

        ''' <summary>
        ''' Puts back the price recorded at the last press and redraws the whole chart.
        ''' </summary>
        Sub CancelPriceChange()
            price = startMovePrice
            m_datum.SetY(startMovePrice)
            m_chart.RedrawChart()
        End Sub

        ''' <summary>
        ''' Called while this order is the chart's paintable, which is set during editing.
        ''' </summary>
        Public Sub Paint(ByVal g As net.awt.Graphics) Implements valrinex.prochart.Paintable.Paint
            Draw(g)
        End Sub

        Public Delegate Sub modifyPrice()
    End Class

End Namespace
