Imports System.IO
Imports Utilities
Imports Nevron.UI.WinForm.Controls
Imports Nevron.UI
Imports System.Drawing.Imaging
Imports Foundation

Partial Public Class FrmInstrumentAttributes
    Inherits Utilities.BaseForm

    ''' <summary>
    ''' Builds a flat custom palette whose Control, ControlDark and ControlLight are all one color,
    ''' then applies it to the button so the button face shows that color. The color is either the
    ''' one passed in or the color WhiteLabelSupport stores for item.
    ''' </summary>
    Private Sub NewPalete(btn As NButton, item As WhiteLabelSupport.ThemeItem, c As Color)
        Dim _newPalette As NPalette = New NUIPalette
        _newPalette.BaseScheme = ColorScheme.Custom
        _newPalette.BlendStyle = BlendStyle.Flat
        ' Nothing for a Color is the default value, Color.Empty. A caller that passes Nothing, as
        ' ChangeBlotterColors does, gets the stored theme color for item. Any real color wins, and
        ' item is then ignored.
        If (c <> Nothing) Then
            _newPalette.ControlDark = c
            _newPalette.ControlLight = c
            _newPalette.Control = c
        Else
            _newPalette.ControlDark = WhiteLabelSupport.WhiteLabelColor(item, WhiteLabelSupport.WhitelabelSection.blotterWL)
            _newPalette.ControlLight = WhiteLabelSupport.WhiteLabelColor(item, WhiteLabelSupport.WhitelabelSection.blotterWL)
            _newPalette.Control = WhiteLabelSupport.WhiteLabelColor(item, WhiteLabelSupport.WhitelabelSection.blotterWL)
        End If

        ' Inheritance is switched to Merge only for the ApplyPalette call and is set back to None
        ' right after. The button keeps that setting from then on.
        btn.PaletteInheritance = PaletteInheritance.Merge
        btn.ApplyPalette(_newPalette)
        btn.PaletteInheritance = PaletteInheritance.None

    End Sub

    ''' <summary>
    ''' GeneratePackage raises WhiteLabelChangeEvent with this signature. It passes the logo's
    ''' data-directory path first and the icon's second, so handlers must keep that order.
    ''' </summary>
    Public Delegate Sub WhiteLabelChangeEventEventHandler(logo As String, icon As String)

    ''' <summary>
    ''' InitializeStaticData must run after InitializeComponent, because it writes captions onto the
    ''' controls that InitializeComponent creates.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeStaticData()

    End Sub

    ''' <summary>
    ''' Sets every visible caption from the localized resource strings, so the language follows the
    ''' resource culture. It only sets text and touches no colors or theme state.
    ''' </summary>
    Private Sub InitializeStaticData()
        btnOK.Text = My.Resources.Resources.ok
        Me.Text = My.Resources.Resources.appearance
        btnApply.Text = My.Resources.Resources.apply
        btnCancel.Text = My.Resources.Resources.cancel
        btnModifyTheme.Text = My.Resources.Resources.modify
        lblWindowFrame.Text = My.Resources.Resources.windowframe
        cbxUseThemeInstruments.Text = My.Resources.Resources.usetheme
        cbxNewsUseTheme.Text = My.Resources.Resources.usetheme


        'Instruments
        lblBorderColor.Text = My.Resources.Resources.bordercolor
        ' The label text is composed rather than taken whole from a resource: a literal "B (" is
        ' joined to the localized word for selected and a closing bracket.
        lblBSelected.Text = "B (" & My.Resources.Resources.selected & ")"
        lblChartUpTickColor.Text = My.Resources.Resources.uptickcolor
        lblCurrency.Text = My.Resources.Resources.downtickcolor

        'Charts
        lblChartBGColor.Text = My.Resources.Resources.backgroundcolor
        lblChartBGColor2.Text = My.Resources.Resources.backgroundcolor2
        lblChartFGColor.Text = My.Resources.Resources.foregroundcolor
        lblChartGridColor.Text = My.Resources.Resources.gridcolor


        ' All color-picker buttons share the same localized "change" caption. The label beside
        ' each button tells them apart.
        btnChartBGColor.Text = My.Resources.Resources.change
        btnChartBGColor2.Text = My.Resources.Resources.change
        btnChartDownTickColor.Text = My.Resources.Resources.change
        btnChartFGColor.Text = My.Resources.Resources.change
        btnChartGridColor.Text = My.Resources.Resources.change
        btnChartUpTickColor.Text = My.Resources.Resources.change

        'Trade blotter
        btnBlotterBackGroundEven.Text = My.Resources.Resources.change
        btnBlotterBackGroundOdd.Text = My.Resources.Resources.change
        btnBlotterEvenForeGround.Text = My.Resources.Resources.change
        btnBlotterForeGroundOdd.Text = My.Resources.Resources.change
        btnBlotterSelectedBackGround.Text = My.Resources.Resources.change
        btnBlotterSelectedForeGround.Text = My.Resources.Resources.change
        btnProfit.Text = My.Resources.Resources.change
        btnLoss.Text = My.Resources.Resources.change
        btnLong.Text = My.Resources.Resources.change
        btnShort.Text = My.Resources.Resources.change

        lblProfit.Text = My.Resources.Resources.profit
        lblLoss.Text = My.Resources.Resources.loss
        lblLong.Text = My.Resources.Resources.longposition
        lblShort.Text = My.Resources.Resources.shortposition

        lblDownTickColor.Text = My.Resources.Resources.downtickcolor
        lblBlotterBackGroundEven.Text = My.Resources.Resources.lblblotterbackgroundeven
        lblBlotterBackGroundOdd.Text = My.Resources.Resources.lblblotterbackgroundodd
        lblBlotterForeGroundOdd.Text = My.Resources.Resources.lblblotteroddforeground
        lblBlotterForeGroundEven.Text = My.Resources.Resources.lblblotterevenforeground
        lblBlotterSelectedBackGround.Text = My.Resources.Resources.lblblotterselectedbackground
        lblBlotterSelectedForeGround.Text = My.Resources.Resources.foregroundselected

        tbpThemes.Text = My.Resources.Resources.themes
        tbpInstruments.Text = My.Resources.Resources.tbpinstruments
        tbpChart.Text = My.Resources.Resources.chart
        tbpNews.Text = My.Resources.Resources.blotter
        GroupBoxProfitLossBkg.Text = My.Resources.Resources.profitlossbackground
        GroupBoxShortLong.Text = My.Resources.Resources.shortlongbackground
    End Sub

    ''' <summary>
    ''' Changes are applied before Close, so the form is still open and its controls are readable
    ''' while ApplyChanges runs.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ApplyChanges()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Passes the button's current BackColor to ShowColorDialog. A result equal to Nothing
    ''' (Color.Empty) is treated as no choice and leaves the button unchanged. Any other color is
    ''' painted onto the button through NewPalete. Because a real color is passed, ThemeItem.White
    ''' is never used to look up a color here. The chosen color lives only in the button's palette.
    ''' </summary>
    Private Sub GetButtonColor(sender As NButton)
        Dim color As Color = ShowColorDialog(sender.BackColor)
        If color <> Nothing Then
            NewPalete(sender, WhiteLabelSupport.ThemeItem.White, color)
        End If
    End Sub

    ''' <summary>
    ''' A Nothing result from ShowFontDialog leaves the button's font as it was. Otherwise the
    ''' returned Font replaces it.
    ''' </summary>
    Private Sub GetButtonFont(sender As Button)
        Dim font As Font = ShowFontDialog(sender.Font)
        If font IsNot Nothing Then
            sender.Font = font
        End If
    End Sub

    ''' <summary>
    ''' Each blotter color button routes to GetButtonColor. Sender arrives as Object and is narrowed
    ''' to NButton at run time, so only an NButton may be wired to these handlers.
    ''' </summary>
    Private Sub btnBlotterBackGroundOdd_Click(sender As Object, e As EventArgs) Handles btnBlotterBackGroundOdd.Click
        GetButtonColor(sender)
    End Sub

    Private Sub btnBlotterBackGroundEven_Click(sender As Object, e As EventArgs) Handles btnBlotterBackGroundEven.Click
        GetButtonColor(sender)
    End Sub

    Private Sub btnBlotterForeGroundOdd_Click(sender As Object, e As EventArgs) Handles btnBlotterForeGroundOdd.Click
        GetButtonColor(sender)
    End Sub

    Private Sub btnBlotterEvenForeGround_Click(sender As Object, e As EventArgs) Handles btnBlotterEvenForeGround.Click
        GetButtonColor(sender)
    End Sub

    Private Sub btnBlotterSelectedBackGround_Click(sender As Object, e As EventArgs) Handles btnBlotterSelectedBackGround.Click
        GetButtonColor(sender)
    End Sub

    Private Sub btnBlotterSelectedForeGround_Click(sender As Object, e As EventArgs) Handles btnBlotterSelectedForeGround.Click
        GetButtonColor(sender)
    End Sub

    ''' <summary>
    ''' Picks the file filter from type. Only the exact, case-sensitive string "Icon" gets the .ico
    ''' filter, and any other value, such as the "logo" passed by btnLogo_Click, gets the .png
    ''' filter. The result is the chosen full path, or "" when the dialog is not confirmed with OK.
    ''' </summary>
    Private Function GetPath(type As String) As String

        Dim sReturn As String = ""

        If type = "Icon" Then
            OpenFileDialog1.Filter = "Icon files (*.ico)|*.ico"
        Else
            OpenFileDialog1.Filter = "Logo files (*.png)|*.png"
        End If

        Dim res As DialogResult = OpenFileDialog1.ShowDialog()
        ' RestoreDirectory is set after the dialog has returned, so it takes effect on later calls
        ' that reuse the same OpenFileDialog1.
        OpenFileDialog1.RestoreDirectory = True

        If res = DialogResult.OK Then

            sReturn = OpenFileDialog1.FileName

        End If
        Return sReturn
    End Function

    ''' <summary>
    ''' The icon path is only replaced when a file was chosen. Cancelling leaves the previous text
    ''' in TextBoxIcon.
    ''' </summary>
    Private Sub btnIcon_Click(sender As Object, e As EventArgs) Handles btnIcon.Click
        Dim wd As String = GetPath("Icon")
        If Not String.IsNullOrEmpty(wd) Then
            TextBoxIcon.Text = wd
        End If
    End Sub

    ''' <summary>
    ''' The logo path is only replaced when a file was chosen. A name ending in ".ico" is refused
    ''' with a message.
    ''' </summary>
    Private Sub btnLogo_Click(sender As Object, e As EventArgs) Handles btnLogo.Click
        Dim wd As String = GetPath("logo")

        If Not String.IsNullOrEmpty(wd) Then
            'Check to se if user selects a png file only
            Dim fileName As String = Foundation.Utils.RemovePath(wd, "")
            ' The extension is taken from the first dot of the bare file name. "brand.png" gives
            ' index 5 and ".png", which is accepted. "brand.ico" gives ".ico" and shows the error.
            ' "brand.v2.ico" gives ".v2.ico", which is not equal to ".ico" and is accepted.
            Dim index As Integer = fileName.IndexOf(".")
            Dim ext As String = fileName.Substring(index)
            If ext = ".ico" Then
                MessageBox.Show(My.Resources.Resources.logosupperr)
            Else
                TextBoxLogo.Text = wd
            End If

            'end of check correct format
        End If
    End Sub

    ''' <summary>
    ''' Required fields are checked in the order name, logo, icon. Only the first empty one is
    ''' highlighted yellow, and the handler stops there, so a second click is needed to see the next
    ''' missing field. The yellow is cleared only by a successful GeneratePackage.
    ''' </summary>
    Private Sub btnGeneratePackage_Click(sender As Object, e As EventArgs) Handles btnGeneratePackage.Click
        If String.IsNullOrEmpty(TextBoxName.Text) Then
            TextBoxName.BackColor = Color.Yellow
            Exit Sub
        ElseIf String.IsNullOrEmpty(TextBoxLogo.Text) Then
            TextBoxLogo.BackColor = Color.Yellow
            Exit Sub
        ElseIf String.IsNullOrEmpty(TextBoxIcon.Text) Then
            TextBoxIcon.BackColor = Color.Yellow
            Exit Sub
        End If

        GeneratePackage()

    End Sub

    ''' <summary>
    ''' Builds the package folder on the desktop under the name typed in TextBoxName, with a "My
    ''' Layouts" subfolder. It then copies in order the theme file, the icon, the logo, the layouts
    ''' and the database. The icon and logo are also copied into the data directory, and
    ''' WhiteLabelChangeEvent is raised with those copies. _section tracks the current stage, so a
    ''' failure stops the remaining copies and names the stage in lblResult. The files already
    ''' copied stay in place.
    ''' </summary>
    Private Sub GeneratePackage()
        Dim tempStr As String
        Dim fileName As String
        Dim DestLogo As String
        Dim DestIcon As String
        Dim newFile As String
        Dim newDir As String
        Dim aFiles As String()
        Dim fileNames As String()

        Dim myd As String
        Dim pathString As String = ""
        Dim newPath As String

        ' The result label is made visible before any work, so both the error text and the success
        ' text set later are shown.
        lblResult.Visible = True

        ' _section is set before each stage so the catch block can say which step failed. It
        ' starts as "Package folder" for the folder setup.
        Dim _section As String = "Package folder"
        Try
        'Create a directory in Desktop
        pathString = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), TextBoxName.Text)

        ' newPath is the "My Layouts" folder inside the package. The layout files are copied there
        ' later.
        newPath = System.IO.Path.Combine(pathString, "My Layouts")

        ' A fresh folder is created when none exists. An existing folder with the same name is
        ' reused after its files are cleared.
        If Not (System.IO.Directory.Exists(pathString)) Then
            Dim di As System.IO.DirectoryInfo = System.IO.Directory.CreateDirectory(pathString)
            'If attributes are not set the IPS cannot be copied
            System.IO.File.SetAttributes(di.FullName, FileAttributes.Normal)
        Else
            'empty folder if exists
            aFiles = System.IO.Directory.GetFiles(pathString)
            ' Only the top-level files are removed, because GetFiles does not list subfolders. An
            ' existing "My Layouts" folder and its contents survive. The attributes are reset
            ' first because File.Delete refuses read-only files.
            For Each fileName In aFiles
                File.SetAttributes(fileName, FileAttributes.Normal)
                File.Delete(fileName)
            Next
        End If

        ' The layouts subfolder is created only when it is missing, which also covers a package
        ' folder reused from an earlier run.
        If (Not System.IO.Directory.Exists(newPath)) Then
            Dim ds As System.IO.DirectoryInfo = System.IO.Directory.CreateDirectory(newPath)
            'If attributes are not set the IPS cannot be copied
            System.IO.File.SetAttributes(ds.FullName, FileAttributes.Normal)
        End If

            _section = "Config file"
            'Set the attributes in xml files
            WhiteLabelSupport.SetApplicationAttributes(TextBoxName.Text)
            'copy theme.xml file from current directory
            tempStr = LocalStorageService.Instance.ThemeFilePath
            ' The theme file always gets the fixed name theme.xml in the package, whatever the
            ' source file is called, and an existing one is overwritten.
            fileName = System.IO.Path.Combine(pathString, "theme.xml")
            System.IO.File.Copy(tempStr, fileName, True)

            _section = "Icon"
            'Copy Icon
            tempStr = TextBoxIcon.Text
            ' The icon keeps its own file name inside the package.
            fileName = pathString + System.IO.Path.DirectorySeparatorChar + Foundation.Utils.RemovePath(tempStr, "")
            System.IO.File.Copy(tempStr, fileName, True)
            'Copy Icon to application directory 
            fileName = Utilities.Utils.DataDirectory + System.IO.Path.DirectorySeparatorChar + Foundation.Utils.RemovePath(tempStr, "")
            ' When a file of that name already exists in the data directory, "new" is inserted
            ' before ".ico", so "app.ico" becomes "appnew.ico". A later run that finds "app.ico"
            ' again maps to the same "appnew.ico" and overwrites it.
            If System.IO.File.Exists(fileName) Then
                fileName = fileName.Replace(".ico", "new" & ".ico")
            End If

            ' DestIcon keeps the final data-directory path, and that path is what the event hands
            ' on.
            DestIcon = fileName
            'remove read only
            Try
                ' The target is usually absent after a rename, and SetAttributes then throws. The
                ' empty catch lets the copy go ahead anyway.
                System.IO.File.SetAttributes(fileName, FileAttributes.Normal)
            Catch ex As Exception
            End Try


            ' Overwrite is allowed, so a target cleared of its read-only flag above is replaced.
            System.IO.File.Copy(tempStr, fileName, True)

            _section = "Logo"
            'Copy Logo
            tempStr = TextBoxLogo.Text
            ' The logo keeps its own file name inside the package.
            fileName = pathString + System.IO.Path.DirectorySeparatorChar + Foundation.Utils.RemovePath(tempStr, "")
            System.IO.File.Copy(tempStr, fileName, True)
            'Copy Logo to application directory 
            fileName = Utilities.Utils.DataDirectory + System.IO.Path.DirectorySeparatorChar + Foundation.Utils.RemovePath(tempStr, "")
            ' When a file of that name already exists in the data directory, "new" is inserted
            ' before ".png", so "logo.png" becomes "logonew.png".
            If System.IO.File.Exists(fileName) Then
                fileName = fileName.Replace(".png", "new" & ".png")
            End If
            ' DestLogo is the path passed first in the event.
            DestLogo = fileName
            'remove read only
            Try
                System.IO.File.SetAttributes(fileName, FileAttributes.Normal)
            Catch ex As Exception
            End Try
            ' The event is raised only after both data-directory copies have succeeded.
            System.IO.File.Copy(tempStr, fileName, True)
            'invoke event to change logo and icon
            RaiseEvent WhiteLabelChangeEvent(DestLogo, DestIcon)
            'copy layout folder to new folder
            'get current directory
            _section = "Layouts"
            myd = System.IO.Path.Combine(Application.StartupPath, "My Layouts")
            ' The layouts are read from "My Layouts" under Application.StartupPath, not from the
            ' data directory. Only top-level files are taken.
            fileNames = System.IO.Directory.GetFiles(myd)
            ' The attribute reset is applied to the source folder itself, not to each file.
            File.SetAttributes(myd, FileAttributes.Normal)
            newDir = newPath
            For Each fileName In fileNames
                ' tempStr is rebuilt from the folder and the bare name, which gives the same path
                ' GetFiles returned. newFile places the file under the same name in the package's
                ' layouts folder.
                tempStr = myd + System.IO.Path.DirectorySeparatorChar + Foundation.Utils.RemovePath(fileName, "")
                newFile = newDir + System.IO.Path.DirectorySeparatorChar + Foundation.Utils.RemovePath(fileName, "")
                System.IO.File.Copy(tempStr, newFile, True)
            Next
            _section = "Database"
            tempStr = LocalStorageService.Instance.DatabasePath
            ' The database is always stored under the fixed name modelTraderPlugin.db3, whatever
            ' the source path is called.
            fileName = System.IO.Path.Combine(pathString, "modelTraderPlugin.db3")
            System.IO.File.Copy(tempStr, fileName, True)
        Catch ex As Exception
            ' The log receives the message and the stack trace, while the label shows the full
            ' exception text behind the stage name. Exit Sub skips the success text and leaves any
            ' yellow highlights as they were.
            logger.AddLine(logger.MessageType.Exception, "Exception in frmInstrumentAttributes/GeneratePackage: " & ex.Message & vbCrLf & ex.StackTrace)
            lblResult.Text = "Error copying " & _section & ": " & ex.ToString()
            Exit Sub
        End Try

        ' Reaching this point means every copy succeeded, so the three input boxes go back to
        ' white.
        lblResult.Text = "Package generated in " & pathString
        TextBoxName.BackColor = Color.White
        TextBoxLogo.BackColor = Color.White
        TextBoxIcon.BackColor = Color.White



    End Sub

    Private Sub Preview()


    End Sub


    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs)
        Preview()
    End Sub

    ''' <summary>
    ''' Handles btnModifyTheme. _palette is created on first use and then filled with a copy of
    ''' every listed property of the form's current Palette, so the editor opens on the appearance
    ''' now shown. On OK, the edited palette becomes the white-label palette and FormPalette, the
    ''' model form reloads its white label, and SetTheme runs. On any other result, _palette is
    ''' dropped, and the next click starts from a new copy.
    ''' </summary>
    Private Sub btnModifyTheme_Click(sender As Object, e As EventArgs) Handles btnModifyTheme.Click
        If _palette Is Nothing Then
            _palette = New NUIPalette
        End If



        '' Copy all the values
        '' Or you can just copy the values that fit your need,
        _palette.BaseScheme = Palette.BaseScheme
        _palette.Border = Palette.Border
        _palette.Caption = Palette.Caption
        _palette.CaptionText = Palette.CaptionText
        _palette.CheckedDark = Palette.CheckedDark
        _palette.CheckedLight = Palette.CheckedLight
        _palette.Control = Palette.Control
        _palette.ControlBorder = Palette.ControlBorder
        _palette.ControlDark = Palette.ControlDark
        _palette.ControlLight = Palette.ControlLight
        _palette.ControlText = Palette.ControlText
        _palette.Highlight = Palette.Highlight
        _palette.HighlightDark = Palette.HighlightDark
        _palette.HighlightLight = Palette.HighlightLight
        _palette.HighlightText = Palette.HighlightText
        _palette.Menu = Palette.Menu
        _palette.MenuText = Palette.MenuText
        _palette.PressedDark = Palette.PressedDark
        _palette.PressedLight = Palette.PressedLight
        _palette.Scheme = Palette.Scheme
        _palette.SecondaryBorder = Palette.SecondaryBorder
        _palette.SelectedBorder = Palette.SelectedBorder
        _palette.Window = Palette.Window
        _palette.WindowText = Palette.WindowText
        _palette.BlendStyle = Palette.BlendStyle

        'get dialog result
        Dim res As DialogResult = _palette.ShowEditor()

        If res = DialogResult.OK Then
            If _palette IsNot Nothing Then
                WhiteLabelSupport.Palette = _palette
                Me.FormPalette = _palette
            End If

            ' The model form reloads only after WhiteLabelSupport.Palette holds the new palette,
            ' so it picks up the edited colors.
            InitializeApp.o_frmModel.LoadWhiteLabel()
            SetTheme()
        Else
            _palette = Nothing

        End If


    End Sub

    ''' <summary>
    ''' The short, long, loss and profit buttons share GetButtonColor, so each keeps its picked
    ''' color in its own palette.
    ''' </summary>
    Private Sub btnShort_Click_1(sender As Object, e As EventArgs) Handles btnShort.Click
        GetButtonColor(sender)
    End Sub

    Private Sub btnLong_Click_1(sender As Object, e As EventArgs) Handles btnLong.Click
        GetButtonColor(sender)
    End Sub

    Private Sub btnLoss_Click_1(sender As Object, e As EventArgs) Handles btnLoss.Click
        GetButtonColor(sender)
    End Sub

    Private Sub btnProfit_Click_1(sender As Object, e As EventArgs) Handles btnProfit.Click
        GetButtonColor(sender)
    End Sub

    ''' <summary>
    ''' When the theme is used, the blotter buttons show palette colors and TableBlotter is
    ''' disabled, so no individual color can be picked. Unchecking restores the stored blotter
    ''' colors and enables the table again.
    ''' </summary>
    Private Sub cbxNewsUseTheme_CheckedChanged(sender As Object, e As EventArgs) Handles cbxNewsUseTheme.CheckedChanged
        ChangeBlotterColors(cbxNewsUseTheme.Checked)
        TableBlotter.Enabled = Not cbxNewsUseTheme.Checked
    End Sub

    ''' <summary>
    ''' Handles cbxUseThemeInstruments. The checkbox state is read inside
    ''' ChangeInstrumentButtonColors rather than passed in.
    ''' </summary>
    Private Sub cbxUseThemeInstruments_CheckedChanged(sender As Object, e As EventArgs) Handles cbxUseThemeInstruments.CheckedChanged
        ChangeInstrumentButtonColors()
    End Sub

    ''' <summary>
    ''' With useTheme, colors come from the current white-label palette. Both background buttons get
    ''' Window, both text buttons get ControlText, the selected background gets HighlightDark and
    ''' the selected text gets HighlightText. ThemeItem.Gallery is only used if that palette color
    ''' is Color.Empty. Without useTheme, Nothing is passed, so each button shows the color stored
    ''' for its own ThemeItem.
    ''' </summary>
    Private Sub ChangeBlotterColors(useTheme As Boolean)
        Dim _Palette As NUIPalette
        Dim clr As Color

        If useTheme Then
            _Palette = WhiteLabelSupport.Palette
            NewPalete(btnBlotterBackGroundEven, WhiteLabelSupport.ThemeItem.Gallery, _Palette.Window)
            NewPalete(btnBlotterBackGroundOdd, WhiteLabelSupport.ThemeItem.Gallery, _Palette.Window)
            NewPalete(btnBlotterForeGroundOdd, WhiteLabelSupport.ThemeItem.Gallery, _Palette.ControlText)
            NewPalete(btnBlotterEvenForeGround, WhiteLabelSupport.ThemeItem.Gallery, _Palette.ControlText)
            NewPalete(btnBlotterSelectedBackGround, WhiteLabelSupport.ThemeItem.Gallery, _Palette.HighlightDark)
            NewPalete(btnBlotterSelectedForeGround, WhiteLabelSupport.ThemeItem.Gallery, _Palette.HighlightText)
        Else
            NewPalete(btnBlotterBackGroundEven, WhiteLabelSupport.ThemeItem.BLOTTER_EVENBACKGROUND_COLOR, Nothing)
            NewPalete(btnBlotterBackGroundOdd, WhiteLabelSupport.ThemeItem.BLOTTER_ODDBACKGROUND_COLOR, Nothing)
            NewPalete(btnBlotterForeGroundOdd, WhiteLabelSupport.ThemeItem.BLOTTER_ODDFOREGROUND_COLOR, Nothing)
            NewPalete(btnBlotterEvenForeGround, WhiteLabelSupport.ThemeItem.BLOTTER_EVENFOREGROUND_COLOR, Nothing)
            clr = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.BLOTTER_SELECTED_BACKGROUND_COLOR, WhiteLabelSupport.WhitelabelSection.Section2)
            NewPalete(btnBlotterSelectedBackGround, WhiteLabelSupport.ThemeItem.BLOTTER_SELECTED_BACKGROUND_COLOR, Nothing)
            NewPalete(btnBlotterSelectedForeGround, WhiteLabelSupport.ThemeItem.BLOTTER_SELECTED_FOREGROUND_COLOR, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Each instrument color control is disabled while the theme checkbox is ticked, and the picks
    ''' are re-read either way. ColorCtrlOneClick is not in the disabled list and is always reset
    ''' from its Section2 default, whatever the checkbox says.
    ''' </summary>
    Private Sub ChangeInstrumentButtonColors()
        ColorCtrlSell.Enabled = Not cbxUseThemeInstruments.Checked
        ColorCtrlBuy.Enabled = Not cbxUseThemeInstruments.Checked
        ColorCtrlBid.Enabled = Not cbxUseThemeInstruments.Checked
        ColorCtrlOffer.Enabled = Not cbxUseThemeInstruments.Checked
        ColorCtrlBGSelected.Enabled = Not cbxUseThemeInstruments.Checked
        ColorCtrlBGPos.Enabled = Not cbxUseThemeInstruments.Checked
        ColorCtrl1TitleBarSelected.Enabled = Not cbxUseThemeInstruments.Checked
        ColorCtrlText.Enabled = Not cbxUseThemeInstruments.Checked
        ColorCtrlTitleBarLeft.Enabled = Not cbxUseThemeInstruments.Checked
        ColorCtrlTitleBar.Enabled = Not cbxUseThemeInstruments.Checked

        Dim attributes As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.INSTRUMENT_ITEM_ONECLICK_COLOR_N, WhiteLabelSupport.WhitelabelSection.Section2)

        ColorCtrlOneClick.SetAttributes(attributes)


        ' With the theme, most controls simply take the palette. The selected title bar gets a
        ' backward-diagonal fill from PressedDark to PressedLight, and the text color becomes
        ' ControlText.
        If cbxUseThemeInstruments.Checked = True Then
            Dim _Palette = WhiteLabelSupport.Palette
            ColorCtrlSell.ApplyPalette(_Palette)
            ColorCtrlBuy.ApplyPalette(_Palette)
            ColorCtrlBid.ApplyPalette(_Palette)
            ColorCtrlOffer.ApplyPalette(_Palette)
            ColorCtrlBGSelected.ApplyPalette(_Palette)
            ColorCtrl1TitleBarSelected.SetAttributes(FillStyle.BackwardDagonal, _Palette.PressedDark, _Palette.PressedLight)
            ColorCtrlBGPos.ApplyPalette(_Palette)
            ColorCtrlText.Color = _Palette.ControlText
            ColorCtrlTitleBarLeft.ApplyPalette(_Palette)
            ColorCtrlTitleBar.ApplyPalette(_Palette)

        Else
            ' Without the theme, each control reloads its Section2 default attribute string from
            ' WhiteLabelSupport.
            attributes = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.INSTRUMENT_ITEM_TITLEBAR_CURR_COLOR_N, WhiteLabelSupport.WhitelabelSection.Section2)
            ColorCtrlTitleBarLeft.SetAttributes(attributes)
            attributes = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.INSTRUMENT_ITEM_TITLEBAR_COLOR_N, WhiteLabelSupport.WhitelabelSection.Section2)
            ColorCtrlTitleBar.SetAttributes(attributes)
            attributes = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.INSTRUMENT_ITEM_SELLBUTTON_COLOR_N, WhiteLabelSupport.WhitelabelSection.Section2)
            ColorCtrlSell.SetAttributes(attributes)
            attributes = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.INSTRUMENT_ITEM_BUYBUTTON_COLOR_N, WhiteLabelSupport.WhitelabelSection.Section2)
            ColorCtrlBuy.SetAttributes(attributes)
            attributes = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.INSTRUMENT_ITEM_BIDBUTTON_COLOR_N, WhiteLabelSupport.WhitelabelSection.Section2)
            ColorCtrlBid.SetAttributes(attributes)
            attributes = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.INSTRUMENT_ITEM_OFFERBUTTON_COLOR_N, WhiteLabelSupport.WhitelabelSection.Section2)
            ColorCtrlOffer.SetAttributes(attributes)
            attributes = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.INSTRUMENT_ITEM_SELECTED_BACKGROUND_COLOR_N, WhiteLabelSupport.WhitelabelSection.Section2)
            ColorCtrlBGSelected.SetAttributes(attributes)
            attributes = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.INSTRUMENT_ITEM_SELECTED_TITLEBAR_COLOR_N, WhiteLabelSupport.WhitelabelSection.Section2)
            ColorCtrl1TitleBarSelected.SetAttributes(attributes)
            attributes = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.INSTRUMENT_ITEM_POSITIONINFO_COLOR_N, WhiteLabelSupport.WhitelabelSection.Section2)
            ColorCtrlBGPos.SetAttributes(attributes)

            ' The text color falls back to the stored Section2 GeneralForeground color.
            ColorCtrlText.Color = WhiteLabelSupport.WhiteLabelColor(WhiteLabelSupport.ThemeItem.INSTRUMENT_ITEM_TEXT_COLOR, WhiteLabelSupport.WhitelabelSection.Section2)

        End If
    End Sub


    ''' <summary>
    ''' Both the text color control and the border color control route their ColorChanged event to
    ''' the same Colorchanged handler.
    ''' </summary>
    Private Sub ColorCtrlText_colorchange(sender As Object, e As EventArgs) Handles ColorCtrlText.ColorChanged
        Colorchanged()
    End Sub

    Private Sub ColorCtrlBorder_colorchange(sender As Object, e As EventArgs) Handles ColorCtrlBorder.ColorChanged
        Colorchanged()
    End Sub

    ''' <summary>
    ''' Stores the selected item of cbxWindowFrame as WindowFrameStyle. When nothing is selected,
    ''' SelectedItem is Nothing.
    ''' </summary>
    Private Sub cbxWindowFrame_SelectedIndexChanged(sender As Object, e As EventArgs)
        WindowFrameStyle = cbxWindowFrame.SelectedItem
    End Sub

End Class
