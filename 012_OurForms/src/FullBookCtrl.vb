Imports Nevron.UI.WinForm.Controls
Imports Utilities

''' <summary>
''' Shows two DataViews side by side, bids in NGridBid and offers in NGridOffer, and clears any cell
''' selection as soon as it happens. Only the two-argument constructor binds the views and hooks
''' selection clearing. On Load, unless the process is devenv.exe, the width is split between the
''' grids and column sorting is made programmatic. DesiredWidth re-splits the width. HeightFactor
''' sets row height and fonts and sizes the control to the header plus Utils.MaximumDepthShown rows.
''' Row height changes on the offer grid feed back into the same height calculation.
''' </summary>
Public Class FullBookCtrl

    ''' <summary>
    ''' Stays Nothing when the parameterless constructor is used, so the grids then have no data
    ''' source.
    ''' </summary>
    Private _bidView As DataView
    Private _offerView As DataView

    ''' <summary>
    ''' Base row height in pixels, scaled by the factor HeightFactor picks.
    ''' </summary>
    Const DefaultRowHeight As Integer = 22


    Public Event GridClickedEvent(ByVal rate As Double, ByVal amount As ULong, ByVal sd As QuickFixEngineConstants.SideType)

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub New(ByVal bidView As DataView, ByVal offerView As DataView)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me._bidView = bidView
        Me._offerView = offerView

        ' Must run after InitializeComponent, because the grids do not exist before it.
        Me.Init()
    End Sub

    Private Sub Init()

        NGridBid.DataSource = Me._bidView
        NGridOffer.DataSource = Me._offerView

        'Handle the Selectionchanged to clear the selection
        AddHandler NGridBid.SelectionChanged, AddressOf Selectionchanged
        ' One handler serves both grids and picks the grid by sender.
        AddHandler NGridOffer.SelectionChanged, AddressOf Selectionchanged

    End Sub

    Private Sub fullBookCtrl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Resize
        If Not System.IO.Path.GetFileName( _
            Process.GetCurrentProcess().MainModule.FileName).ToLower _
            = "devenv.exe" Then

            Me.ResizeGrids()

            'set the grid.columns sort mode to be programatic
            'if their selected columns don't sort 
            Dim i As Integer
            For i = 0 To NGridBid.Columns.Count - 1
                ' Programmatic mode stops a header click from sorting the bound view by itself.
                NGridBid.Columns(i).SortMode = DataGridViewColumnSortMode.Programmatic
            Next

            For i = 0 To NGridOffer.Columns.Count - 1
                NGridOffer.Columns(i).SortMode = DataGridViewColumnSortMode.Programmatic
            Next
        End If

        ' Runs even inside devenv.exe, so rows keep the heights set by HeightFactor.
        NGridOffer.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        NGridBid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

    End Sub

    Private Sub Selectionchanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If sender Is NGridBid Then
            NGridBid.ClearSelection()
        Else
            NGridOffer.ClearSelection()
        End If
    End Sub

    ''' <summary>
    ''' A click on a bid row asks to sell at that row's rate and one on an offer row to buy, for the
    ''' row's quantity as the book shows it; header clicks are ignored.
    ''' </summary>
    Private Sub GridCellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles NGridBid.CellClick, NGridOffer.CellClick
        If e.RowIndex < 0 Then Return
        Dim row As DataRowView = CType(CType(sender, DataGridView).Rows(e.RowIndex).DataBoundItem, DataRowView)
        If sender Is NGridBid Then
            RaiseEvent GridClickedEvent(CDbl(row("bid")), CULng(CDbl(row("qtybid"))), QuickFixEngineConstants.SideType.SELL)
        Else
            RaiseEvent GridClickedEvent(CDbl(row("offer")), CULng(CDbl(row("qtyoffer"))), QuickFixEngineConstants.SideType.BUY)
        End If
    End Sub

    ''' <summary>
    ''' Only the offer grid drives the height; HeightFactor gives both grids the same row height.
    ''' </summary>
    Private Sub RowHeightChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles NGridOffer.RowHeightChanged

        ResizeGridHeight(e.Row.Height)
    End Sub

    Private Sub ResizeGridHeight(ByVal rowheight As Integer)

        ' Row heights under 10 are ignored.
        If rowheight < 10 Then Exit Sub 'exclude the title row problem.

        ' For example, a 23-pixel header, 5 rows shown and 22-pixel rows give 23 + 110 = 133.
        Dim height As Integer = NGridOffer.ColumnHeadersHeight + Utils.MaximumDepthShown * rowheight

        If Me.Height <> height Then Me.Height = height

    End Sub



    Public Sub ResizeGrids()
        'Always let the parent decide the width as the parent panel widht

        'Resize the grid based on their parent width
        NGridBid.Width = Me.Width \ 2
        NGridOffer.Width = NGridBid.Width
        ' With Width 205 each grid gets 102 by integer division, and the offer grid starts at x =
        ' 102.
        NGridOffer.Left = NGridBid.Width

        Dim quarter As Integer = NGridBid.Width \ 2

        ' By designer column order, bid index 3 and offer index 1 are the price columns. For a
        ' 102-pixel grid, quarter is 51 and the price column gets 102 - 51 = 51. The Fill Qty
        ' columns take what is left.
        NGridBid.Columns(2).Width = quarter

        NGridBid.Columns(3).Width = NGridBid.Width - quarter

        NGridOffer.Columns(1).Width = quarter

        NGridOffer.Columns(2).Width = NGridBid.Width - quarter

    End Sub

    'set the width,update the columns
    Public WriteOnly Property DesiredWidth() As Integer

        Set(ByVal width As Integer)

            ' Set first, because ResizeGrids reads Me.Width.
            Me.Width = width

            'all the colums will adjust
            Me.ResizeGrids()

        End Set

    End Property

    'set the font size, and let the grid resize according to the font change
    Public WriteOnly Property HeightFactor() As Utilities.DisplaySize

        Set(ByVal size As Utilities.DisplaySize)

            ' Any size not listed below keeps these defaults: factor 1 and font 9.5.
            Dim dHdrSF As Double = 0.45, fontsize As Double = 9.5, factor As Double = 1
            Select Case size
                Case DisplaySize.EXTRALARGE

                    factor = Utils.XLARGE_FACTOR
                    fontsize = 12.5
                Case DisplaySize.LARGE

                    factor = Utils.LARGE_FACTOR
                    fontsize = 11
                Case DisplaySize.SMALL

                    factor = Utils.SMALL_FACTOR
                    fontsize = 8
            End Select

            ' The result is rounded to an Integer, so a factor of 1 gives 22.
            Dim iRowHt As Integer = CDec(DefaultRowHeight) * factor
            Dim fontSz As Single = fontsize

            'Font
            Me.NGridBid.RowTemplate.Height = iRowHt
            ' RowTemplate only affects rows added later; the loops below resize rows that already
            ' exist.
            Me.NGridOffer.RowTemplate.Height = iRowHt

            Me.NGridBid.ColumnHeadersDefaultCellStyle.Font = New Font("Trebuchet MS", fontSz, FontStyle.Regular)
            Me.NGridOffer.ColumnHeadersDefaultCellStyle.Font = New Font("Trebuchet MS", fontSz, FontStyle.Regular)

            Me.NGridBid.DefaultCellStyle.Font = New Font("Trebuchet MS", fontSz, FontStyle.Regular)
            Me.NGridOffer.DefaultCellStyle.Font = New Font("Trebuchet MS", fontSz, FontStyle.Regular)

            'Height and resize
            Me.ResizeGridHeight(iRowHt)

            Dim Nrow As DataGridViewRow
            For Each Nrow In Me.NGridOffer.Rows
                Nrow.Height = iRowHt
            Next
            For Each Nrow In Me.NGridBid.Rows
                Nrow.Height = iRowHt
            Next

        End Set

    End Property


End Class
