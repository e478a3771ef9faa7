Imports Utilities
Imports Foundation.Utils

Public Class frmAbout
    ''' <summary>
    ''' Enter and Esc close the dialog too, because the designer makes btnOkay both the AcceptButton
    ''' and the CancelButton.
    ''' </summary>
    Private Sub btnOkay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOkay.Click
        Me.Close()
    End Sub

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The name shown comes from the white-label settings for the dialogs section, replacing
        ' the designer's placeholder text.
        lblApplicationName.Text = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.ThemeItem.CompanyName, WhiteLabelSupport.WhitelabelSection.Dialogs)
        lblVersion.Text = System.String.Format("{0}: {1}", My.Resources.lblversion, GetApplicationInformationalVersion)

        If IO.File.Exists(LocalStorageService.Instance.LogoPath) Then
            Me.lblLogo.Image = Image.FromFile(LocalStorageService.Instance.LogoPath)
        End If

        If Me.lblLogo.Image IsNot Nothing Then
            ' The label shows a Bitmap copy of the loaded image and is resized to its pixel size.
            ' With no logo file, it keeps its designer size.
            Dim bmp = New Bitmap(Me.lblLogo.Image)
            Dim original = Me.lblLogo.Image
            Me.lblLogo.Image = bmp
            original.Dispose()
            Me.lblLogo.Height = Me.lblLogo.Image.Height
            Me.lblLogo.Width = Me.lblLogo.Image.Width
        End If
        ' Clearing the text leaves only the image, or an empty band when there is no logo.
        Me.lblLogo.Text = ""

        ' Runs after the labels are set and replaces the button text and form caption with
        ' resource strings.
        InitializeStaticData()

        'centrar panel principal
        Dim Ix = (Me.Width - TableLayoutPanel1.Width) / 2
        ' Only X changes. Me.Width is the outer width, so a 256-wide form and a 203-wide panel
        ' give 26.5, which rounds to 26 as a Point coordinate.
        TableLayoutPanel1.Location = New Point(Ix, TableLayoutPanel1.Location.Y)
    End Sub

    Private Sub InitializeStaticData()
        Me.btnOkay.Text = My.Resources.ok
        Me.Text = My.Resources.aboutitem
    End Sub

End Class
