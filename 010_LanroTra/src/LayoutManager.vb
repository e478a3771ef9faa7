Imports Utilities
Imports Nevron.UI.WinForm.Controls
Imports Nevron.UI.WinForm.Docking
Imports OurForms
Imports Foundation
Imports Foundation.Utils
Imports Processing
Imports System.Text.RegularExpressions
Imports Views
Imports System.Xml
Imports System.Text
Imports System.Xml.Serialization

''' <summary>
''' Ties the main form's docking manager to named layout files in the layout directory and to
''' database rows holding each layout's charts, shown currencies, chart alignment and active chart.
''' Layout names and the current workspace name go through RemovePath before they are stored or
''' compared.
''' </summary>
Public Class LayoutManager
    ''' <summary>
    ''' Check and Create are passed to HandleLastSavedLayout. False reads the stored workspace name
    ''' and True writes it.
    ''' </summary>
    Const Check As Boolean = False
    Const Create As Boolean = True
    ''' <summary>
    ''' Every layout is handled as a path without extension, and this suffix is added whenever a
    ''' file is read, written or tested.
    ''' </summary>
    Const LayoutFileExt As String = ".xml"
    ''' <summary>
    ''' Filled by Load from the first entry of the configured default-layout list.
    ''' GetDefaultLayoutFile joins it to the layout directory.
    ''' </summary>
    Private Shared DefaultLayout As String
    Private _frm As FrmMain
    ''' <summary>
    ''' Full path of the active layout without extension. It is kept in step with the stored
    ''' workspace name through HandleLastSavedLayout(Create) or the CurrentLayout setter.
    ''' </summary>
    Private _currentLayout As String
    Private _layoutChanged As Boolean
    Private _itemToDelete As ToolStripMenuItem
    ''' <summary>
    ''' Rebuilt by every LoadLayoutFromDB call and handed to the trade display manager.
    ''' DisplayedCurrencies reads it.
    ''' </summary>
    Private _layoutInfo As LayoutInfo
    ''' <summary>
    ''' Set when the client selector must be shown before the instrument panel has a parent zone.
    ''' InstrumentPanelDocked then finishes the job.
    ''' </summary>
    Private _needToShowClientSelector As Boolean
    ''' <summary>
    ''' Shared, yet every constructor call replaces it with a new list. RetrieveDisplayedCurrencies
    ''' hands out this list itself, not a copy.
    ''' </summary>
    Private Shared _defaultG7Currencies As List(Of String)
    ''' <summary>
    ''' Passed as the enable flag to every WriteToConsole trace call in this class.
    ''' </summary>
    Private _write As Boolean = True

    ''' <summary>
    ''' Win32 call that stops or restarts painting of a window. LoadLayout passes the form handle to
    ''' freeze drawing while dock state is restored, and IntPtr.Zero to release it.
    ''' </summary>
    Public Declare Unicode Function LockWindowUpdate Lib "user32.dll" (ByVal windowHandle As IntPtr) As Boolean

    ''' <summary>
    ''' LockWindowUpdate where user32 has it; where it hasn't (Mono on Linux: no such library or
    ''' entry point), the layout loads without freezing the drawing.
    ''' </summary>
    Private Shared Sub TryLockWindowUpdate(ByVal windowHandle As IntPtr)
        Try
            LockWindowUpdate(windowHandle)
        Catch ex As TypeLoadException
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the form whose docking manager and menus all other members use, and seeds the seven
    ''' fallback currency pairs.
    ''' </summary>
    Public Sub New(ByRef frm As FrmMain)
        _frm = frm
        _defaultG7Currencies = New List(Of String)
        _defaultG7Currencies.Add("EUR/USD")
        _defaultG7Currencies.Add("USD/JPY")
        _defaultG7Currencies.Add("GBP/USD")
        _defaultG7Currencies.Add("USD/CHF")
        _defaultG7Currencies.Add("AUD/USD")
        _defaultG7Currencies.Add("USD/CAD")
        _defaultG7Currencies.Add("NZD/USD")
    End Sub

    ''' <summary>
    ''' Must run once, after the form's menus and panels exist. It hooks menu and dock events, fixes
    ''' DefaultLayout, loads the last or default layout, or creates the default file, and fills the
    ''' My Layouts menu.
    ''' </summary>
    Public Sub Load()
        AddHandler _frm.SaveAsToolStripMenuItem.Click, AddressOf saveasitem_Click
        AddHandler _frm.DeleteToolStripMenuItem.Click, AddressOf deleteLayout_Click
        AddHandler _frm.SaveToolStripMenuItem.Click, AddressOf saveitem_Click

        AddHandler _frm.PanelInstrumentPanel.AfterDock, AddressOf InstrumentPanelDocked

        ' Reads a comma-separated list from the applicationWL section, as DownloadWhiteLabel does. Only the first entry becomes the
        ' default layout name, while IsDefaultFile still treats every entry as a default.
        Dim ar() As String = Split(WhiteLabelSupport.WhiteLabelString(Utilities.WhiteLabelSupport.ThemeItem.LAYOUT_LIST, Utilities.WhiteLabelSupport.WhitelabelSection.applicationWL, ""), ",")
        Dim toReturn As String = "[Default]"
        If ar.Count > 0 Then toReturn = ar(0)
        DefaultLayout = toReturn
        ' Or, not OrElse, so HandleLastSavedLayout always runs and sets _currentLayout from the
        ' stored name. If that file is missing it falls back to the default path and stores it.
        If HandleLastSavedLayout(Check) Or IO.File.Exists(GetDefaultLayoutFile() & LayoutFileExt) Then
            ' An empty stored name leaves _currentLayout empty after the check, so the default
            ' path is used.
            If String.IsNullOrEmpty(_currentLayout) Then _currentLayout = GetDefaultLayoutFile()
            LoadLayout(_currentLayout)
        Else
            ' Neither a stored layout nor the default file exists. The current docking state is
            ' written as the default file and stored as the current layout (the name under which
            ' the exit files its instruments and charts), then the database entry is loaded by name
            ' and deleting is disabled.
            SaveDefaultLayout()
            HandleLastSavedLayout(Create)

            LoadLayoutFromDB(GetDefaultLayoutFile())
            DeleteMenuItemEnabled(False)
            _frm.LayoutChanged(String.Empty)
        End If
        SetSaveMenuItem()
        LoadLayoutEntries()
    End Sub

    Public ReadOnly Property DisplayedCurrencies() As List(Of String)
        Get
            Return _layoutInfo.displayedCurrencies
        End Get
    End Property

    Public Property Locked() As Boolean
        Get
            ' The lock flag lives in the white-label database settings, not in this object, so
            ' every read goes back to that store.
            Return WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.LAYOUTS_LOCKED)
        End Get
        Set(ByVal value As Boolean)
            ' The stored flag is written first, then every docking panel's permissions. Locking
            ' turns off auto-hide, maximize, float and dock, and unlocking turns them back on.
            WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.DataBaseItem.LAYOUTS_LOCKED) = value
            Dim dp As NDockingPanel
            For Each dp In _frm.dmgMain.Panels
                ' Permissions are changed only between Editable being set to True and then back to
                ' False for each panel.
                dp.Permissions.Editable = True
                dp.Permissions.AllowAutoHide = Not value
                dp.Permissions.AllowMaximize = Not value
                dp.Permissions.AllowFloat = Not value
                dp.Permissions.AllowDock = Not value
                dp.Permissions.Editable = False

            Next
            _frm.LayoutLocked = value
            ' Each assignment to Locked saves the settings, so the temporary unlock and relock in
            ' ShowClientSelectorManager save twice.
            My.Settings.Save()
        End Set
    End Property

    ' To determine whether sublayouts are clicked, which does not warrant an automatic save
    Public Property Changed() As Boolean
        Get
            Return _layoutChanged
        End Get
        Set(ByVal value As Boolean)
            ' Writes made before the global configuration reports Loaded are dropped, so start-up
            ' activity can't mark the layout as changed.
            If ClsGlobalConfig.Loaded Then
                _layoutChanged = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only the name is stored, under the CURRENT_LAYOUT setting. The getter joins it to the layout
    ''' directory and returns an empty string when nothing is stored.
    ''' </summary>
    Private Property CurrentLayout() As String
        Get
            Dim toid As String = String.Empty
            Dim id As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.CURRENT_LAYOUT, Nothing)
            If Not String.IsNullOrEmpty(id) Then
                toid = IO.Path.Combine(LocalStorageService.Instance.LayoutDirectoryPath, id)
            End If
            Return toid
        End Get
        Set(ByVal value As String)
            ' Stores the RemovePath form of the value, so the getter can rebuild the full path
            ' from the layout directory.
            WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.CURRENT_LAYOUT, Nothing) = RemovePath(value, "")
        End Set
    End Property

    ''' <summary>
    ''' Completes a client-selector dock that ShowClientSelectorManager had to postpone. The flag is
    ''' cleared so later docks of the instrument panel don't repeat it.
    ''' </summary>
    Private Sub InstrumentPanelDocked(ByVal sender As Object, ByVal args As PanelEventArgs)
        If _needToShowClientSelector Then
            ShowClientSelectorManager() = True

            _needToShowClientSelector = False
        End If
    End Sub

    Public WriteOnly Property ShowClientSelectorManager() As Boolean

        Set(ByVal value As Boolean)
            ' Docking is done with the lock lifted, because Locked = True sets AllowDock False on
            ' every panel. The earlier lock state is put back at the end.
            Dim lckd As Boolean = Locked
            If lckd Then Locked = False
            If value Then
                ' Only docks when the selector has no parent zone, so a selector that is already
                ' docked is left where it is.
                If _frm.NDockingPanelClientSelector.ParentZone Is Nothing Then
                    Dim ipz As INDockZone = _frm.PanelInstrumentPanel.ParentZone
                    If ipz Is Nothing Then
                        ' we cannot dock it to the instrument panel because it is not docked yet, hence
                        ' we set a flag that allows us to dock it when the InstrumentPanel is afterDock,
                        ' which occurs when the Instrumentpanel is docked and the event is triggered.
                        _needToShowClientSelector = True
                    Else
                        ' The selector is docked below the instrument panel, inside the instrument
                        ' panel's own zone.
                        _frm.NDockingPanelClientSelector.PerformDock(ipz, DockStyle.Bottom)
                    End If
                End If
            Else
                _frm.NDockingPanelClientSelector.Close()
            End If
            If lckd Then Locked = True
        End Set
    End Property

    ''' <summary>
    ''' Only writes the default file when it is missing, so an existing default is never overwritten
    ''' here.
    ''' </summary>
    Private Sub SaveDefaultLayout()
        Dim fi As New IO.FileInfo(GetDefaultLayoutFile() & LayoutFileExt)
        If Not fi.Exists Then
            Try
                ' A failure to create the directory is only logged, and the save below is still
                ' tried.
                IO.Directory.CreateDirectory(LocalStorageService.Instance.LayoutDirectoryPath)
            Catch ex As Exception
                logger.AddLine(logger.MessageType.MsgError, "Exception in LayoutManager/SaveDefaultlayout: " & ex.Message & vbNewLine & ex.StackTrace)
            End Try
            ' savesetting False keeps the menu text and stored workspace name as they are.
            ' SaveLayoutFile also skips the database for the default path.
            SaveLayoutFile(GetDefaultLayoutFile, False)
            _currentLayout = GetDefaultLayoutFile()
        End If
    End Sub

    ''' <summary>
    ''' With Check (False) it loads _currentLayout from the stored name and returns True only if
    ''' that file exists. A stored name whose file is gone is replaced by the default path. With
    ''' Create (True) it stores _currentLayout and returns True.
    ''' </summary>
    Private Function HandleLastSavedLayout(ByVal action As Boolean) As Boolean
        Dim result As Boolean = False
        If Not action Then
            _currentLayout = CurrentLayout
            ' An empty stored name returns False and leaves _currentLayout empty, and the caller
            ' handles that.
            If _currentLayout <> String.Empty Then
                Dim fi As New IO.FileInfo(_currentLayout & LayoutFileExt)
                If fi.Exists Then
                    result = True
                Else
                    _currentLayout = GetDefaultLayoutFile()
                    CurrentLayout = _currentLayout
                End If
            End If
        Else
            CurrentLayout = _currentLayout
            result = True
        End If
        Return result
    End Function

    ''' <summary>
    ''' Rebuilds the menu texts that are made from resource strings, so they follow a language
    ''' switch.
    ''' </summary>
    Public Sub ChangeLanguage()
        SetSaveMenuItem()
        _frm.DeleteToolStripMenuItem.Properties.Text = My.Resources.deleteitem & " " & My.Resources.layoutmenu
    End Sub

    Private Sub DeleteMenuItemEnabled(ByVal enabled As Boolean)
        ' The text is only rebuilt when enabling, and a disabled delete item is also hidden.
        If enabled Then _frm.DeleteToolStripMenuItem.Properties.Text = My.Resources.deleteitem & " " & My.Resources.layoutmenu
        _frm.DeleteToolStripMenuItem.Properties.Visible = enabled
        _frm.DeleteToolStripMenuItem.Enabled = enabled
    End Sub

    ''' <summary>
    ''' Writes the docking state to the file first, then updates menus, stored name, database and
    ''' title. savesetting True also makes this layout current and enables Save with its name.
    ''' </summary>
    Private Sub SaveLayoutFile(ByVal layout As String, ByVal savesetting As Boolean)
        ' Clearing the flag here means SaveLayouts won't ask again for a layout that has just been
        ' written.
        _layoutChanged = False

        Dim layoutFw As New NDockingFrameworkState(_frm.dmgMain)
        layoutFw.Format = Nevron.Serialization.PersistencyFormat.Xml
        layoutFw.Save(layout & LayoutFileExt)
        If savesetting Then
            DeleteMenuItemEnabled(True)
            _currentLayout = layout
            _frm.SaveToolStripMenuItem.Properties.Text = My.Resources.saveitem & " " & RemovePath(_currentLayout & LayoutFileExt, LayoutFileExt)
            HandleLastSavedLayout(Create)
        End If
        ' The default layout is never written to the database. Only custom layouts get chart and
        ' currency rows.
        If Not layout.Equals(GetDefaultLayoutFile) Then
            SaveLayoutToDB(layout)
        End If
        SetTitle()
        ' AddSubMenuItem skips names already listed, so saving an existing layout again adds no
        ' duplicate entry.
        AddSubMenuItem(layout & LayoutFileExt)
        DeleteMenuItemEnabled(True)
    End Sub

    ''' <summary>
    ''' Looks up the current layout's row by name and returns its currency names in link order. With
    ''' no row it returns the shared list of seven fallback pairs.
    ''' </summary>
    Public Function RetrieveDisplayedCurrencies() As List(Of String)
        Dim ld As IList(Of DbData.DB_Layouts) = WhiteLabelSupport.o_dbaccess.GetLayoutsByNameFromDB(RemovePath(_currentLayout & LayoutFileExt, LayoutFileExt))
        If Not ld Is Nothing AndAlso ld.Count > 0 Then
            Dim l As DbData.DB_Layouts = ld.Item(0)
            Return GetCurrencysFromDB(l.id)
        Else
            Return _defaultG7Currencies
        End If
    End Function

    ''' <summary>
    ''' For each layout-to-currency link of the layout, the currency row is fetched by id and the
    ''' first match's name is added. Link order becomes list order.
    ''' </summary>
    Private Shared Function GetCurrencysFromDB(ByVal l_id As Integer) As List(Of String)
        Dim lc_id As IList(Of DbData.DB_layout2currencies)
        Dim cl2 As DbData.DB_currencies
        Dim cl As IList
        Dim ncs As New List(Of String)
        lc_id = WhiteLabelSupport.o_dbaccess.GetLayout2CurrenciesFromDB(l_id)
        Foundation.Utils.WriteToConsole("GetCurrencysFromDB1:  :", True)
        For Each lc2c As DbData.DB_layout2currencies In lc_id
            cl = WhiteLabelSupport.o_dbaccess.GetCurrencyByIdFromDB(lc2c.currid)
            cl2 = cl.Item(0)
            ncs.Add(cl2.name)
        Next
        Foundation.Utils.WriteToConsole("GetCurrencysFromDB2:  :", True)
        Return ncs
    End Function

    ''' <summary>
    ''' Returns only chart names, in database order. ChartsOrCurrencysChanged compares them position
    ''' by position with the open charts.
    ''' </summary>
    Private Shared Function GetChartsFromDB(ByVal l_id As Integer) As List(Of String)
        Dim ncs As New List(Of String)
        Dim lc_id As IList(Of DbData.DB_charts) = WhiteLabelSupport.o_dbaccess.GetChartsByLayoutIdFromDB(l_id)
        If Not lc_id Is Nothing AndAlso lc_id.Count > 0 Then
            For Each lc2c As DbData.DB_charts In lc_id
                ncs.Add(lc2c.name)
            Next
        End If
        Return ncs
    End Function

    ''' <summary>
    ''' Uses the layout id set by the last database load or save. With no alignment row the chart
    ''' container keeps its present alignment.
    ''' </summary>
    Public Sub LoadChartAlignment()
        Dim l_id As IList(Of DbData.DB_layout2ChartAlignment) = WhiteLabelSupport.o_dbaccess.GetLayout2ChartAlignFromDB(ClsGlobalConfig.CurrentLayoutId)
        If Not l_id Is Nothing AndAlso l_id.Count > 0 Then
            Dim ld As DbData.DB_layout2ChartAlignment = l_id.Item(0)
            ClsGlobalConfig.ChartContainer.Alignment = ld.chartAlignment
        End If
    End Sub

    ''' <summary>
    ''' Builds a fresh LayoutInfo from the first database row whose name matches the layout and
    ''' passes it to the trade display manager. It then sets the client selector by user mode and
    ''' applies the chart alignment.
    ''' </summary>
    Private Sub LoadLayoutFromDB(ByVal lname As String)
        _layoutInfo = New LayoutInfo
        ' Brings full paths and bare names to the same key, so the database lookup uses the layout
        ' name only.
        lname = RemovePath(lname & LayoutFileExt, LayoutFileExt)

        Dim ld As IList(Of DbData.DB_Layouts) = DbData.dbAccess.GetInstance.GetLayoutsByNameFromDB(lname)

        Foundation.Utils.WriteToConsole("LoadLayoutFromDB1:  :", _write)
        If Not ld Is Nothing AndAlso ld.Count > 0 Then
            Dim l As DbData.DB_Layouts = ld.Item(0)
            ' Kept globally because chart alignment and change detection later read this id.
            ClsGlobalConfig.CurrentLayoutId = l.id
            ' fill the active currency
            _layoutInfo.activeCurrency = l.activeCurr
            ' then find the charts
            Dim lc As IList(Of DbData.DB_charts) = WhiteLabelSupport.o_dbaccess.GetChartsByLayoutIdFromDB(l.id)
            Foundation.Utils.WriteToConsole("LoadLayoutFromDB2:  :", _write)
            Dim foundactive As Boolean = False
            If Not lc Is Nothing AndAlso lc.Count > 0 Then
                For Each chart As DbData.DB_charts In lc
                    Dim isactive As Boolean = False
                    ' Only the first chart whose id equals the stored active chart id is marked
                    ' active. With chart ids 5, 7 and 9 and active id 7, only chart 7 is true and
                    ' 9 is never tested.
                    If Not foundactive Then
                        foundactive = (chart.id = l.activeChartId)
                        isactive = foundactive
                    End If
                    Dim chartinfo As ChartInfo = GetChartInfo(chart, isactive)
                    _layoutInfo.chartInfo.Add(chartinfo)
                Next
            End If
            Foundation.Utils.WriteToConsole("LoadLayoutFromDB3.5:  :", _write)
            _layoutInfo.displayedCurrencies = RetrieveDisplayedCurrencies()
            Foundation.Utils.WriteToConsole("LoadLayoutFromDB4:  :", _write)
            ClsGlobalConfig.TradeDisplayManager.SetLayout(_layoutInfo)
            Foundation.Utils.WriteToConsole("LoadLayoutFromDB5:  :", _write)

        ElseIf lname = DefaultLayout Then  ' new user, db is empty but we need a g7
            Exit Sub
        ElseIf IO.File.Exists(GetDefaultLayoutFile() & LayoutFileExt) Then
            LoadLayoutFromDB(GetDefaultLayoutFile)
        End If
        ' Admin users get the client selector docked and everyone else has it closed, every time a
        ' layout's data is loaded.
        If ClsGlobalConfig.Mode = UserModeType.Admin Then
            ShowClientSelectorManager = True
        Else
            ShowClientSelectorManager = False
        End If
        LoadChartAlignment()
    End Sub

    Public Sub SaveChartAlignment(ByVal alignmentId As Integer)
        ' Deleting first keeps at most one alignment row for the current layout id.
        DeleteChartAlignment(ClsGlobalConfig.CurrentLayoutId)
        WhiteLabelSupport.o_dbaccess.AddLayout2ChartAlignmentToDB(alignmentId, ClsGlobalConfig.CurrentLayoutId)
    End Sub

    Private Sub DeleteChartAlignment(ByVal l_id As Integer)
        WhiteLabelSupport.o_dbaccess.DeleteLayout2ChartAlignmentFromDB(l_id)
    End Sub

    ''' <summary>
    ''' Finds or creates the layout row by name and makes its id current. It then removes all linked
    ''' charts, templates and currency links and writes the present ones again. Any exception is
    ''' logged and dropped.
    ''' </summary>
    Private Sub SaveLayoutToDB(ByVal layout As String)
        Try
            Dim l_id As IList(Of DbData.DB_Layouts)
            Dim ln2 As String = RemovePath(layout & LayoutFileExt, LayoutFileExt)
            l_id = WhiteLabelSupport.o_dbaccess.GetLayoutsByNameFromDB(ln2)
            Dim Lout As DbData.DB_Layouts = Nothing
            Dim id As Integer
            If Not l_id Is Nothing AndAlso l_id.Count > 0 Then
                Lout = l_id.Item(0)
                id = Lout.id
            Else
                Lout = WhiteLabelSupport.o_dbaccess.AddLayoutByNameToDB(ln2)
                ' If the row can't be created the save stops before CurrentLayoutId or any linked
                ' data changes.
                If Lout Is Nothing Then Exit Sub
                id = Lout.id
            End If
            ClsGlobalConfig.CurrentLayoutId = id

            ' now we have a layout id we can save all stuff
            DeleteLayout2StuffFromDB(id)
            ' SaveCharts returns the new id of the active chart, or -1 when no chart is active.
            ' That id goes into the layout row below.
            Dim activeId As Integer = SaveCharts(id)
            SaveCurrencies(id)
            Dim panelname As String = ""

            SaveChartAlignment(ClsGlobalConfig.ChartContainer.Alignment)
            If Not IsNothing(ClsGlobalConfig.InstrumentContainerPresenter.ActivePanel) Then
                panelname = ClsGlobalConfig.InstrumentContainerPresenter.ActivePanel
            End If
            ' The row is updated last, after the charts exist, so the active chart id it stores
            ' points at a chart row that was just written.
            WhiteLabelSupport.o_dbaccess.SaveLayoutToDB(id, Lout.name, activeId, panelname)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.MsgError, "Exception in layoutmgr/SaveLayoutToDB: " & ex.Message & "\\n\\r" & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing happens when no row has this name. Otherwise the row, its currency links, charts,
    ''' templates and alignment are all deleted.
    ''' </summary>
    Private Sub DeleteLayoutFromDB(ByVal lname As String)
        Dim l_id As IList(Of DbData.DB_Layouts) = WhiteLabelSupport.o_dbaccess.GetLayoutsByNameFromDB(RemovePath(lname & LayoutFileExt, LayoutFileExt))
        Dim id As Integer
        If Not l_id Is Nothing AndAlso l_id.Count > 0 Then
            id = l_id.Item(0).id
            WhiteLabelSupport.o_dbaccess.DeleteLayoutFromDB(id)
            DeleteLayout2StuffFromDB(id)
            DeleteChartAlignment(id)
        End If
    End Sub

    ''' <summary>
    ''' Templates can only be reached through chart rows, so each chart's template is deleted before
    ''' the charts themselves. Errors are logged and dropped.
    ''' </summary>
    Private Shared Sub DeleteLayout2StuffFromDB(ByVal l_id As Integer)
        Try
            Dim res As Integer = WhiteLabelSupport.o_dbaccess.DeleteLayout2CurrenciesFromDB(l_id)
            Dim lc As IList(Of DbData.DB_charts) = WhiteLabelSupport.o_dbaccess.GetChartsByLayoutIdFromDB(l_id)
            If Not lc Is Nothing AndAlso lc.Count > 0 Then
                For Each chart As DbData.DB_charts In lc
                    If Not chart.templateid Is Nothing Then
                        res = WhiteLabelSupport.o_dbaccess.DeleteTemplatesByIdFromDB(chart.templateid)
                    End If
                Next
            End If
            res = WhiteLabelSupport.o_dbaccess.DeleteChartsByLayoutIdFromDB(l_id)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.MsgError, "Exception in layoutmgr/DeleteLayout2StuffFromDB: " & ex.Message & "\\n\\r" & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the chart's template string with an empty name and returns the new row's id for the
    ''' chart to reference.
    ''' </summary>
    Private Shared Function AddTemplate(ByVal info As String) As Integer
        Dim temp As DbData.DB_templates = WhiteLabelSupport.o_dbaccess.AddTemplateToDB("", info)
        Return temp.id
    End Function

    ''' <summary>
    ''' Turns a chart row into a ChartInfo. A missing template id looks up id 0 and a missing arrow
    ''' type becomes 0. The first template found supplies the template name and description.
    ''' </summary>
    Private Shared Function GetChartInfo(ByVal chart As DbData.DB_charts, ByVal isactive As Boolean) As ChartInfo
        Dim ti As IList(Of DbData.DB_templates)
        If Not chart.templateid Is Nothing Then
            ti = WhiteLabelSupport.o_dbaccess.GetTemplatesByIdFromDB(chart.templateid)
        Else
            ti = WhiteLabelSupport.o_dbaccess.GetTemplatesByIdFromDB(0)
        End If
        Dim ci As ChartInfo = Nothing
        If Not chart.arrowtype Is Nothing Then
            ci = New ChartInfo(chart.name, isactive, chart.interval, chart.type, Nothing, chart.arrowtype, chart.zoomLevel)
        Else
            ci = New ChartInfo(chart.name, isactive, chart.interval, chart.type, Nothing, 0, chart.zoomLevel)
        End If

        If Not ti Is Nothing AndAlso ti.Count > 0 Then
            ci.templateidentifier = ti.Item(0).name
            ci.templatestring = ti.Item(0).description
        End If
        Return ci
    End Function

    Private Shared Function SaveCharts(ByVal l_id As Integer) As Integer
        ' One context is used for all charts. SaveChanges runs after each Add, so Entity Framework
        ' fills newchart.id before the active-chart test reads it.
        Dim tmpChartI As DbData.DbModelEntities = WhiteLabelSupport.o_dbaccess.DbContext
        Dim newchart As DbData.DB_charts
        Dim aid As Integer = -1
        For Each disp As TradeBaseClasses.Displayer In ClsGlobalConfig.ChartContainer.Charts
            newchart = New DbData.DB_charts
            Dim ci As ChartInfo = disp.Save
            newchart.name = ci.name
            newchart.interval = ci.interval
            newchart.type = ci.type
            newchart.layoutid = l_id
            newchart.arrowtype = ci.cursortype
            newchart.templateid = AddTemplate(ci.templatestring)
            newchart.zoomLevel = ci.zoomLevel
            tmpChartI.AddToDB_charts(newchart)
            tmpChartI.SaveChanges()
            ' Only the chart that is the container's active chart sets aid. If none matches, -1 is
            ' returned.
            If Not disp Is ClsGlobalConfig.ChartContainer.ActiveChart Then
            Else
                aid = newchart.id
            End If
        Next
        Return aid
    End Function

    Private Shared Sub SaveCurrencies(ByVal l_id As Integer)
        Dim lc_id As DbData.DB_currencies
        Dim id As Integer
        ' Each shown instrument name is matched to a currency row, which is created when missing,
        ' and linked to the layout in display order.
        For Each shown As String In ClsGlobalConfig.InstrumentContainerPresenter.AllShownInstruments
            lc_id = WhiteLabelSupport.o_dbaccess.GetCurrencyByNameFromDB(shown)
            If Not lc_id Is Nothing Then
                id = lc_id.id
            Else
                lc_id = WhiteLabelSupport.o_dbaccess.AddCurrencyToDB(shown)
                id = lc_id.id
            End If
            WhiteLabelSupport.o_dbaccess.AddLayout2CurrenciesToDB(id, l_id)
        Next
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then removes the menu entry, the database rows and the file, and
    ''' loads a replacement layout. Answering No leaves everything unchanged.
    ''' </summary>
    Public Sub DeleteLayout()
        Dim lf As String = _currentLayout & LayoutFileExt
        Dim ln1 As String = RemovePath(lf, LayoutFileExt)
        Select Case Utilities.Utils.MsgboxWait(My.Resources.confirmdeletemsg & " " & ln1, MsgBoxStyle.YesNo, My.Resources.confirmdeletetitle, "", WhiteLabelSupport.DataBaseItem.CURRENT_LAYOUT, False)
            Case MsgBoxResult.Yes
                Dim i As Integer = 0
                For i = 0 To _frm.MyLayoutsToolStripMenuItem.Commands.Count - 1
                    If _frm.MyLayoutsToolStripMenuItem.Commands.Item(i).Properties.Text = ln1 Then
                        _frm.MyLayoutsToolStripMenuItem.Commands.RemoveAt(i)
                        ' Setting i past the upper bound ends the For loop right after the
                        ' removal, so no further index is read on the shortened command list.
                        i = 10000 'to exit the loop
                    End If
                Next
                DeleteLayoutFromDB(_currentLayout)
                Dim fi As New IO.FileInfo(lf)
                fi.Delete()
                GetNewLayout()
        End Select

    End Sub

    Private Shared Function RemoveExtension(ByVal filename As String) As String
        Dim result As String = ""
        ' Cuts the last four characters, the length of LayoutFileExt, whatever they are. For
        ' example, "Trading.xml" becomes "Trading".
        If Not String.IsNullOrEmpty(filename) Then result = filename.Remove(filename.Length - LayoutFileExt.Length)
        Return result
    End Function

    ''' <summary>
    ''' Asks for a layout name, existing custom layouts being offered as choices, and saves under
    ''' it. A default name or a refused overwrite asks again through a recursive call. closing is
    ''' passed on so Save is only enabled when the app isn't closing.
    ''' </summary>
    Private Sub SaveAs(ByVal closing As Boolean)
        Dim InputBox As New InputBox
        Dim fn As String
        Dim chosen As String
        Dim layouts As String

        With InputBox
            .FormTitle = My.Resources.savelayout
            .Prompt = My.Resources.EnterLayoutName()
            .ApplyButtonText = My.Resources.saveitem
            .CancelButtonText = My.Resources.cancel()
            .Items = GetCustomLayouts()

            Dim result As DialogResult = .ShowDialog(InitializeApp.o_frmModel)
            If result = System.Windows.Forms.DialogResult.Cancel Then
                .Dispose()
                Exit Sub
            Else
                chosen = .InputResult
                .Dispose()
            End If
            ' Any trailing dotted extension is dropped. "Morning.xml" and "Morning.v2" both become
            ' "Morning", which is then placed in the layout directory as Morning.xml.
            fn = Regex.Replace(chosen, "\.[a-zA-Z0-9]+$", "")  'get the name and strip out the extension
            layouts = IO.Path.Combine(LocalStorageService.Instance.LayoutDirectoryPath, fn & LayoutFileExt)

            If IO.File.Exists(layouts) Then
                ' An existing file whose name is on the default list can't be overwritten, and the
                ' user is asked for another name.
                If IsDefaultFile(fn.Trim) Then
                    Utilities.Utils.MsgboxWait(My.Resources.invalidlayoutname, MsgBoxStyle.OkOnly, My.Resources.savelayout, "", WhiteLabelSupport.DataBaseItem.CURRENT_LAYOUT, False)
                    SaveAs(closing)
                    Exit Sub
                Else
                    Dim result2 As DialogResult = Utilities.Utils.MsgboxWait(My.Resources.LayoutExists, MsgBoxStyle.YesNo, "", "", WhiteLabelSupport.DataBaseItem.CURRENT_LAYOUT, False)
                    Select Case result2
                        Case DialogResult.Yes
                            ' The path goes on without its extension, and SaveLayoutFile adds it
                            ' back.
                            SaveLayoutFile(layouts.Replace(LayoutFileExt, ""), True)
                        Case DialogResult.No
                            SaveAs(closing)
                        Case DialogResult.Cancel
                            Exit Sub
                    End Select
                End If
            Else
                SaveLayoutFile(layouts.Replace(LayoutFileExt, ""), True)
            End If
        End With
        If Not closing Then
            _frm.SaveToolStripMenuItem.Enabled = True
        End If
    End Sub

    ' The event handler for SaveAs button in the layout manager
    Private Sub saveasitem_Click(ByVal sender As Object, ByVal e As CommandEventArgs)
        SaveAs(False)
    End Sub

    Private Sub SetSaveMenuItem()
        ' Save is off for no layout or a default layout. SaveOnExit then goes through SaveAs, so
        ' default files are only written through SaveDefaultLayout.
        If _currentLayout = "" Or IsDefaultFile(IO.Path.GetFileName(_currentLayout)) Then
            _frm.SaveToolStripMenuItem.Enabled = False
            _frm.SaveToolStripMenuItem.Properties.Text = My.Resources.saveitem
        Else
            _frm.SaveToolStripMenuItem.Enabled = True
            _frm.SaveToolStripMenuItem.Properties.Text = My.Resources.saveitem & " " & RemovePath(_currentLayout & LayoutFileExt, LayoutFileExt)
        End If
    End Sub

    ''' <summary>
    ''' Lists the layout files' names without extension, leaving out every configured default name,
    ''' for the save dialog's choices.
    ''' </summary>
    Private Function GetCustomLayouts() As IEnumerable(Of String)
        Dim layoutPath = IO.Directory.GetFiles(LocalStorageService.Instance.LayoutDirectoryPath, "*.xml")
        Dim items = layoutPath.Select(Function(layout) IO.Path.GetFileNameWithoutExtension(layout))
        Return items.Where(Function(layout) Not IsDefaultFile(layout))
    End Function

    Public Function IsDefaultFile(ByVal filename As String) As Boolean

        ' Reads the configured list on every call. Entries are trimmed and both sides lower-cased,
        ' so with a list "Std, Pro" the name "pro" counts as default.
        Dim items() As String = Split(WhiteLabelSupport.WhiteLabelString(Utilities.WhiteLabelSupport.ThemeItem.LAYOUT_LIST, Utilities.WhiteLabelSupport.WhitelabelSection.applicationWL, ""), ",")
        Return items.Select(Function(layout) layout.Trim.ToLower).Contains(filename.ToLower)

    End Function

    ''' <summary>
    ''' Throws FileNotFoundException when the file is missing. A file counts as legacy when its
    ''' Panels section has no entry with Key "PP". DTDs are ignored and no resolver is set while
    ''' reading.
    ''' </summary>
    Public Shared Function IsLegacyLayout(ByVal layout As String) As Boolean
        If Not IO.File.Exists(layout) Then
            Throw New IO.FileNotFoundException
        End If
        Using ldf As New IO.FileStream(layout, IO.FileMode.Open)
            Dim settings As New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Ignore, .XmlResolver = Nothing}
            Dim baseData As New XPath.XPathDocument(XmlReader.Create(ldf, settings))
            ' Using closes the file stream before LoadLayout opens the file again for
            ' UpgradeLayout or the docking load.
            Return baseData.CreateNavigator.Select("NDockManagerData/Panels/anyType[Key=""PP""]").Count = 0
        End Using
    End Function

    'work around for bug where InstrumentPanel was missing from menu
    Private Sub UpgradeLayout(ByVal layout As String)
        ' Rewrites an older layout file in place. The "AI" panel entry is replaced with the
        ' serialized data of the form's non-legacy panels, which take over its zone and state. All
        ' panels are then given fixed indexes.
        If Not IO.File.Exists(layout) Then
            Throw New IO.FileNotFoundException
        End If

        Dim xml As New XmlDocument
        xml.XmlResolver = Nothing
        xml.Load(layout)
        ' The unchanged file is copied beside it with ".orig" added before anything is edited.
        xml.Save(layout + ".orig")

        Dim xpn = xml.CreateNavigator

        ' Save values before deleting
        Dim parentZoneId = xpn.SelectSingleNode("NDockManagerData/Panels/anyType[Key=""AI""]/ParentZoneID").InnerXml
        Dim state = xpn.SelectSingleNode("NDockManagerData/Panels/anyType[Key=""AI""]/State").InnerXml

        ' Delete AI in original layout
        xpn.SelectSingleNode("NDockManagerData/Panels/anyType[Key=""AI""]").DeleteSelf()

        ' Grab serialized data of a normal instance of InstrumentPanel
        Dim panelsData As XPath.XPathNavigator = GetSerializedPanelData(_frm.GetNonLegacyPanels())
        Dim nodes As XPath.XPathNodeIterator

        ' Every inserted panel gets the removed entry's parent zone and state, so they appear
        ' where that entry was.
        nodes = panelsData.Select("ArrayOfNDockingPanelData/anyType/ParentZoneID")
        Do While nodes.MoveNext
            nodes.Current.SetValue(parentZoneId)
        Loop

        nodes = panelsData.Select("ArrayOfNDockingPanelData/anyType/State")
        Do While nodes.MoveNext
            nodes.Current.SetValue(state)
        Loop

        ' Add new nodes to layout
        Dim panelNode = xml.CreateNavigator.SelectSingleNode("NDockManagerData/Panels")
        Dim panels As XPath.XPathNodeIterator = panelsData.Select("ArrayOfNDockingPanelData/anyType")
        Do While panels.MoveNext
            ' AppendChild copies each panel node from the separate serialized document into this
            ' layout's Panels element.
            panelNode.AppendChild(panels.Current)
        Loop

        ' Write index of each panel
        Dim keys = New String() {"PP", "CP", "PS", "PO", "PD", "PL", "PU", "PA", "AI"}
        ' Index follows the position in keys, so "PP" gets 0 and "AI" gets 8. Each key must have
        ' an entry by now, or SelectSingleNode gives Nothing.
        For i = 0 To keys.Length - 1
            Dim panel As XPath.XPathNavigator = panelNode.SelectSingleNode(String.Format("anyType[Key=""{0}""]/Index", keys(i)))
            panel.InnerXml = i.ToString
        Next

        xml.Save(layout)
    End Sub

    ''' <summary>
    ''' Serializes the panels with XmlSerializer, which names the root ArrayOfNDockingPanelData and
    ''' each item NDockingPanelData. Items are then renamed to anyType with xsi:type, the shape the
    ''' upgrade's XPath expects.
    ''' </summary>
    Private Function GetSerializedPanelData(ByRef panels As List(Of NDockingPanel)) As XPath.XPathNavigator
        Dim panel_data As List(Of NDockingPanelData) = panels.Select(Function(p) CType(p.GetSerializationData, NDockingPanelData)).ToList

        Dim xns As New XmlSerializerNamespaces
        ' The xsi prefix is declared on the root so the xsi:type attributes added by the text
        ' replacement below still parse in LoadXml.
        xns.Add("xsi", "http://www.w3.org/2001/XMLSchema-instance")
        Dim b As New StringBuilder
        Dim xws = Xml.XmlWriter.Create(b)
        Dim xs As New Serialization.XmlSerializer(GetType(List(Of NDockingPanelData)))
        xs.Serialize(xws, panel_data, xns)
        b.Replace("<NDockingPanelData>", "<anyType xsi:type=""NDockingPanelData"">").Replace("</NDockingPanelData>", "</anyType>")
        Dim xd As New XmlDocument
        xd.LoadXml(b.ToString)
        Return xd.CreateNavigator
    End Function

    Private Shared Function GetDefaultLayoutFile() As String
        Return IO.Path.Combine(LocalStorageService.Instance.LayoutDirectoryPath, DefaultLayout)
    End Function

    ''' <summary>
    ''' Compares the database's stored currencies and chart names with what is on screen, both in
    ''' order, and reports any difference. A layout with no row is saved at once and counts as
    ''' unchanged.
    ''' </summary>
    Private Function ChartsOrCurrencysChanged() As Boolean
        Foundation.Utils.WriteToConsole("ChartsOrCurrencysChanged1:", _write)
        Dim layoutName As String = CurrentLayout
        Dim ld As IList(Of DbData.DB_Layouts) = Nothing
        ld = WhiteLabelSupport.o_dbaccess.GetLayoutsByNameFromDB(RemovePath(layoutName & LayoutFileExt, LayoutFileExt))
        Foundation.Utils.WriteToConsole("ChartsOrCurrencysChanged2:", _write)
        If ld Is Nothing OrElse ld.Count = 0 Then

            ' this is a new layout for this user, so save it
            SaveLayoutToDB(RemovePath(layoutName & LayoutFileExt, LayoutFileExt))
            Return False
        Else
            ' get the currencies
            Dim currenciesinDB As List(Of String) = GetCurrencysFromDB(ClsGlobalConfig.CurrentLayoutId)
            Dim currenciesinDISP As List(Of String) = ClsGlobalConfig.InstrumentContainerPresenter.PanelCurrencies
            ' check if they are the same
            If currenciesinDB.Count = currenciesinDISP.Count Then
                For i As Integer = 0 To currenciesinDB.Count - 1
                    If Not currenciesinDB(i).Equals(currenciesinDISP(i)) Then
                        Return True
                    End If
                Next
            Else
                Return True
            End If
            Foundation.Utils.WriteToConsole("ChartsOrCurrencysChanged3:", _write)
            ' same thing for the charts
            Dim chartsinDB As List(Of String) = GetChartsFromDB(ClsGlobalConfig.CurrentLayoutId)
            Dim chartsinDISP As List(Of TradeBaseClasses.Displayer) = ClsGlobalConfig.ChartContainer.Charts
            ' count
            If chartsinDB.Count = chartsinDISP.Count Then
                For i As Integer = 0 To chartsinDB.Count - 1
                    ' A template change on any open chart counts as a change even when the names
                    ' match.
                    If chartsinDISP(i).TemplateChanged Then
                        Return True
                    End If
                    If Not chartsinDB(i).Equals(chartsinDISP(i).Name) Then
                        Return True
                    End If
                Next
            Else
                Return True
            End If
            Foundation.Utils.WriteToConsole("ChartsOrCurrencysChanged4:", _write)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Only names ending in .xml are added, and a name already in the menu is skipped, so repeated
    ''' calls from saves and start-up add no duplicates.
    ''' </summary>
    Private Sub AddSubMenuItem(ByVal s As String)
        If s.EndsWith(LayoutFileExt) Then
            Dim cnt As Integer = _frm.MyLayoutsToolStripMenuItem.Commands.Count
            Dim itemtext As String = RemovePath(s, LayoutFileExt)
            Dim i As Integer = 0
            For i = 0 To cnt - 1
                If _frm.MyLayoutsToolStripMenuItem.Commands.Item(i).Properties.Text = itemtext Then Exit Sub
            Next

            Dim lc1 As New NCommand
            If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.ENABLE_HOTKEYS, "") Then
                ' With hot keys on, the item gets Ctrl+Shift plus the key code 48 + current count.
                ' Keys.D0 is 48, so the first item gets Ctrl+Shift+0 and the tenth Ctrl+Shift+9.
                ' Later items get none.
                If _frm.MyLayoutsToolStripMenuItem.Commands.Count < 10 Then
                    lc1.Properties.Shortcut = New Nevron.UI.WinForm.Controls.NShortcut(_frm.MyLayoutsToolStripMenuItem.Commands.Count + 48, Keys.Control Or Keys.Shift)
                End If
            End If
            lc1.Properties.Text = itemtext
            _frm.MyLayoutsToolStripMenuItem.Commands.Add(lc1)
            cnt += 1
            ' The handler is attached to the command just added, at the last index.
            ' LoadMyLayoutHndlr later reads its text as the layout name.
            AddHandler _frm.MyLayoutsToolStripMenuItem.Commands.Item(cnt - 1).Click, AddressOf LoadMyLayoutHndlr
        End If

    End Sub

    ''' <summary>
    ''' Decides whether the current layout needs saving. Custom layouts are saved without asking.
    ''' Default layouts ask first unless forceClose is set, and a Yes then leads to SaveAs.
    ''' </summary>
    Public Sub SaveLayouts(ByVal forceClose As Boolean)
        Dim shouldSave As Boolean
        ' The database comparison only runs when neither the flag nor the form's view-changed
        ' state already asks for a save.
        If _layoutChanged OrElse _frm.ViewChanged Then
            shouldSave = True
        ElseIf Not ChartsOrCurrencysChanged() Then
            shouldSave = False
        Else
            shouldSave = True
        End If
        If _currentLayout Is Nothing Then Exit Sub
        ' A changed custom layout is written straight away, since its Save item is enabled and
        ' SaveOnExit overwrites it.
        If Not IsDefaultFile(IO.Path.GetFileName(_currentLayout)) Then
            If (shouldSave) Then
                SaveOnExit()
                Exit Sub
            End If
        End If
        If shouldSave And Not forceClose Then
            Dim result As DialogResult = Utilities.Utils.MsgboxWait(My.Resources.layoutchanged, MsgBoxStyle.YesNo, My.Resources.savelayout, "", WhiteLabelSupport.DataBaseItem.CURRENT_LAYOUT, False)
            If result = DialogResult.Yes Then
                SaveOnExit()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Upgrades a legacy file if needed, clears the displayed instruments and restores the docking
    ''' state from the file. It then updates menus, title and stored name and loads the layout's
    ''' database data. Any failure shows a message and falls back to the default layout.
    ''' </summary>
    Private Sub LoadLayout(ByVal layout As String)

        Dim layoutxml As String = layout & LayoutFileExt

        Try
            If IsLegacyLayout(layoutxml) Then
                UpgradeLayout(layoutxml)
            End If

            ' hack to fix InstrumentPanel being moved to the end of DockManagerData
            '----------------------
            _frm.LayoutLoaded = False
            TryLockWindowUpdate(_frm.Handle)
            '----------------------

            _currentLayout = layout

            ' remove all currencies that are left
            Foundation.Utils.WriteToConsole("LoadLayout1: removeAllCurrenciesFromDisplay:", _write)
            ' Instruments are cleared before the dock state loads, so pairs from the previous
            ' layout don't carry over into the new one.
            ClsGlobalConfig.InstrumentViewedModel.ClearAll(Nothing)
            Foundation.Utils.WriteToConsole("LoadLayout2:  LoadDockState", _write)
            Dim layoutFw As New NDockingFrameworkState(_frm.dmgMain)
            layoutFw.Format = Nevron.Serialization.PersistencyFormat.Xml
            layoutFw.Load(layoutxml)

            Foundation.Utils.WriteToConsole("LoadLayout3:  :", _write)

            If IsDefaultFile(IO.Path.GetFileName(layout)) Then
                DeleteMenuItemEnabled(False)
            Else
                DeleteMenuItemEnabled(True)
            End If
            _layoutChanged = False
            ' The stored workspace name is written only after the file has loaded, so a failed
            ' load doesn't make this layout current.
            CurrentLayout = _currentLayout
            SetSaveMenuItem()
            SetTitle()
            _frm.LayoutChanged(RemovePath(layout))
            ' Database data is applied last, after the docking panels it fills have been restored.
            LoadLayoutFromDB(layout)
            Foundation.Utils.WriteToConsole("LoadLayout4", _write)
        Catch ex As Exception
            logger.AddLine(logger.MessageType.MsgError, "Layout Loading error: " & ex.StackTrace)
            Utilities.Utils.Msgbox(My.Resources.LayoutLoadFailed, MsgBoxStyle.OkOnly)

            ' Falling back only when the failed file wasn't the default stops endless recursion
            ' when the default file itself can't be loaded.
            If Not layoutxml.Equals(GetDefaultLayoutFile() & LayoutFileExt) Then
                LoadLayout(GetDefaultLayoutFile)
            End If
        Finally
            ' hack to fix InstrumentPanel being moved to the end of DockManagerData
            '----------------------
            _frm.LayoutLoaded = True
            TryLockWindowUpdate(IntPtr.Zero)
            '----------------------
        End Try
    End Sub

    ''' <summary>
    ''' Title is the application name, a dash and the layout name. The extension is added when
    ''' missing so RemovePath always gets a name ending in .xml.
    ''' </summary>
    Public Sub SetTitle()
        Dim title As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.APPLICATION_NAME, WhiteLabelSupport.WhitelabelSection.applicationWL, "")
        Dim currentLayoutFile As String = _currentLayout
        If Not _currentLayout.EndsWith(LayoutFileExt) Then currentLayoutFile += LayoutFileExt
        _frm.Text = title & " - " & RemovePath(currentLayoutFile, LayoutFileExt)
    End Sub

    Private Sub deleteLayout_Click(ByVal sender As Object, ByVal e As CommandEventArgs)
        DeleteLayout()
    End Sub

    ''' <summary>
    ''' Passes every file in the layout directory. AddSubMenuItem ignores files that aren't .xml.
    ''' </summary>
    Private Sub LoadLayoutEntries()
        Dim files() As String = IO.Directory.GetFiles(LocalStorageService.Instance.LayoutDirectoryPath)
        Dim i As Integer = 0
        For i = 0 To files.GetUpperBound(0)
            AddSubMenuItem(files(i))
        Next
    End Sub

    Private Sub saveitem_Click(ByVal sender As Object, ByVal e As CommandEventArgs)
        ' Overwrites the current layout's file and database data without asking.
        SaveLayoutFile(_currentLayout, True)
    End Sub

    ''' <summary>
    ''' An enabled Save means a custom layout is current and can be overwritten. Otherwise a name is
    ''' requested with closing True.
    ''' </summary>
    Public Sub SaveOnExit()
        If _frm.SaveToolStripMenuItem.Enabled Then
            SaveLayoutFile(_currentLayout, True)
        Else
            SaveAs(True)
        End If
    End Sub

    ''' <summary>
    ''' The clicked command's text is the layout name. Switching to a different layout first runs
    ''' SaveLayouts(False), so unsaved changes are saved or the user is asked.
    ''' </summary>
    Private Sub LoadMyLayoutHndlr(ByVal sender As Object, ByVal e As CommandEventArgs)
        Try
            Dim tsc As NCommand = CType(sender, NCommand)
            Foundation.Utils.WriteToConsole("LoadMyLayoutHndlr1", _write)
            Dim name As String = IO.Path.Combine(LocalStorageService.Instance.LayoutDirectoryPath, tsc.Properties.Text)
            If Not name.Equals(CurrentLayout) Then
                SaveLayouts(False)
            End If
            Foundation.Utils.WriteToConsole("LoadMyLayoutHndlr2", _write)
            LoadLayout(name)
            ClsGlobalConfig.TradeDisplayManager.RefreshCharts()
        Catch ex As Exception
            logger.AddLine(logger.MessageType.MsgError, "Exception in layoutmgr/LoadMyLayoutHndlr: " & ex.Message & "\\n\\r" & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the layout to show after a deletion: the default when the menu is empty, otherwise the
    ''' first .xml file GetFiles returns, which may be a default file. Afterwards it stores that
    ''' choice as the current workspace.
    ''' </summary>
    Private Sub GetNewLayout()
        Dim cnt As Integer = _frm.MyLayoutsToolStripMenuItem.Commands.Count
        Dim fn As String = GetDefaultLayoutFile()
        Dim foundit As Boolean = False
        If cnt = 0 Then
            _currentLayout = GetDefaultLayoutFile()

        Else
            Dim files() As String = IO.Directory.GetFiles(LocalStorageService.Instance.LayoutDirectoryPath)

            For Each name As String In files
                If name.EndsWith(LayoutFileExt) And Not foundit Then
                    fn = name.Remove(name.Length - LayoutFileExt.Length)
                    foundit = True
                End If
            Next
        End If
        LoadLayout(fn)
        HandleLastSavedLayout(Create)
    End Sub

End Class
