Imports Utilities
''' <summary>
''' Collects a template name from an editable drop-down and hands it to the host through
''' ItemSubmittedEvent. The confirm button stays enabled only while the box holds text, rechecked on
''' load and whenever the text or selection changes. SubmitMode changes only the button caption, and
''' the event carries the same name either way, so the host must read SubmitMode to act. Cancel
''' disposes the control itself.
''' </summary>
Public Class Saver
    Public Delegate Sub ItemSubmittedEventEventHandler(ByVal item As String)
    Public Event ItemSubmittedEvent As ItemSubmittedEventEventHandler
    Enum mode As Integer
        DELETE
        SAVE
    End Enum

    Private _items As New ArrayList
    Private _submitMode As mode = mode.SAVE
    ''' <summary>
    ''' Setting this after construction replaces the save caption the constructor applied: DELETE
    ''' shows the delete caption, and any other value shows the save caption.
    ''' </summary>
    Public Property SubmitMode() As mode
        Get
            Return _submitMode
        End Get
        Set(ByVal value As mode)
            _submitMode = value

            If _submitMode = Saver.mode.DELETE Then
                NButtonSave.Text = My.Resources.deleteitem
            Else
                NButtonSave.Text = My.Resources.saveitem
            End If

        End Set
    End Property

    Public ReadOnly Property SaveButton() As Nevron.UI.WinForm.Controls.NButton
        Get
            Return NButtonSave
        End Get
    End Property

    Private Sub Saver_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        EnableSave()
    End Sub
    Public Sub AddItem(ByVal item As String)
        ComboBoxItems.Items.Add(item)
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        lblTemplate.Text = My.Resources.template
        NButtonSave.Text = My.Resources.saveitem
        NButtonCancel.Text = My.Resources.cancel


    End Sub
    Private Sub NButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NButtonSave.Click
        ' A name of only spaces counts as non-empty and is submitted as is.
        If Not String.IsNullOrEmpty(ComboBoxItems.Text) Then

            RaiseEvent ItemSubmittedEvent(ComboBoxItems.Text)
        Else
            Utils.HighlightControl(ComboBoxItems)
        End If

    End Sub
    Private Sub EnableSave()
        NButtonSave.Enabled = Not String.IsNullOrEmpty(Me.ComboBoxItems.Text)
    End Sub

    Private Sub NButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NButtonCancel.Click
        ' Disposing removes the control from its parent, and no event tells the host that the user
        ' cancelled.
        Me.Dispose()
    End Sub
    Private Sub ComboBoxItems_textentered(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxItems.TextChanged
            Me.EnableSave()

    End Sub
    Private Sub ComboBoxItems_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxItems.SelectedIndexChanged
        Me.EnableSave()

    End Sub
End Class
