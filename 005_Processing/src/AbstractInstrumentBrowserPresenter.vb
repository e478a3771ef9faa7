Option Explicit On
Option Strict On
Imports Utilities

''' <summary>
''' Subclasses supply initial selection, checkbox handling and their own handler registration.
''' </summary>
Public MustInherit Class AbstractInstrumentBrowserPresenter
    Implements Views.IPresenter

    Protected View As Views.IInstrumentBrowserView

    ''' <summary>
    ''' Wraps SelectionChanged; built in the constructor before RegisterHandlers runs, so overrides
    ''' can pass it on.
    ''' </summary>
    Protected Viewchangeddel As Models.ViewChangedDel

    Protected Viewcleareddel As Models.ViewClearedDel

    Protected Attributeschangeddel As Models.AttributeChangedDel

    Public MustOverride Sub ItemSelectionChanged(ByVal instrument As String, ByVal ischecked As Boolean)
    Protected MustOverride Sub DeregisterHandlers()
    Protected MustOverride Sub RegisterHandlers()
    Protected MustOverride Function ShouldBeInitiallySelected(ByVal instrumentId As String) As Boolean

    Private Function GetInstrumentType(ByVal item As String) As Utilities.InstrumentType
        ' A pair counts as metal when either its base or its term currency is in the Metals list;
        ' otherwise it is a currency.
        If ClsGlobalConfig.InstrumentModelManager.Metals.Contains(Utils.BaseCurrency(item)) OrElse ClsGlobalConfig.InstrumentModelManager.Metals.Contains(Utils.TermCurrency(item)) Then
            Return InstrumentType.metal
        Else
            Return InstrumentType.currency
        End If
    End Function

    ''' <summary>
    ''' managed update by views
    ''' </summary>
    ''' <remarks>rebuild all</remarks>
    Private Sub UserSwitchOrReconnected()
        ' Events arriving before the global configuration has loaded are ignored rather than
        ' rebuilding the browser.
        If ClsGlobalConfig.Loaded Then ClearAll()
    End Sub

    ''' <summary>
    ''' to update views 
    ''' </summary>
    Private Sub SelectionChanged(ByVal instr As String, ByVal viewed As Boolean)
        ' AddInstrument returns the view item for instr, and its Selected flag is then set to
        ' match.
        Dim item As Views.IInstrumentView = View.AddInstrument(instr)
        item.Selected = viewed
    End Sub

    Private Sub ClearAll()
        ' The view is emptied first so the refill does not add on top of the old items.
        View.RemoveAll()
        InitializeBrowser()
    End Sub

    ''' <summary>
    ''' close this model, close sessions
    ''' </summary>
    ''' <remarks>more place to be closed in inheritance</remarks>
    Public Sub Dispose() Implements Views.IPresenter.Dispose
        ' Undoes the constructor's subscriptions, then lets the subclass undo RegisterHandlers.
        RemoveHandler ClsGlobalConfig.Connection.SessionsLoggedInEvent, AddressOf UserSwitchOrReconnected

        ClsGlobalConfig.ClientManager.RemoveUserAddedLoggedOnEvent(AddressOf UserSwitchOrReconnected)

        ClsGlobalConfig.AttributesModel.UnRegisterForAttributes(Me)
        DeregisterHandlers()
    End Sub


    Protected Sub InitializeBrowser()
        Dim iv As Views.IInstrumentView
        ' Items follow the order of SortedCurrencies; an empty list leaves the browser empty.
        For Each item As String In ClsGlobalConfig.ClientManager.ActiveClient.SortedCurrencies
            iv = View.AddInstrument(item)
            iv.Selected = ShouldBeInitiallySelected(item)
            iv.type = GetInstrumentType(item)
        Next
    End Sub

    Private Sub AttributesChanged(ByVal attr As String)
        ' Only a change to the Language attribute refreshes the view's language; other
        ' attributes are ignored.
        If attr.Equals(WhiteLabelSupport.DataBaseItem.LANGUAGE.ToString) Then
            View.ChangeLanguage()
        End If
    End Sub

    Public Sub New(ByVal view As Views.IInstrumentBrowserView)
        Me.View = view
        AddHandler ClsGlobalConfig.Connection.SessionsLoggedInEvent, AddressOf UserSwitchOrReconnected
        AddHandler ClsGlobalConfig.ClientManager.NewUserLoggedOnEvent, AddressOf UserSwitchOrReconnected

        Viewchangeddel = New Models.ViewChangedDel(AddressOf SelectionChanged)
        Viewcleareddel = New Models.ViewClearedDel(AddressOf ClearAll)
        Attributeschangeddel = New Models.AttributeChangedDel(AddressOf AttributesChanged)
        ClsGlobalConfig.AttributesModel.RegisterForAttributes(Me, Me.Attributeschangeddel)
        ' Called last so the delegates already exist; as an overridable call from the base
        ' constructor, it runs before the derived constructor body.
        RegisterHandlers()
    End Sub
End Class
