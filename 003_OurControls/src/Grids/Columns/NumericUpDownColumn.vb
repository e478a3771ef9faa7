' Lets a grid column hold numbers that are edited in an up-down box. The column clones its
' NumericUpDownCell template into each row. When a cell starts editing, the grid shows the control
' named by EditType, and the cell loads its text into that control as a decimal. While editing,
' the control marks itself changed and tells the grid the cell is dirty, then hands its value back
' to the grid as text.
Namespace Grids.Columns

    ''' <summary>
    ''' A grid column whose cells hold whole numbers and are edited with an up-down box.
    ''' </summary>
    Public Class NumericUpDownColumn
        Inherits DataGridViewColumn

        Public Sub New()
            ' The cell passed here is the template that the grid copies for each new row.
            MyBase.New(New NumericUpDownCell())
        End Sub
    End Class

    ''' <summary>
    ''' A text cell that hands its editing to a NumericUpDownEditingControl.
    ''' </summary>
    Public Class NumericUpDownCell
        Inherits DataGridViewTextBoxCell

        Public Overrides ReadOnly Property EditType() As Type
            Get
                Return GetType(NumericUpDownEditingControl)
            End Get
        End Property

        Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
            MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
            ' This cast holds because EditType names this control type, so the grid's editing
            ' control is one of these.
            Dim ctl As NumericUpDownEditingControl = CType(DataGridView.EditingControl, NumericUpDownEditingControl)
            Dim v As Decimal
            ' When parsing fails, v stays 0, so an empty or non-numeric cell starts editing at 0.
            Decimal.TryParse(Convert.ToString(initialFormattedValue), v)
            ' NumericUpDown rejects a Value outside Minimum..Maximum, so the parsed number is
            ' clamped first; for example, "99999999999" becomes 2147483647.
            ctl.Value = Math.Max(ctl.Minimum, Math.Min(ctl.Maximum, v))
        End Sub
    End Class

    ''' <summary>
    ''' The up-down box shown in a NumericUpDownCell while it is edited.
    ''' </summary>
    Public Class NumericUpDownEditingControl
        Inherits NumericUpDown
        Implements IDataGridViewEditingControl

        Private _grid As DataGridView
        Private _changed As Boolean
        Private _rowIndex As Integer

        Public Sub New()
            ' Without these two lines the box would keep NumericUpDown's default range of 0 to
            ' 100.
            Minimum = Integer.MinValue
            Maximum = Integer.MaxValue
        End Sub

        Protected Overrides Sub OnValueChanged(ByVal e As EventArgs)
            _changed = True
            ' _grid stays Nothing until the grid assigns EditingControlDataGridView, so any
            ' earlier change only sets the flag.
            If _grid IsNot Nothing Then _grid.NotifyCurrentCellDirty(True)
            MyBase.OnValueChanged(e)
        End Sub

        Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                ' The grid reads this text back as the cell's edited value.
                Return Value.ToString()
            End Get
            Set(ByVal value As Object)
                Dim v As Decimal
                ' Text that does not parse as a number leaves the current value as it is.
                If Decimal.TryParse(Convert.ToString(value), v) Then Me.Value = v
            End Set
        End Property

        Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
            Return EditingControlFormattedValue
        End Function

        Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            Font = dataGridViewCellStyle.Font
            ForeColor = dataGridViewCellStyle.ForeColor
            BackColor = dataGridViewCellStyle.BackColor
        End Sub

        Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
            Get
                Return _rowIndex
            End Get
            Set(ByVal value As Integer)
                _rowIndex = value
            End Set
        End Property

        Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
            ' Masking with KeyCode drops the modifier keys, so Shift+Up also counts as Up.
            Select Case key And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Home, Keys.End
                    Return True
            End Select
            ' For any other key, the control keeps it only when the grid does not want it.
            Return Not dataGridViewWantsInputKey
        End Function

        Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
            ' With selectAll, the whole number is highlighted, so typing replaces it.
            If selectAll Then Me.Select(0, Text.Length)
        End Sub

        Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                Return False
            End Get
        End Property

        Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
            Get
                Return _grid
            End Get
            Set(ByVal value As DataGridView)
                _grid = value
            End Set
        End Property

        Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
            Get
                Return _changed
            End Get
            Set(ByVal value As Boolean)
                ' OnValueChanged sets this flag to True, and the grid can clear it through this
                ' setter.
                _changed = value
            End Set
        End Property

        Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return MyBase.Cursor
            End Get
        End Property
    End Class

End Namespace
