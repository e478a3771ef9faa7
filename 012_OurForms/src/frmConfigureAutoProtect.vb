Imports Foundation
Imports Foundation.AutoProtectOrders
Imports Utilities
Imports Processing
Imports Views

''' <summary>
''' Keeps an editable list of per-instrument protection settings and two enable flags, and writes
''' them to the global auto-protection manager only when Ok is pressed; Cancel just closes.
''' </summary>
Public Class frmConfigureAutoProtect
    Inherits BaseForm

    ''' <summary>
    ''' Bound to the table and shared with the instrument browser, so both edit the same list; the
    ''' manager sees it only through ReplaceConfigs in OkButton_Click.
    ''' </summary>
    Private ReadOnly _configs As New SortableBindingList(Of AutoProtectionConfig)()

    ''' <summary>
    ''' Set only in the Load handler; OkButton_Click depends on that having run.
    ''' </summary>
    Private _configManager As AutoProtectionConfigManager

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        TakeProfitStopLossLabel.Text = My.Resources.Resources.autoProtectOrdersWhenProtectingOrdersLabel
        EnableTakeProfitCheckBox.Text = My.Resources.Resources.takeprofit
        EnableStopLossCheckBox.Text = My.Resources.Resources.stoploss

        SelectInstrumentsButton.Text = My.Resources.Resources.autoProtectOrderSelectInstruments

        OkButton.Text = My.Resources.Resources.ok
        CancelButton.Text = My.Resources.Resources.cancel
        Me.Text = My.Resources.Resources.autoProtectOrdersConfigureFrmTitle
    End Sub

    Private Sub SelectInstrumentsButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectInstrumentsButton.Click
        Using frm As New FrmInstrumentBrowser()
            ' The presenter gets the same list the table shows, so any entries it adds or removes are
            ' what Ok later saves.
            frm.Presenter = New AutoProtectConfigInstrumentBrowserPresenter(frm, _configs)
            frm.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Handles the form's Load event, not the table's. Setting Checked below raises CheckedChanged
    ''' only when the value differs from the current one, which then updates column visibility and
    ''' the Ok button.
    ''' </summary>
    Private Sub AutoProtectConfigTable1_OnLoad(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        _configManager = ClsGlobalConfig.AutoProtectionConfigManager

        EnableTakeProfitCheckBox.Checked = _configManager.IsTakeProfitEnabled

        EnableStopLossCheckBox.Checked = _configManager.IsStopLossEnabled

        For Each c As AutoProtectionConfig In _configManager.GetAllConfigs()
            _configs.Add(AutoProtectionConfig.Of(c))
        Next
        ' Bound after the loop so the table receives the fully filled list.
        AutoProtectConfigTable1.Configs = _configs
    End Sub

    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CancelButton.Click
        Me.Close()
    End Sub

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        ' Configs and flags are updated first so that the persist call below saves the new state.
        _configManager.ReplaceConfigs(_configs)

        _configManager.IsTakeProfitEnabled = EnableTakeProfitCheckBox.Checked

        _configManager.IsStopLossEnabled = EnableStopLossCheckBox.Checked

        ClsGlobalConfig.PerisistAutoProtectionManager()

        Me.Close()

    End Sub

    Private Sub EnableTakeProfitCheckBox_CheckChanged(sender As Object, e As EventArgs) Handles EnableTakeProfitCheckBox.CheckedChanged
        AutoProtectConfigTable1.ShowTakeProfitColumns = EnableTakeProfitCheckBox.Checked
        UpdateOkButtonState()
    End Sub

    Private Sub EnableStopLossCheckBox_CheckChanged(sender As Object, e As EventArgs) Handles EnableStopLossCheckBox.CheckedChanged
        AutoProtectConfigTable1.ShowStopLossColumns = EnableStopLossCheckBox.Checked()
        UpdateOkButtonState()
    End Sub

    Private Sub UpdateOkButtonState()
        ' Unchecking both boxes gives False OrElse False, which disables Ok, so at least one
        ' protection must stay on before saving.
        OkButton.Enabled = EnableTakeProfitCheckBox.Checked OrElse EnableStopLossCheckBox.Checked
    End Sub

End Class
