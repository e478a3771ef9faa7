Imports Utilities

''' <summary>
''' Keeps an instrument browser in step with the shared viewed-instruments model. Checking an
''' item adds the instrument unless it is already there, unchecking removes it, and each call
''' passes this presenter as the source. Change and clear handlers are registered and removed
''' through the model, keyed by this presenter, and items start checked when the model already
''' lists them.
''' </summary>
Public Class InstrumentBrowserPresenter
    Inherits AbstractInstrumentBrowserPresenter

    Public Sub New(ByVal view As Views.IInstrumentBrowserView)
        MyBase.new(view)
        InitializeBrowser()
    End Sub

    Public Overrides Sub ItemSelectionChanged(ByVal instrument As String, ByVal ischecked As Boolean)
        If ischecked = False Then
            ClsGlobalConfig.InstrumentViewedModel.Remove(Me, instrument)
        Else
            ' The Contains check keeps duplicates out of the model.
            If ClsGlobalConfig.InstrumentViewedModel.ViewedInstruments.Contains(instrument) = False Then
                ClsGlobalConfig.InstrumentViewedModel.Add(Me, instrument)
            End If
        End If
    End Sub

    Protected Overrides Sub DeregisterHandlers()
        ClsGlobalConfig.InstrumentViewedModel.UnRegisterForViewChange(Me)
        ClsGlobalConfig.InstrumentViewedModel.UnRegisterForViewClear(Me)
    End Sub

    Protected Overrides Sub RegisterHandlers()
        ClsGlobalConfig.InstrumentViewedModel.RegisterForViewChange(Me, Viewchangeddel)
        ClsGlobalConfig.InstrumentViewedModel.RegisterForViewClear(Me, Viewcleareddel)
    End Sub

    Protected Overrides Function ShouldBeInitiallySelected(ByVal instrumentId As String) As Boolean
        Return ClsGlobalConfig.InstrumentViewedModel.ViewedInstruments.Contains(instrumentId)
    End Function

End Class
