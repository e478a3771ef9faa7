Imports Utilities

''' <summary>
''' Language switch of the login and preferences forms: a drop-down of the languages that the
''' SUPPORTED_LANGUAGES setting lists (culture names such as "en-US,fr-FR"), shown by their native
''' names. The list is the theme file's (applicationWL section), as the login comes before any
''' user property. Apply makes the chosen culture the UI culture and stores it as the LANGUAGE_MAPPING
''' setting, from which the program takes its UI culture at the next start.
''' </summary>
Public Class LanguageCtrl
    Inherits UserControl

    ''' <summary>
    ''' Raised when the user picks another language in the drop-down.
    ''' </summary>
    Public Event LanguageSelectionChanged()

    Private WithEvents cmbLanguage As New ComboBox()
    Private ReadOnly lblLanguage As New Label()
    Private _filling As Boolean

    Public Sub New()
        lblLanguage.AutoSize = True
        lblLanguage.Location = New Point(0, 6)
        cmbLanguage.DropDownStyle = ComboBoxStyle.DropDownList
        cmbLanguage.Location = New Point(71, 3)
        cmbLanguage.Width = 160
        Controls.Add(lblLanguage)
        Controls.Add(cmbLanguage)
        If Not Foundation.Utils.IsVisualStudioGUIDesignerExecutingThisCode() Then
            InitializeStaticData()
            FillLanguages()
        End If
    End Sub

    Public Sub InitializeStaticData()
        lblLanguage.Text = My.Resources.language & ":"
    End Sub

    Private Sub FillLanguages()
        _filling = True
        cmbLanguage.Items.Clear()
        Dim supported As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.WhiteLabelItem.SUPPORTED_LANGUAGES.ToString(), WhiteLabelSupport.WhitelabelSection.applicationWL)
        cmbLanguage.Items.AddRange(CultureClass.EnglishCultureList(supported).ToArray())
        cmbLanguage.SelectedItem = CultureClass.ToShortName(Threading.Thread.CurrentThread.CurrentUICulture.Name)
        _filling = False
    End Sub

    ''' <summary>
    ''' Left edge of the drop-down, so that it lines up with the fields of the hosting form.
    ''' </summary>
    Public Property LanguageDropDownLeftOffset() As Integer
        Get
            Return cmbLanguage.Left
        End Get
        Set(ByVal value As Integer)
            cmbLanguage.Left = value
        End Set
    End Property

    Public ReadOnly Property NumberOfSupportedLanguages() As Integer
        Get
            Return cmbLanguage.Items.Count
        End Get
    End Property

    ''' <summary>
    ''' Culture name of the selected language, or of the current UI culture when none is selected.
    ''' </summary>
    Public ReadOnly Property LanguageCode() As String
        Get
            If cmbLanguage.SelectedItem Is Nothing Then Return Threading.Thread.CurrentThread.CurrentUICulture.Name
            Return CultureClass.ToLanguageDialectCode(CStr(cmbLanguage.SelectedItem))
        End Get
    End Property

    Public Sub Apply()
        Dim code As String = LanguageCode
        My.Application.ChangeUICulture(code)
        WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.DataBaseItem.LANGUAGE_MAPPING) = code
    End Sub

    Private Sub cmbLanguage_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbLanguage.SelectedIndexChanged
        If Not _filling Then RaiseEvent LanguageSelectionChanged()
    End Sub
End Class
