Imports System.IO
Imports Utilities
Imports Nevron.UI.WinForm.Controls

Partial Public Class FrmInstrumentAttributes
    Inherits Utilities.BaseForm

    ''' <summary>
    ''' Shared across all instances of the form, so the selected or unselected state of the preview
    ''' survives closing and reopening the dialog. PanelClicked flips it on every call.
    ''' </summary>
    Private Shared _active As Boolean = False

    ''' <summary>
    ''' Closes the form without saving. Colorchanged may already have written the
    ''' UseThemeInstruments flag.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()
    End Sub
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ApplyChanges()
    End Sub
    ''' <summary>
    ''' Saves each enabled section, then reloads branding in this form and in the main form. Saving
    ''' comes first so that the reload reads the new values.
    ''' </summary>
    Private Sub ApplyChanges()
        ' If Load removed every tab, nothing is saved and nothing is reloaded.
        If Me.TabControl1.TabPages.Count > 0 Then
            If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.PERMISSIONED_TO_CHANGE_CHART, "") Then
                WhiteLabelSupport.SetChartAttributes(btnChartBGColor.Color, btnChartFGColor.Color, btnChartGridColor.Color, btnChartUpTickColor.Color, btnChartDownTickColor.Color, btnChartBGColor2.Color)
            End If
            If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.PERMISSIONED_TO_CHANGE_INSTRUMENTS, "") Then
                ' WhiteLabelBoolean is a parameterised property here, and this assignment writes
                ' the checkbox into the instruments section.
                WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.ThemeItem.INSTRUMENT_USE_THEME, WhiteLabelSupport.WhitelabelSection.instrumentsWL, False) = cbxUseThemeInstruments.Checked
                ' The arguments are positional, so their order must match SetInstrumentAttributes.
                ' ColorCtrlBGSelected fills three slots and Nothing fills the ninth.
                WhiteLabelSupport.SetInstrumentAttributes(ColorCtrlText.Color, ColorCtrlBid.MyColor, ColorCtrlOffer.MyColor, ColorCtrlTitleBar.MyColor, _
                ColorCtrlTitleBarLeft.MyColor, ColorCtrlBGSelected.MyColor, _
                ColorCtrlBGSelected.MyColor, ColorCtrlBGSelected.MyColor, Nothing, ColorCtrl1TitleBarSelected.MyColor, ColorCtrlBuy.MyColor, ColorCtrlSell.MyColor, ColorCtrlBGPos.MyColor, ColorCtrlBorder.Color, ColorCtrlOneClick.MyColor)

            End If

            If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.PERMISSIONED_TO_CHANGE_BLOTTER, "") Then
                ' Blotter colours are read from each button's BackColor rather than from a Color
                ' property, so whatever sets these buttons must keep BackColor current.
                WhiteLabelSupport.SetBlotterAttributes(btnBlotterBackGroundEven.BackColor, _
                                           btnBlotterBackGroundOdd.BackColor, _
                                           btnBlotterForeGroundOdd.BackColor, _
                                            btnBlotterEvenForeGround.BackColor, _
                                          btnBlotterSelectedBackGround.BackColor, btnProfit.BackColor, btnLoss.BackColor, btnLong.BackColor, btnShort.BackColor, btnBlotterSelectedForeGround.BackColor)
                ' The news theme flag is saved only when the blotter feature is enabled, although
                ' Load reads it unconditionally.
                WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.ThemeItem.BLOTTER_USE_THEME, WhiteLabelSupport.WhitelabelSection.blotterWL, False) = Me.cbxNewsUseTheme.Checked
            End If
            If Me.TabControl1.TabPages.Contains(Me.TabPageApplication) Then
                WhiteLabelSupport.SetApplicationAttributes(Me.TextBoxName.Text)
            End If
            ' Reloading here and then in InitializeApp.o_frmModel pushes the saved values into
            ' this form's controls and into the main window.
            LoadWhiteLabel()
            InitializeApp.o_frmModel.LoadWhiteLabel()
        End If
    End Sub
    ''' <summary>
    ''' Returns the picked colour, or an empty Color if the user cancels. Callers can compare with
    ''' Nothing to tell the two cases apart.
    ''' </summary>
    Private Function ShowColorDialog(ByVal col As Color) As Color
        ColorDialog1.Color = col
        If ColorDialog1.ShowDialog = DialogResult.OK Then
            ShowColorDialog = ColorDialog1.Color
        Else
            ShowColorDialog = New Color
        End If
    End Function
    ''' <summary>
    ''' Returns the picked font, or Nothing on cancel. The shared FontDialog1 keeps the last font
    ''' that was set.
    ''' </summary>
    Private Function ShowFontDialog(ByVal fnt As Font) As Font
        FontDialog1.Font = fnt
        If FontDialog1.ShowDialog = DialogResult.OK Then
            ShowFontDialog = FontDialog1.Font
        Else
            ShowFontDialog = Nothing
        End If
    End Function

    Private Sub frmInstrumentAttributes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' This reads the host executable's file name. When it is the Visual Studio IDE at design
        ' time, settings access and tab pruning are skipped.
        Dim s As String = Path.GetFileName(System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName)
        ' Tracks the tallest remaining tab page. It starts at 0, so if every tab is removed the
        ' minimum height covers only the button and size panels.
        Dim mx As Integer
        If s.ToLower <> "devenv.exe" Then
            ' These cached defaults come from the instruments and blotter sections. Both blotter
            ' fields read BLOTTER_EVENBACKGROUND_COLOR.
            _offerDefaultClr = WhiteLabelSupport.WhiteLabelBackGroundColor(WhiteLabelSupport.ThemeItem.INSTRUMENT_ITEM_OFFERBUTTON_COLOR_N, WhiteLabelSupport.WhitelabelSection.instrumentsWL)
            _bidDefaultClr = WhiteLabelSupport.WhiteLabelBackGroundColor(WhiteLabelSupport.ThemeItem.INSTRUMENT_ITEM_BIDBUTTON_COLOR_N, WhiteLabelSupport.WhitelabelSection.instrumentsWL)
            _backGroundEvenClr = WhiteLabelSupport.WhiteLabelBackGroundColor(WhiteLabelSupport.ThemeItem.BLOTTER_EVENBACKGROUND_COLOR, WhiteLabelSupport.WhitelabelSection.blotterWL)
            _backGroundOddClr = WhiteLabelSupport.WhiteLabelBackGroundColor(WhiteLabelSupport.ThemeItem.BLOTTER_EVENBACKGROUND_COLOR, WhiteLabelSupport.WhitelabelSection.blotterWL)
            ' This runs before any tab is removed, so the count is the designer's full set of
            ' tabs. It also loads every colour control and wires their change handlers.
            WhiteLabelVisible(Me.TabControl1.TabPages.Count > 0)


            ' Each feature that WhiteLabelBoolean reports as disabled loses its tab. Each one that
            ' is kept raises mx to its page height.
            If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.PERMISSIONED_TO_CHANGE_INSTRUMENTS, "") = False Then
                TabControl1.TabPages.Remove(tbpInstruments)
            Else
                mx = Math.Max(tbpInstruments.Height, mx)
            End If

            If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.PERMISSIONED_TO_CHANGE_CHART, "") = False Then
                TabControl1.TabPages.Remove(tbpChart)

            Else
                mx = Math.Max(tbpChart.Height, mx)

            End If
            If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.PERMISSIONED_TO_CHANGE_THEME, "") = False Then
                TabControl1.TabPages.Remove(tbpThemes)

            Else
                mx = Math.Max(tbpThemes.Height, mx)

            End If
            ' The blotter flag controls the tab named tbpNews.
            If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.PERMISSIONED_TO_CHANGE_BLOTTER, "") = False Then
                TabControl1.TabPages.Remove(tbpNews)

            Else
                mx = Math.Max(tbpNews.Height, mx)

            End If

            If WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.WhiteLabelItem.CHANGE_APPLICATION_PRIVILEGE, "") = False Then
                TabControl1.TabPages.Remove(Me.TabPageApplication)

            Else
                mx = Math.Max(TabPageApplication.Height, mx)

            End If


            Me.TextBoxName.Text = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.APPLICATION_NAME, WhiteLabelSupport.WhitelabelSection.applicationWL, "")
            ' A width of 0 leaves the width free. The height covers the tallest kept tab plus both
            ' bottom panels. For example, a 300 tab, 40 buttons and 30 size panel give a minimum
            ' of 370.
            Me.MinimumSize = New Size(0, mx + TableLayoutPanelButtons.Height + TableLayoutPanelSize.Height)
            cbxUseThemeInstruments.Checked = WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.ThemeItem.INSTRUMENT_USE_THEME, WhiteLabelSupport.WhitelabelSection.instrumentsWL, False)
            SetTheme()

            ' Fixed placeholder letters fill the sample tile so only its colours matter. It is
            ' then made read-only and pinned.
            CurrencyItemCtrl1.CurrencyPair = "A"
            CurrencyItemCtrl1.TopRowDecorator.Text = "   B"
            CurrencyItemCtrl1.Bid2.Item.Text = "C"
            CurrencyItemCtrl1.Offer2.Item.Text = "D"
            CurrencyItemCtrl1.SellButton.Text = "E"
            CurrencyItemCtrl1.BuyButton.Text = "F"
            CurrencyItemCtrl1.PositionLabel.Item.Text = "G"
            CurrencyItemCtrl1.PriceDifference.Item.Text = "G"
            CurrencyItemCtrl1.SetReadOnly()
            ' The blotter table is editable only while the instrument theme box is unchecked.
            TableBlotter.Enabled = Not cbxUseThemeInstruments.Checked
            CurrencyItemCtrl1.Movable = False
            cbxWindowFrame.Items.Add(PredefinedFrame.Zero)
            cbxWindowFrame.Items.Add(PredefinedFrame.WhidbeyExtraRounded)
            cbxWindowFrame.Items.Add(PredefinedFrame.WhidbeyExtraSquare)
            cbxWindowFrame.Items.Add(PredefinedFrame.WhidbeyFormFrame)
            cbxWindowFrame.Items.Add(PredefinedFrame.WhidbeySlightlyRounded)
            cbxWindowFrame.Items.Add(PredefinedFrame.WhidbeySquare)
            cbxWindowFrame.Items.Add(PredefinedFrame.WhidbeyVeryRounded)
            cbxWindowFrame.Items.Add(PredefinedFrame.YellowGlazed)
            cbxWindowFrame.Items.Add(PredefinedFrame.Zack)
            ' The current frame is selected before the handler is attached, so this initial
            ' selection does not reach cbxWindowFrame_SelectedIndexChanged.
            cbxWindowFrame.SelectedItem = WhiteLabelSupport.WindowFrame
            AddHandler cbxWindowFrame.SelectedIndexChanged, AddressOf cbxWindowFrame_SelectedIndexChanged
        End If
        ' These lines run even at design time. Colorchanged paints the preview once with
        ' everything loaded above.
        cbxNewsUseTheme.Checked = WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.ThemeItem.BLOTTER_USE_THEME, WhiteLabelSupport.WhitelabelSection.blotterWL, False)
        Colorchanged()

    End Sub


    ''' <summary>
    ''' Toggles the shared _active flag. With the instrument theme on, it repaints the preview using
    ''' the selected title-bar fill when active and the normal one otherwise. With the theme off, it
    ''' flips the tile's own Active property.
    ''' </summary>
    Private Sub PanelClicked(ByVal mev As System.Windows.Forms.MouseEventArgs)
        Dim col2 As Nevron.UI.WinForm.Controls.NFillInfo = ColorCtrlBGSelected.MyColor
        Dim col3 As Nevron.UI.WinForm.Controls.NFillInfo = ColorCtrlTitleBar.MyColor

        _active = Not _active
        If _active = True Then
            col2 = ColorCtrlBGSelected.MyColor
            col3 = ColorCtrl1TitleBarSelected.MyColor
        End If
        If cbxUseThemeInstruments.Checked = True Then
            CurrencyItemCtrl1.SetColors(ColorCtrlTitleBarLeft.MyColor, col3, ColorCtrlBid.MyColor, ColorCtrlOffer.MyColor, ColorCtrlBuy.MyColor, ColorCtrlSell.MyColor, ColorCtrlBorder.Color, ColorCtrlText.Color, col2, ColorCtrlBGPos.MyColor)
        Else
            CurrencyItemCtrl1.Active = Not CurrencyItemCtrl1.Active
        End If

    End Sub
    Private Sub SetTheme()
        ' Shows the resource caption followed by the base scheme of the current palette.
        ' WhiteLabelSupport.Palette must be an NPalette or the cast throws.
        lblTheme.Text = My.Resources.Resources.currenttheme & "       " & (CType(WhiteLabelSupport.Palette, NPalette).BaseScheme).ToString()
        ChangeInstrumentButtonColors()
    End Sub
    ''' <summary>
    ''' Gated on IsActive. It saves the UseThemeInstruments flag immediately rather than waiting for
    ''' Apply, then repaints the sample tile from all colour controls.
    ''' </summary>
    Private Sub Colorchanged()
        If Me.IsActive Then
            WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.ThemeItem.INSTRUMENT_USE_THEME, WhiteLabelSupport.WhitelabelSection.instrumentsWL, False) = cbxUseThemeInstruments.Checked
            CurrencyItemCtrl1.SetColors(ColorCtrlTitleBarLeft.MyColor, ColorCtrlTitleBar.MyColor, ColorCtrlBid.MyColor, ColorCtrlOffer.MyColor, ColorCtrlBuy.MyColor, ColorCtrlSell.MyColor, ColorCtrlBorder.Color, ColorCtrlText.Color, ColorCtrlBGSelected.MyColor, ColorCtrlBGPos.MyColor)
        End If

    End Sub

    ''' <summary>
    ''' Shows or hides the tabs, sizes the form, and fills every colour control from the stored
    ''' settings. Hidden tabs give a height of 98; for example, a 400 tab gives 98 + 400 + 10 = 508.
    ''' </summary>
    Private Sub WhiteLabelVisible(ByVal vis As Boolean)
        TabControl1.Visible = vis
        If vis Then
            Me.Height = 98 + TabControl1.Height + 10
        Else
            Me.Height = 98

        End If

        ' Each chart colour is passed directly, so NewPalete sets it on the button and ignores the
        ' item argument.
        NewPalete(btnChartBGColor, Nothing, WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.CHART_BACKGROUND_COLOR, WhiteLabelSupport.WhitelabelSection.chartWL, 0))
        ' Where other calls pass 0 as the third argument, this one passes the start colour's ARGB
        ' value.
        NewPalete(btnChartBGColor2, Nothing, _
         WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.CHART_BACKGROUND_COLOR2, WhiteLabelSupport.WhitelabelSection.chartWL, WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.CHART_BACKGROUND_COLOR, WhiteLabelSupport.WhitelabelSection.chartWL, 0).ToArgb))
        NewPalete(btnChartFGColor, Nothing, WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.CHART_FOREGROUND_COLOR, WhiteLabelSupport.WhitelabelSection.chartWL, 0))
        NewPalete(btnChartGridColor, Nothing, WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.CHART_GRID_COLOR, WhiteLabelSupport.WhitelabelSection.chartWL, 0))
        NewPalete(btnChartUpTickColor, Nothing, WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.CHART_UPTICK_COLOR, WhiteLabelSupport.WhitelabelSection.chartWL, 0))
        NewPalete(btnChartDownTickColor, Nothing, WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.CHART_DOWNTICK_COLOR, WhiteLabelSupport.WhitelabelSection.chartWL, 0))

        Dim s As String

        s = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.INSTRUMENT_ITEM_SELECTED_BACKGROUND_COLOR_N, WhiteLabelSupport.WhitelabelSection.instrumentsWL, "")

        ' Selected background, title bar and title bar left take their fills from a stored string,
        ' while text and border are plain colours.
        ColorCtrlBGSelected.SetAttributes(s)

        ColorCtrlText.Color = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.INSTRUMENT_ITEM_TEXT_COLOR, WhiteLabelSupport.WhitelabelSection.instrumentsWL, 0)
        ColorCtrlBorder.Color = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.INSTRUMENT_ITEM_BORDER_COLOR_N, WhiteLabelSupport.WhitelabelSection.instrumentsWL, 0)
        s = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.INSTRUMENT_ITEM_TITLEBAR_CURR_COLOR_N, WhiteLabelSupport.WhitelabelSection.instrumentsWL, String.Empty)
        ColorCtrlTitleBarLeft.SetAttributes(s)
        ' Handlers are attached after the attributes load, so anything SetAttributes raises during
        ' loading does not reach Colorchanged. They are added on every call, so calling this
        ' method twice would repaint the preview more than once per change.
        AddHandler ColorCtrlTitleBarLeft.colorchanged, AddressOf Colorchanged
        s = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.INSTRUMENT_ITEM_TITLEBAR_COLOR_N, WhiteLabelSupport.WhitelabelSection.instrumentsWL, String.Empty)
        ColorCtrlTitleBar.SetAttributes(s)
        AddHandler ColorCtrlTitleBar.colorchanged, AddressOf Colorchanged
        AddHandler ColorCtrlBGSelected.colorchanged, AddressOf Colorchanged
        AddHandler ColorCtrlBid.colorchanged, AddressOf Colorchanged
        AddHandler ColorCtrlOffer.colorchanged, AddressOf Colorchanged
        AddHandler ColorCtrlBuy.colorchanged, AddressOf Colorchanged
        AddHandler ColorCtrlSell.colorchanged, AddressOf Colorchanged
        AddHandler ColorCtrl1TitleBarSelected.colorchanged, AddressOf Colorchanged
        AddHandler ColorCtrlBGPos.colorchanged, AddressOf Colorchanged

        ' Passes the stored news theme flag, the same one Load puts into cbxNewsUseTheme.
        ChangeBlotterColors(WhiteLabelSupport.WhiteLabelBoolean(WhiteLabelSupport.ThemeItem.BLOTTER_USE_THEME, WhiteLabelSupport.WhitelabelSection.blotterWL, False))
        ' c is left at its default value, so each of the four calls below reads its colour from
        ' the blotter section.
        Dim c As Color
        NewPalete(btnProfit, WhiteLabelSupport.ThemeItem.BLOTTER_PROFIT_COLOR, c)
        NewPalete(btnLoss, WhiteLabelSupport.ThemeItem.BLOTTER_LOSINGMONEY_COLOR, c)
        NewPalete(btnLong, WhiteLabelSupport.ThemeItem.LONG_POSITION_COLOR, c)
        NewPalete(btnShort, WhiteLabelSupport.ThemeItem.SHORT_POSITION_COLOR, c)

    End Sub
    ''' <summary>
    ''' A non-empty c is used as is. An empty Color makes the method read item from the blotter
    ''' section instead.
    ''' </summary>
    Private Sub NewPalete(ByVal btn As Nevron.UI.WinForm.Controls.NColorButton, ByVal item As WhiteLabelSupport.ThemeItem, ByVal c As Color)

        If c <> Nothing Then
            btn.Color = c
        Else
            btn.Color = WhiteLabelSupport.WhiteLabelColor(item, WhiteLabelSupport.WhitelabelSection.blotterWL, 0)

        End If

    End Sub


End Class
