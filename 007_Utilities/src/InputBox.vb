Public Class InputBox

    ''' <summary>
    ''' The designer creates the buttons, prompt label and combo box; later changes go only through
    ''' the caption and item properties below.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        'init focus on combobox
        Me.ActiveControl = cmbItems

    End Sub

    Public WriteOnly Property FormTitle() As String
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    Public WriteOnly Property Prompt() As String
        Set(ByVal value As String)
            lblPrompt.Text = value
        End Set
    End Property

    Public WriteOnly Property ApplyButtonText() As String
        Set(ByVal value As String)
            btnApply.Text = value
        End Set
    End Property

    Public WriteOnly Property CancelButtonText() As String
        Set(ByVal value As String)
            btnCancel.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Clears first, so each set replaces the whole list; Nothing leaves the list empty.
    ''' </summary>
    Public WriteOnly Property Items() As IEnumerable(Of String)
        Set(ByVal value As IEnumerable(Of String))

            cmbItems.Items.Clear()
            If value Is Nothing Then Return
            cmbItems.Items.AddRange(value.ToArray())
        End Set
    End Property

    ''' <summary>
    ''' Returns the combo box text rather than the selected item, so a typed value that is not in
    ''' Items is returned too.
    ''' </summary>
    Public ReadOnly Property InputResult() As String
        Get
            Return cmbItems.Text
        End Get
    End Property

    Private Sub CancelClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' btnCancel already has DialogResult Cancel from the designer, but btnApply has none, so this
    ''' handler is what closes the modal dialog with OK.
    ''' </summary>
    Private Sub ApplyClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApply.Click
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
