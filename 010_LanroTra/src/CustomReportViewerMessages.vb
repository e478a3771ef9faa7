''' <summary>
''' Implements the Report Viewer's message interface by holding one String field per interface
''' member. The constructor seeds every field from another IReportViewerMessages implementation. The
''' write-only "o" properties each replace a single field. The read-only interface properties hand
''' the current field values back to whoever queries them. The instance therefore acts as a
''' changeable copy of the source texts, and nothing links it back to the source after construction.
''' </summary>
Public Class CustomReportViewerMessages
    Implements Microsoft.Reporting.WinForms.IReportViewerMessages
    ''' <summary>
    ''' Takes the texts to start from. Passing Nothing is allowed and leaves every field at Nothing
    ''' until a setter fills it. The source is read only here, so later changes in the source object
    ''' are never picked up by this instance.
    ''' </summary>
    Public Sub New(ByVal reportViewerMessages As Microsoft.Reporting.WinForms.IReportViewerMessages)

        ' Seeding happens inside the constructor, so a value set through an "o" property
        ' afterwards always overwrites the copied text rather than being overwritten by it.
        InitializeMessages(reportViewerMessages)

    End Sub

    ''' <summary>
    ''' Backing store shared by three groups of members: InitializeMessages writes all of these
    ''' fields, each "o" setter writes exactly one, and each interface getter reads exactly one. A
    ''' field that was neither copied nor set stays Nothing, and its interface property then returns
    ''' Nothing.
    ''' </summary>
    Dim _backButtonToolTip As String = Nothing
    Dim _backMenuItemText As String = Nothing
    Dim _changeCredentialsText As String = Nothing
    Dim _currentPageTextBoxToolTip As String = Nothing
    Dim _documentMapButtonToolTip As String = Nothing
    Dim _documentMapMenuItemText As String = Nothing
    Dim _exportButtonToolTip As String = Nothing
    Dim _exportMenuItemText As String = Nothing
    ''' <summary>
    ''' _falseValueText and _trueValueText are independent fields. Setting one never changes the
    ''' other, so a caller customising both must set each.
    ''' </summary>
    Dim _falseValueText As String = Nothing
    Dim _findButtonText As String = Nothing
    Dim _findButtonToolTip As String = Nothing
    Dim _findNextButtonText As String = Nothing
    Dim _findNextButtonToolTip As String = Nothing
    Dim _firstPageButtonToolTip As String = Nothing
    Dim _lastPageButtonToolTip As String = Nothing
    Dim _nextPageButtonToolTip As String = Nothing
    Dim _noMoreMatches As String = Nothing
    ''' <summary>
    ''' The three _nothing fields back the interface members whose names use Null (NullCheckBoxText,
    ''' NullCheckBoxToolTip, NullValueText). A search for the interface name will not find these
    ''' field names.
    ''' </summary>
    Dim _nothingCheckBoxText As String = Nothing
    Dim _nothingCheckBoxToolTip As String = Nothing
    Dim _nothingValueText As String = Nothing
    ''' <summary>
    ''' Holds the PageOf text exactly as supplied. No formatting or substitution is applied by this
    ''' class, either when copying or when returning it.
    ''' </summary>
    Dim _pageOf As String = Nothing
    Dim _pageSetupButtonToolTip As String = Nothing
    Dim _pageSetupMenuItemText As String = Nothing
    Dim _parameterAreaButtonToolTip As String = Nothing
    Dim _passwordPrompt As String = Nothing
    Dim _previousPageButtonToolTip As String = Nothing
    Dim _printButtonToolTip As String = Nothing
    Dim _printLayoutButtonToolTip As String = Nothing
    Dim _printLayoutMenuItemText As String = Nothing
    Dim _printMenuItemText As String = Nothing
    Dim _progressText As String = Nothing
    Dim _refreshButtonToolTip As String = Nothing
    Dim _refreshMenuItemText As String = Nothing
    Dim _searchTextBoxToolTip As String = Nothing
    ''' <summary>
    ''' _selectAll and _selectAValue differ by one letter. InitializeMessages, the setters and the
    ''' getters each pair them with the interface member of matching spelling. A mix-up here would
    ''' swap two visible texts without any compiler error.
    ''' </summary>
    Dim _selectAll As String = Nothing
    Dim _selectAValue As String = Nothing
    Dim _stopButtonToolTip As String = Nothing
    Dim _stopMenuItemText As String = Nothing
    Dim _textNotFound As String = Nothing
    Dim _totalPagesToolTip As String = Nothing
    Dim _trueValueText As String = Nothing
    Dim _userNamePrompt As String = Nothing
    Dim _viewReportButtonText As String = Nothing
    Dim _viewReportButtonToolTip As String = Nothing
    Dim _zoomControlToolTip As String = Nothing
    Dim _zoomMenuItemText As String = Nothing
    Dim _zoomToPageWidth As String = Nothing
    Dim _zoomToWholePage As String = Nothing

    ''' <summary>
    ''' Copies every interface property of the source into the field of the same meaning, one
    ''' assignment per member, 48 in all. The assignments do not depend on each other, so their
    ''' order does not matter. Supporting another interface member needs a field, a line here, a
    ''' setter and an implementing getter, keeping the four lists aligned.
    ''' </summary>
    Private Sub InitializeMessages(ByVal reportViewerMessages As Microsoft.Reporting.WinForms.IReportViewerMessages)
        ' With a Nothing source the whole block is skipped instead of failing, which is what lets
        ' the constructor accept Nothing.
        If reportViewerMessages IsNot Nothing Then
            ' Each source property is read once and the returned String is stored, so later
            ' queries of this instance never call back into the source.
            _backButtonToolTip = reportViewerMessages.BackButtonToolTip
            _backMenuItemText = reportViewerMessages.BackMenuItemText
            _changeCredentialsText = reportViewerMessages.ChangeCredentialsText
            _currentPageTextBoxToolTip = reportViewerMessages.CurrentPageTextBoxToolTip
            _documentMapButtonToolTip = reportViewerMessages.DocumentMapButtonToolTip
            _documentMapMenuItemText = reportViewerMessages.DocumentMapMenuItemText
            _exportButtonToolTip = reportViewerMessages.ExportButtonToolTip
            _exportMenuItemText = reportViewerMessages.ExportMenuItemText
            _falseValueText = reportViewerMessages.FalseValueText
            _findButtonText = reportViewerMessages.FindButtonText
            _findButtonToolTip = reportViewerMessages.FindButtonToolTip
            _findNextButtonText = reportViewerMessages.FindNextButtonText
            _findNextButtonToolTip = reportViewerMessages.FindNextButtonToolTip
            _firstPageButtonToolTip = reportViewerMessages.FirstPageButtonToolTip
            _lastPageButtonToolTip = reportViewerMessages.LastPageButtonToolTip
            _nextPageButtonToolTip = reportViewerMessages.NextPageButtonToolTip
            _noMoreMatches = reportViewerMessages.NoMoreMatches
            ' Source Null members land in the _nothing fields here. This line and the next two are
            ' the only places during seeding where the two spellings meet.
            _nothingCheckBoxText = reportViewerMessages.NullCheckBoxText
            _nothingCheckBoxToolTip = reportViewerMessages.NullCheckBoxToolTip
            _nothingValueText = reportViewerMessages.NullValueText
            _pageOf = reportViewerMessages.PageOf
            _pageSetupButtonToolTip = reportViewerMessages.PageSetupButtonToolTip
            _pageSetupMenuItemText = reportViewerMessages.PageSetupMenuItemText
            _parameterAreaButtonToolTip = reportViewerMessages.ParameterAreaButtonToolTip
            _passwordPrompt = reportViewerMessages.PasswordPrompt
            _previousPageButtonToolTip = reportViewerMessages.PreviousPageButtonToolTip
            _printButtonToolTip = reportViewerMessages.PrintButtonToolTip
            _printLayoutButtonToolTip = reportViewerMessages.PrintLayoutButtonToolTip
            _printLayoutMenuItemText = reportViewerMessages.PrintLayoutMenuItemText
            _printMenuItemText = reportViewerMessages.PrintMenuItemText
            _progressText = reportViewerMessages.ProgressText
            _refreshButtonToolTip = reportViewerMessages.RefreshButtonToolTip
            _refreshMenuItemText = reportViewerMessages.RefreshMenuItemText
            _searchTextBoxToolTip = reportViewerMessages.SearchTextBoxToolTip
            _selectAll = reportViewerMessages.SelectAll
            _selectAValue = reportViewerMessages.SelectAValue
            _stopButtonToolTip = reportViewerMessages.StopButtonToolTip
            _stopMenuItemText = reportViewerMessages.StopMenuItemText
            _textNotFound = reportViewerMessages.TextNotFound
            _totalPagesToolTip = reportViewerMessages.TotalPagesToolTip
            _trueValueText = reportViewerMessages.TrueValueText
            _userNamePrompt = reportViewerMessages.UserNamePrompt
            _viewReportButtonText = reportViewerMessages.ViewReportButtonText
            _viewReportButtonToolTip = reportViewerMessages.ViewReportButtonToolTip
            _zoomControlToolTip = reportViewerMessages.ZoomControlToolTip
            _zoomMenuItemText = reportViewerMessages.ZoomMenuItemText
            _zoomToPageWidth = reportViewerMessages.ZoomToPageWidth
            ' After the last copy, every field holds either the source's text or, where the source
            ' returned Nothing for that member, Nothing.
            _zoomToWholePage = reportViewerMessages.ZoomToWholePage
        End If
    End Sub
    ''' <summary>
    ''' Override setters: each one replaces a single field and nothing else. They have no Get, so
    ''' the current text is read back through the interface property of the same name without the
    ''' "o" prefix, here BackButtonToolTip.
    ''' </summary>
    WriteOnly Property oBackButtonToolTip() As String
        Set(ByVal value As String)
            ' No validation is done. Nothing or an empty string is stored as given, and a later
            ' assignment replaces an earlier one, so the last value written wins.
            _backButtonToolTip = value
        End Set
    End Property

    WriteOnly Property oBackMenuItemText() As String
        Set(ByVal value As String)
            _backMenuItemText = value
        End Set
    End Property

    ''' <summary>
    ''' Setting oChangeCredentialsText affects only ChangeCredentialsText. None of the setters
    ''' cascade into related fields.
    ''' </summary>
    WriteOnly Property oChangeCredentialsText() As String
        Set(ByVal value As String)
            _changeCredentialsText = value
        End Set
    End Property


    WriteOnly Property oCurrentPageTextBoxToolTip() As String
        Set(ByVal value As String)
            _currentPageTextBoxToolTip = value
        End Set
    End Property

    WriteOnly Property oDocumentMapButtonToolTip() As String
        Set(ByVal value As String)
            _documentMapButtonToolTip = value
        End Set
    End Property

    WriteOnly Property oDocumentMapMenuItemText() As String
        Set(ByVal value As String)
            _documentMapMenuItemText = value
        End Set
    End Property

    WriteOnly Property oExportButtonToolTip() As String
        Set(ByVal value As String)
            _exportButtonToolTip = value
        End Set
    End Property

    WriteOnly Property oExportMenuItemText() As String
        Set(ByVal value As String)
            _exportMenuItemText = value
        End Set
    End Property

    WriteOnly Property oFalseValueText() As String
        Set(ByVal value As String)
            _falseValueText = value
        End Set
    End Property

    WriteOnly Property oFindButtonText() As String
        Set(ByVal value As String)
            _findButtonText = value
        End Set
    End Property

    WriteOnly Property oFindButtonToolTip() As String
        Set(ByVal value As String)
            _findButtonToolTip = value
        End Set
    End Property

    WriteOnly Property oFindNextButtonText() As String
        Set(ByVal value As String)
            _findNextButtonText = value
        End Set
    End Property

    WriteOnly Property oFindNextButtonToolTip() As String
        Set(ByVal value As String)
            _findNextButtonToolTip = value
        End Set
    End Property

    WriteOnly Property oFirstPageButtonToolTip() As String
        Set(ByVal value As String)
            _firstPageButtonToolTip = value
        End Set
    End Property

    WriteOnly Property oLastPageButtonToolTip() As String
        Set(ByVal value As String)
            _lastPageButtonToolTip = value
        End Set
    End Property

    WriteOnly Property oNextPageButtonToolTip() As String
        Set(ByVal value As String)
            _nextPageButtonToolTip = value
        End Set
    End Property

    WriteOnly Property oNoMoreMatches() As String
        Set(ByVal value As String)
            _noMoreMatches = value
        End Set
    End Property

    ''' <summary>
    ''' Writes _nothingCheckBoxText, which is returned by the interface property NullCheckBoxText,
    ''' not by a property named after the field.
    ''' </summary>
    WriteOnly Property oNullCheckBoxText() As String
        Set(ByVal value As String)
            _nothingCheckBoxText = value
        End Set
    End Property

    WriteOnly Property oNullCheckBoxToolTip() As String
        Set(ByVal value As String)
            _nothingCheckBoxToolTip = value
        End Set
    End Property

    ''' <summary>
    ''' Writes _nothingValueText; the matching getter is NullValueText.
    ''' </summary>
    WriteOnly Property oNullValueText() As String
        Set(ByVal value As String)
            _nothingValueText = value
        End Set
    End Property

    ''' <summary>
    ''' Example: a source whose PageOf returns "of" seeds _pageOf with "of". After oPageOf = "von",
    ''' the PageOf getter returns "von", while every other getter still returns its seeded text.
    ''' </summary>
    WriteOnly Property oPageOf() As String
        Set(ByVal value As String)
            _pageOf = value
        End Set
    End Property

    WriteOnly Property oPageSetupButtonToolTip() As String
        Set(ByVal value As String)
            _pageSetupButtonToolTip = value
        End Set
    End Property

    WriteOnly Property oPageSetupMenuItemText() As String
        Set(ByVal value As String)
            _pageSetupMenuItemText = value
        End Set
    End Property

    WriteOnly Property oParameterAreaButtonToolTip() As String
        Set(ByVal value As String)
            _parameterAreaButtonToolTip = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the prompt caption only; no credential value passes through this class.
    ''' </summary>
    WriteOnly Property oPasswordPrompt() As String
        Set(ByVal value As String)
            _passwordPrompt = value
        End Set
    End Property

    WriteOnly Property oPreviousPageButtonToolTip() As String
        Set(ByVal value As String)
            _previousPageButtonToolTip = value
        End Set
    End Property

    WriteOnly Property oPrintButtonToolTip() As String
        Set(ByVal value As String)
            _printButtonToolTip = value
        End Set
    End Property

    WriteOnly Property oPrintLayoutButtonToolTip() As String
        Set(ByVal value As String)
            _printLayoutButtonToolTip = value
        End Set
    End Property

    WriteOnly Property oPrintLayoutMenuItemText() As String
        Set(ByVal value As String)
            _printLayoutMenuItemText = value
        End Set
    End Property

    WriteOnly Property oPrintMenuItemText() As String
        Set(ByVal value As String)
            _printMenuItemText = value
        End Set
    End Property

    WriteOnly Property oProgressText() As String
        Set(ByVal value As String)
            _progressText = value
        End Set
    End Property

    ''' <summary>
    ''' A button tooltip and the menu item text for the same action are separate fields, such as
    ''' RefreshButtonToolTip and RefreshMenuItemText. Customising one leaves the other at its seeded
    ''' text.
    ''' </summary>
    WriteOnly Property oRefreshButtonToolTip() As String
        Set(ByVal value As String)
            _refreshButtonToolTip = value
        End Set
    End Property

    WriteOnly Property oRefreshMenuItemText() As String
        Set(ByVal value As String)
            _refreshMenuItemText = value
        End Set
    End Property

    WriteOnly Property oSearchTextBoxToolTip() As String
        Set(ByVal value As String)
            _searchTextBoxToolTip = value
        End Set
    End Property

    ''' <summary>
    ''' Writes _selectAll, read back by SelectAll, not _selectAValue despite the similar name.
    ''' </summary>
    WriteOnly Property oSelectAll() As String
        Set(ByVal value As String)
            _selectAll = value
        End Set
    End Property

    ''' <summary>
    ''' Writes _selectAValue, read back through SelectAValue.
    ''' </summary>
    WriteOnly Property oSelectAValue() As String
        Set(ByVal value As String)
            _selectAValue = value
        End Set
    End Property

    WriteOnly Property oStopButtonToolTip() As String
        Set(ByVal value As String)
            _stopButtonToolTip = value
        End Set
    End Property

    WriteOnly Property oStopMenuItemText() As String
        Set(ByVal value As String)
            _stopMenuItemText = value
        End Set
    End Property

    WriteOnly Property oTextNotFound() As String
        Set(ByVal value As String)
            _textNotFound = value
        End Set
    End Property

    WriteOnly Property oTotalPagesToolTip() As String
        Set(ByVal value As String)
            _totalPagesToolTip = value
        End Set
    End Property

    WriteOnly Property oTrueValueText() As String
        Set(ByVal value As String)
            _trueValueText = value
        End Set
    End Property

    WriteOnly Property oUserNamePrompt() As String
        Set(ByVal value As String)
            _userNamePrompt = value
        End Set
    End Property

    WriteOnly Property oViewReportButtonText() As String
        Set(ByVal value As String)
            _viewReportButtonText = value
        End Set
    End Property

    WriteOnly Property oViewReportButtonToolTip() As String
        Set(ByVal value As String)
            _viewReportButtonToolTip = value
        End Set
    End Property

    WriteOnly Property oZoomControlToolTip() As String
        Set(ByVal value As String)
            _zoomControlToolTip = value
        End Set
    End Property

    WriteOnly Property oZoomMenuItemText() As String
        Set(ByVal value As String)
            _zoomMenuItemText = value
        End Set
    End Property

    WriteOnly Property oZoomToPageWidth() As String
        Set(ByVal value As String)
            _zoomToPageWidth = value
        End Set
    End Property

    ''' <summary>
    ''' Last of the setters. Every field declared above has exactly one setter, so each text can be
    ''' overridden on its own.
    ''' </summary>
    WriteOnly Property oZoomToWholePage() As String
        Set(ByVal value As String)
            _zoomToWholePage = value
        End Set
    End Property

#Region "Properties for IReportViewerMessages"

    ''' <summary>
    ''' Interface implementations: each getter returns its field unchanged, reflecting both seeding
    ''' and any later override. The getters never fall back to the source, so a field cleared by
    ''' assigning Nothing through its setter returns Nothing here.
    ''' </summary>
    ReadOnly Property BackButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.BackButtonToolTip
        Get
            ' Reads the field at call time, so a value set after construction is visible on the
            ' next read.
            Return _backButtonToolTip
        End Get
    End Property

    ReadOnly Property BackMenuItemText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.BackMenuItemText
        Get
            Return _backMenuItemText
        End Get
    End Property

    ReadOnly Property ChangeCredentialsText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ChangeCredentialsText
        Get
            Return _changeCredentialsText
        End Get
    End Property


    ReadOnly Property CurrentPageTextBoxToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.CurrentPageTextBoxToolTip
        Get
            Return _currentPageTextBoxToolTip
        End Get
    End Property

    ReadOnly Property DocumentMapButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.DocumentMapButtonToolTip
        Get
            Return _documentMapButtonToolTip
        End Get
    End Property

    ReadOnly Property DocumentMapMenuItemText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.DocumentMapMenuItemText
        Get
            Return _documentMapMenuItemText
        End Get
    End Property

    ReadOnly Property ExportButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ExportButtonToolTip
        Get
            Return _exportButtonToolTip
        End Get
    End Property

    ReadOnly Property ExportMenuItemText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ExportMenuItemText
        Get
            Return _exportMenuItemText
        End Get
    End Property

    ''' <summary>
    ''' Returned independently of TrueValueText; each reads only its own field.
    ''' </summary>
    ReadOnly Property FalseValueText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.FalseValueText
        Get
            Return _falseValueText
        End Get
    End Property

    ReadOnly Property FindButtonText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.FindButtonText
        Get
            Return _findButtonText
        End Get
    End Property

    ReadOnly Property FindButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.FindButtonToolTip
        Get
            Return _findButtonToolTip
        End Get
    End Property

    ReadOnly Property FindNextButtonText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.FindNextButtonText
        Get
            Return _findNextButtonText
        End Get
    End Property

    ReadOnly Property FindNextButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.FindNextButtonToolTip
        Get
            Return _findNextButtonToolTip
        End Get
    End Property

    ReadOnly Property FirstPageButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.FirstPageButtonToolTip
        Get
            Return _firstPageButtonToolTip
        End Get
    End Property

    ReadOnly Property LastPageButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.LastPageButtonToolTip
        Get
            Return _lastPageButtonToolTip
        End Get
    End Property

    ReadOnly Property NextPageButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.NextPageButtonToolTip
        Get
            Return _nextPageButtonToolTip
        End Get
    End Property

    ReadOnly Property NoMoreMatches() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.NoMoreMatches
        Get
            Return _noMoreMatches
        End Get
    End Property

    ''' <summary>
    ''' Reads _nothingCheckBoxText, completing the Null-to-nothing mapping begun in
    ''' InitializeMessages.
    ''' </summary>
    ReadOnly Property NullCheckBoxText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.NullCheckBoxText
        Get
            Return _nothingCheckBoxText
        End Get
    End Property

    ReadOnly Property NullCheckBoxToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.NullCheckBoxToolTip
        Get
            Return _nothingCheckBoxToolTip
        End Get
    End Property

    ''' <summary>
    ''' Reads _nothingValueText, the field written by oNullValueText.
    ''' </summary>
    ReadOnly Property NullValueText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.NullValueText
        Get
            Return _nothingValueText
        End Get
    End Property

    ''' <summary>
    ''' Returns _pageOf verbatim. Continuing the example above, after oPageOf = "von" this returns
    ''' "von".
    ''' </summary>
    ReadOnly Property PageOf() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.PageOf
        Get
            Return _pageOf
        End Get
    End Property

    ReadOnly Property PageSetupButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.PageSetupButtonToolTip
        Get
            Return _pageSetupButtonToolTip
        End Get
    End Property

    ReadOnly Property PageSetupMenuItemText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.PageSetupMenuItemText
        Get
            Return _pageSetupMenuItemText
        End Get
    End Property

    ReadOnly Property ParameterAreaButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ParameterAreaButtonToolTip
        Get
            Return _parameterAreaButtonToolTip
        End Get
    End Property

    ReadOnly Property PasswordPrompt() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.PasswordPrompt
        Get
            Return _passwordPrompt
        End Get
    End Property

    ReadOnly Property PreviousPageButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.PreviousPageButtonToolTip
        Get
            Return _previousPageButtonToolTip
        End Get
    End Property

    ReadOnly Property PrintButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.PrintButtonToolTip
        Get
            Return _printButtonToolTip
        End Get
    End Property

    ReadOnly Property PrintLayoutButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.PrintLayoutButtonToolTip
        Get
            Return _printLayoutButtonToolTip
        End Get
    End Property

    ReadOnly Property PrintLayoutMenuItemText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.PrintLayoutMenuItemText
        Get
            Return _printLayoutMenuItemText
        End Get
    End Property

    ReadOnly Property PrintMenuItemText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.PrintMenuItemText
        Get
            Return _printMenuItemText
        End Get
    End Property

    ReadOnly Property ProgressText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ProgressText
        Get
            Return _progressText
        End Get
    End Property

    ReadOnly Property RefreshButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.RefreshButtonToolTip
        Get
            Return _refreshButtonToolTip
        End Get
    End Property

    ReadOnly Property RefreshMenuItemText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.RefreshMenuItemText
        Get
            Return _refreshMenuItemText
        End Get
    End Property

    ReadOnly Property SearchTextBoxToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.SearchTextBoxToolTip
        Get
            Return _searchTextBoxToolTip
        End Get
    End Property

    ''' <summary>
    ''' Returns _selectAll; SelectAValue below reads the other, similarly named field.
    ''' </summary>
    ReadOnly Property SelectAll() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.SelectAll
        Get
            Return _selectAll
        End Get
    End Property

    ReadOnly Property SelectAValue() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.SelectAValue
        Get
            Return _selectAValue
        End Get
    End Property

    ReadOnly Property StopButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.StopButtonToolTip
        Get
            Return _stopButtonToolTip
        End Get
    End Property

    ReadOnly Property StopMenuItemText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.StopMenuItemText
        Get
            Return _stopMenuItemText
        End Get
    End Property

    ReadOnly Property TextNotFound() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.TextNotFound
        Get
            Return _textNotFound
        End Get
    End Property

    ReadOnly Property TotalPagesToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.TotalPagesToolTip
        Get
            Return _totalPagesToolTip
        End Get
    End Property

    ReadOnly Property TrueValueText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.TrueValueText
        Get
            Return _trueValueText
        End Get
    End Property

    ReadOnly Property UserNamePrompt() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.UserNamePrompt
        Get
            Return _userNamePrompt
        End Get
    End Property

    ReadOnly Property ViewReportButtonText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ViewReportButtonText
        Get
            Return _viewReportButtonText
        End Get
    End Property

    ReadOnly Property ViewReportButtonToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ViewReportButtonToolTip
        Get
            Return _viewReportButtonToolTip
        End Get
    End Property

    ReadOnly Property ZoomControlToolTip() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ZoomControlToolTip
        Get
            Return _zoomControlToolTip
        End Get
    End Property

    ReadOnly Property ZoomMenuItemText() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ZoomMenuItemText
        Get
            Return _zoomMenuItemText
        End Get
    End Property

    ReadOnly Property ZoomToPageWidth() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ZoomToPageWidth
        Get
            Return _zoomToPageWidth
        End Get
    End Property

    ''' <summary>
    ''' Final interface member. The region holds one getter per field, 48 in all, matching the 48
    ''' assignments in InitializeMessages and the 48 setters.
    ''' </summary>
    ReadOnly Property ZoomToWholePage() As String Implements Microsoft.Reporting.WinForms.IReportViewerMessages.ZoomToWholePage
        Get
            Return _zoomToWholePage
        End Get
    End Property

#End Region
End Class
