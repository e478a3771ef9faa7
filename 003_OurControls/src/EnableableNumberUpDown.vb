Imports Views
Imports Utilities
Imports Utilities.Utils

Public Class EnableableNumberUpDown
    Implements IAlertable

    Public Delegate Sub OnSelectedEventHandler()

    Public Event OnSelected As OnSelectedEventHandler

    Public Enum Position
        TOP
        SIDE
    End Enum

    ''' <summary>
    ''' The entry starts disabled because the checkbox starts unticked, so the two begin in step.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        nudValue.Enabled = False

    End Sub

    Public Property DecimalPlaces() As Integer
        Get
            Return nudValue.DecimalPlaces
        End Get
        Set(ByVal n As Integer)
            nudValue.DecimalPlaces = n
        End Set
    End Property

    ''' <summary>
    ''' In SIDE layout the entry sits 5 pixels right of the auto-sized label, so a longer text moves
    ''' it right; in TOP layout the label width does not affect it.
    ''' </summary>
    Public Property Description() As String
        Get
            Return lblDescription.Text
        End Get
        Set(ByVal value As String)
            lblDescription.Text = value
            If _labelPosition = Position.SIDE Then
                nudValue.Left = lblDescription.Right + 5
            End If
        End Set
    End Property

    Private _labelPosition As Position
    ''' <summary>
    ''' SIDE puts the checkbox, label and entry on one row, with the entry shifted to Top 5 so it
    ''' lines up with the row at Top 7. TOP puts the label at Top 0 and the checkbox and entry below
    ''' it, with the entry 5 pixels right of the checkbox.
    ''' </summary>
    Public Property LabelPosition() As Position
        Get
            Return _labelPosition
        End Get
        Set(ByVal value As Position)
            _labelPosition = value
            Select Case _labelPosition
                Case Position.SIDE
                    nudValue.Left = lblDescription.Right + 5
                    chkEnabled.Top = 7
                    lblDescription.Top = 7
                    nudValue.Top = 5
                Case Position.TOP
                    chkEnabled.Top = 18
                    lblDescription.Top = 0
                    nudValue.Top = 16
                    nudValue.Left = chkEnabled.Right + 5
            End Select
            ' In both layouts the warning icon is kept 5 pixels right of the entry.
            lblWarning.Left = nudValue.Right + 5
        End Set
    End Property
    Public Sub SetMax(ByVal value As Integer)
        nudValue.Maximum = value
    End Sub

    ''' <summary>
    ''' Handles CheckedChanged, so it also runs when Checked is changed in code by IsSelected, Lock
    ''' or Unlock. OnSelected is raised both on ticking and unticking.
    ''' </summary>
    Private Sub chkEnabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEnabled.CheckedChanged
        nudValue.Enabled = chkEnabled.Checked
        RaiseEvent OnSelected()
    End Sub

    Public Property Value() As Decimal
        Get
            Return nudValue.Value
        End Get
        Set(ByVal value As Decimal)
            nudValue.Value = value
        End Set
    End Property

    Public Property IsSelected() As Boolean
        Get
            Return chkEnabled.Checked
        End Get
        Set(ByVal value As Boolean)
            chkEnabled.Checked = value
            nudValue.Enabled = value
        End Set
    End Property

    Public Sub Theme()
        Utils.ValidateControl(nudValue)
    End Sub

    ''' <summary>
    ''' Disables only the checkbox, so the user cannot change it. The entry's enabled state still
    ''' follows the new Checked value through chkEnabled_CheckedChanged.
    ''' </summary>
    Public Sub Lock(ByVal isEnabled As Boolean)
        chkEnabled.Enabled = False
        chkEnabled.Checked = isEnabled
    End Sub


    Public Sub Unlock(ByVal isEnabled As Boolean)
        chkEnabled.Enabled = True
        chkEnabled.Checked = isEnabled
    End Sub

    ''' <summary>
    ''' Shows the icon at the position last set by LabelPosition.
    ''' </summary>
    Public Sub Warn()
        lblWarning.Visible = True
    End Sub

    Public Sub Unwarn()
        lblWarning.Visible = False
    End Sub

    Public ReadOnly Property AlertLabel() As Object Implements IAlertable.AlertLabel
        Get
            Return lblWarning
        End Get
    End Property

    Public Sub ValidateControl() Implements IAlertable.ValidateControl
    End Sub
End Class
