''' <summary>
''' Scaling of the tile's children when its display size changes.
''' </summary>
Partial Public Class CurrencyCtrl
    ''' <summary>
    ''' Scales the position and size of a control that is placed by coordinates, then does the same
    ''' for its children; docked controls follow their parent. The factors are the step from the
    ''' previous size, so 1.5 then 0.667 returns a control to where it was.
    ''' </summary>
    Private Shared Sub ResizeControls(ByVal c As Control, ByVal widthFactor As Double, ByVal heightFactor As Double, ByVal size As Utilities.DisplaySize)
        If c.Dock = DockStyle.None Then
            c.Location = New Point(CInt(c.Left * widthFactor), CInt(c.Top * heightFactor))
            c.Size = New Size(CInt(c.Width * widthFactor), CInt(c.Height * heightFactor))
        End If
        For Each child As Control In c.Controls
            ResizeControls(child, widthFactor, heightFactor, size)
        Next
    End Sub
End Class
