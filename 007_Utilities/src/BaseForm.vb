Imports System.Windows.Forms
Imports System.IO
Imports Foundation

Partial Public Class BaseForm

    ''' <summary>
    ''' Shared by every form and loaded on the first read of MyIcon, so all windows reuse the same
    ''' icon instance.
    ''' </summary>
    Private Shared _icon As System.Drawing.Icon = Nothing
    ''' <summary>
    ''' Shared across all subclasses, so it holds the value from whichever form last set
    ''' WindowFrameStyle.
    ''' </summary>
    Private Shared _borderSize As Size

#Region "Properties"
    Public Shared ReadOnly Property MyIcon() As Drawing.Icon
        Get
            If _icon Is Nothing Then
                ' Runs while _icon is Nothing, so if RetreiveWLIcon returns Nothing the lookup
                ' repeats on the next read.
                _icon = Utils.RetreiveWLIcon("")
            End If
            Return _icon
        End Get
    End Property

    Protected Shared Property BorderSize() As Size
        Get
            Return _borderSize
        End Get
        Set(ByVal value As Size)
            _borderSize = value
        End Set
    End Property

    Public WriteOnly Property FormPalette() As Nevron.UI.WinForm.Controls.NPalette
        Set(ByVal value As Nevron.UI.WinForm.Controls.NPalette)
            ' Skips the palette when the host process is devenv.exe, which is the case when the
            ' form is opened in the Visual Studio designer.
            If System.IO.Path.GetFileName(System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName).ToLower <> "devenv.exe" Then
                _uiController.Palette = value
            End If
        End Set
    End Property

    Protected WriteOnly Property WindowFrameStyle() As Nevron.UI.WinForm.Controls.PredefinedFrame
        Set(ByVal value As Nevron.UI.WinForm.Controls.PredefinedFrame)
            _uiController.PredefinedFrame = value
            WhiteLabelSupport.WindowFrame = value
            ' Frame thickness is the outer bounds minus the client area, read after the new frame
            ' is applied. For example, bounds of 289×291 with a 273×252 client area give 16×39.
            BorderSize = New Size(Me.Bounds.Width - Me.ClientSize.Width, Me.Bounds.Height - Me.ClientSize.Height)
        End Set
    End Property

#End Region

    Protected Sub New()
        ' Must run first because it creates _uiController, which FormPalette and WindowFrameStyle
        ' write to.
        Me.InitializeComponent()

        Me.RightToLeft = LocalizationUtils.CurrentCultureRightToLeft
        ' Layout mirroring is turned on only when the culture's setting is RightToLeft.Yes.
        Me.RightToLeftLayout = LocalizationUtils.CurrentCultureRightToLeft = RightToLeft.Yes
    End Sub

    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If System.IO.Path.GetFileName(System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName).ToLower <> "devenv.exe" Then
            ' Subclass branding runs before the shared icon is applied, and neither runs inside
            ' the designer.
            Me.LoadWhiteLabel()
            Me.Icon = BaseForm.MyIcon
        End If

    End Sub

    ''' <summary>
    ''' Empty by default; subclasses override it to apply branding, and the Load handler calls it.
    ''' </summary>
    Public Overridable Sub LoadWhiteLabel()

    End Sub


End Class
