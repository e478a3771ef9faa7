Imports OurControls.My
Public Class EnableAutoProtectionCtrl
    Public Event ConfigureButtonClick()
    Public Event CheckChanged()
    ''' <summary>
    ''' Load replaces the designer texts with resource strings, so texts set before Load are
    ''' overwritten.
    ''' </summary>
    Private Sub Control_OnLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        EnableCheckbox.Text = Resources.autoProtectionEnableCheckbox
        ConfigureButton.Text = Resources.autoProtectionConfigureButton

    End Sub

    ''' <summary>
    ''' Only raises the event; the host control decides what to open.
    ''' </summary>
    Private Sub ConfigureButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConfigureButton.Click

        RaiseEvent ConfigureButtonClick()

    End Sub

    Private Sub EnableCheckbox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EnableCheckbox.CheckedChanged

        RaiseEvent CheckChanged()

    End Sub

    Public Property EnabledCheckboxChecked() As Boolean
        Get
            Return EnableCheckbox.Checked
        End Get
        Set(ByVal value As Boolean)
            EnableCheckbox.Checked = value
        End Set
    End Property
End Class
