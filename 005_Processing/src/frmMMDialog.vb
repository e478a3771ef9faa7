Imports Utilities

''' <summary>
''' Collects one money-management number: a whole percentage of equity, or a leverage multiplier
''' with four decimals. The mode given to the constructor drives the key filter, the decimal places
''' chosen on load and the rounding in the Allocation getter. Set Loc before showing the form, and
''' read Allocation after it returns OK.
''' </summary>
Public Class frmMMDialog
    'In general money is allocated by setting up what percentage of equity should
    'be traded with on any given trade.

    'Allow user to set a multiplier instead - total purchase divided by percentage of equity.

    'In this case the user would set this multiplier to something greater then one in order to take
    'advantage of financial leveraging.

#Region " Properties "
    Private _mode As MoneyManager.AllocationMode
    Public WriteOnly Property Mode() As MoneyManager.AllocationMode
        Set(ByVal value As MoneyManager.AllocationMode)
        End Set
    End Property

    Public Property Allocation() As Decimal
        Get
            ' Math.Round on a Decimal rounds halves to even, so 12.5 reads back as 12 and 13.5 as
            ' 14.
            If _mode = MoneyManager.AllocationMode.Percent Then
                Return Math.Round(nudAllocate.Value)
            Else
                Return Me.nudAllocate.Value
            End If
            
        End Get
        Set(ByVal value As Decimal)
            Me.nudAllocate.Value = value
        End Set
    End Property

#End Region
#Region " Construction "

    Public Sub New(ByVal mode As MoneyManager.AllocationMode, ByVal cl As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _mode = mode
        Me.Text = cl
    End Sub

    Private _loc As Point
    Public WriteOnly Property Loc() As Point
        Set(ByVal value As Point)
            _loc = value
        End Set
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region
#Region " Methods "

    Private Sub KeyPressed(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles nudAllocate.KeyPress

        Dim decsep As Char = CChar(WhiteLabelSupport.GetDecimalDelimiter())

        '1) disable minus sign
        If e.KeyChar = "-" Then
            ' Marking the key handled keeps it from reaching the control, so a minus sign cannot
            ' be typed in either mode.
            e.Handled = True
        ElseIf e.KeyChar = decsep And _mode = MoneyManager.AllocationMode.Percent Then
            '2) disable decimal point if not leveraging
            e.Handled = True
        Else
            e.Handled = False
        End If

    End Sub

#End Region


    Private Sub frmMMDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.BackColor = Color.White

        If _mode = MoneyManager.AllocationMode.Percent Then
            'Percentage of equity can only be a whole number
            Me.nudAllocate.DecimalPlaces = 0
        Else
            ' With four decimals and a 0.0001 step, a multiplier such as 1.2500 can be set, and
            ' each arrow click changes the last shown digit by one.
            Me.nudAllocate.DecimalPlaces = 4
            Me.nudAllocate.Increment = 0.0001D
        End If

        ' If Loc was never set, _loc keeps its default and the form opens at the top-left corner
        ' of the screen.
        Me.Location = New Point(_loc.X, _loc.Y)
    End Sub

    Private Sub nbtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nbtnOk.Click
        ' Ok has no DialogResult set in the designer, so this assignment is what closes the modal
        ' dialog with OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
