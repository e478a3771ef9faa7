Imports System
Imports System.Windows.Forms

''' <summary>
''' Button cell that is drawn greyed out when Enabled is False. Only painting is overridden, so
''' click handling stays as in the base cell.
''' </summary>
Public Class DataGridViewDisableButtonCell
    Inherits DataGridViewButtonCell

    Private _enabled As Boolean
    Public Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(value As Boolean)
            _enabled = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        ' New cells start enabled.
        Me._enabled = True
    End Sub

    ''' <summary>
    ''' The grid creates cells by cloning the column's template. Enabled is copied here because
    ''' otherwise each copy would start at the constructor's True.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim dataGridViewCell As DataGridViewDisableButtonCell = DirectCast(MyBase.Clone(), DataGridViewDisableButtonCell)
        dataGridViewCell.Enabled = Me.Enabled
        Return dataGridViewCell
    End Function

    Protected Overrides Sub Paint(graphics As System.Drawing.Graphics, clipBounds As System.Drawing.Rectangle, cellBounds As System.Drawing.Rectangle, _
     index As Integer, elementState As DataGridViewElementStates, cellValue As Object, _
     formattedCellValue As Object, errorMessage As String, _
     cellStyle As DataGridViewCellStyle, advancedBorderStyle As DataGridViewAdvancedBorderStyle, _
     paintParts As DataGridViewPaintParts)
        ' When disabled, the cell draws background, border and grey text itself instead of a
        ' button face. Each part is drawn only when its flag is present in paintParts.
        If Not Me._enabled Then
            Dim buttonValue As String = CStr(formattedCellValue)
            ' Uses the selection back colour when this cell's row is selected, otherwise the
            ' normal back colour.
            Dim paintBackground As New System.Drawing.SolidBrush(If((Me.DataGridView.Rows.GetRowState(index) And DataGridViewElementStates.Selected) = DataGridViewElementStates.Selected, cellStyle.SelectionBackColor, cellStyle.BackColor))
            'set background
            If (paintParts And DataGridViewPaintParts.Background) = DataGridViewPaintParts.Background Then
                graphics.FillRectangle(paintBackground, cellBounds)
            End If
            ' The brush is disposed whether or not the background was drawn.
            paintBackground.Dispose()

            'set border
            If (paintParts And DataGridViewPaintParts.Border) = DataGridViewPaintParts.Border Then
                PaintBorder(graphics, clipBounds, cellBounds, cellStyle,
                advancedBorderStyle)
            End If

            'draw text
            If buttonValue IsNot Nothing Then
                ' Draws the text in SystemColors.GrayText within the full cell bounds.
                TextRenderer.DrawText(graphics, buttonValue, cellStyle.Font, cellBounds, System.Drawing.SystemColors.GrayText)
            End If
        Else
            ' An enabled cell is painted exactly as a standard button cell.
            MyBase.Paint(graphics, clipBounds, cellBounds, index, elementState, cellValue, _
            formattedCellValue, errorMessage, cellStyle, advancedBorderStyle, _
            paintParts)
        End If

    End Sub
End Class

''' <summary>
''' Button column whose template is the cell that can be disabled, so every cell it creates is of
''' that type.
''' </summary>
Public Class DataGridViewDisableButtonColumn
    Inherits DataGridViewButtonColumn

    Public Sub New()
        Me.CellTemplate = New DataGridViewDisableButtonCell()
    End Sub
End Class
