Imports Utilities

Public Class ColorCtrl
   ''' <summary>
   ''' Holds the style picked by the last ChangeColor call; if the combo text matches none of the
   ''' four resource strings, it keeps its previous value.
   ''' </summary>
   Private _fillstyle As Nevron.UI.WinForm.Controls.FillStyle
   ''' <summary>
   ''' Raised at the end of every ChangeColor call, so every setter, picker change and style change
   ''' fires it, sometimes more than once per call.
   ''' </summary>
   Public Event colorchanged()
   ''' <summary>
   ''' Returns the sample label's own FillInfo, which ChangeColor keeps updated, so callers see the
   ''' current style and colours.
   ''' </summary>
   Public ReadOnly Property MyColor() As Nevron.UI.WinForm.Controls.NFillInfo
      Get
         Return lblColor.FillInfo
      End Get
   End Property
   Private Sub ColorPickerButton1_ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorPickerButton1.ColorChanged
      Me.ChangeColor()
   End Sub

   Private Sub ColorPickerButton2_ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorPickerButton2.ColorChanged
      Me.ChangeColor()
   End Sub

   ''' <summary>
   ''' Locks the control to a single colour by disabling the second picker and the style list. It
   ''' sets the first picker's Color before refreshing the sample.
   ''' </summary>
   Public Sub SetAttributes(ByVal bg As Color)
      Me.ColorPickerButton2.Enabled = False
      Me.ComboBoxAdv1.Enabled = False
      Me.ColorPickerButton1.Color = bg
      ChangeColor()
   End Sub
   ''' <summary>
   ''' Only the colours change here; the selected style stays as it is.
   ''' </summary>
   Public Sub ApplyPalette(ByVal palette As Nevron.UI.WinForm.Controls.NPalette)
      Me.ColorPickerButton1.Color = palette.ControlLight
      Me.ColorPickerButton2.Color = palette.ControlDark
      ChangeColor()
   End Sub
   ''' <summary>
   ''' The style is selected before the colours are set. If changing the index raises
   ''' SelectedIndexChanged, the sample is drawn once with the old colours, and the final
   ''' ChangeColor then draws it with the new ones. Solid leaves the second picker unchanged.
   ''' </summary>
   Public Sub SetAttributes(ByVal style As Nevron.UI.WinForm.Controls.FillStyle, ByVal color1 As Color, ByVal color2 As Color)
      Select Case style
         Case Nevron.UI.WinForm.Controls.FillStyle.Solid
            Me.ComboBoxAdv1.SelectedIndex = 0
            Me.ColorPickerButton1.Color = color1
         Case Nevron.UI.WinForm.Controls.FillStyle.Gradient
            Me.ComboBoxAdv1.SelectedIndex = 1
            Me.ColorPickerButton1.Color = color1
            Me.ColorPickerButton2.Color = color2
         Case Nevron.UI.WinForm.Controls.FillStyle.Glass
            Me.ComboBoxAdv1.SelectedIndex = 2
            Me.ColorPickerButton1.Color = color1
            Me.ColorPickerButton2.Color = color2
         Case Nevron.UI.WinForm.Controls.FillStyle.Gel
            Me.ComboBoxAdv1.SelectedIndex = 3
            Me.ColorPickerButton1.Color = color1
            Me.ColorPickerButton2.Color = color2
      End Select
      ChangeColor()
   End Sub
   Public Sub SetAttributes(ByVal attributes As String)
      ' Spaces are removed and the text is split on semicolons, so "Gradient; Red; Blue" becomes
      ' three fields. Colours are read from fields 1 and 2, so a non-solid style with fewer than
      ' three fields throws.
      Dim atts() As String = attributes.Replace(" ", "").Trim.Split(";".ToCharArray)
      Dim style As Nevron.UI.WinForm.Controls.FillStyle = WhiteLabelSupport.GetFillStyle(atts)
      Select Case style
         Case Nevron.UI.WinForm.Controls.FillStyle.Solid
            Me.ComboBoxAdv1.SelectedIndex = 0
            Me.ColorPickerButton1.Color = WhiteLabelSupport.GetColor(atts(1))
         Case Nevron.UI.WinForm.Controls.FillStyle.Gradient
            Me.ComboBoxAdv1.SelectedIndex = 1
            Me.ColorPickerButton1.Color = WhiteLabelSupport.GetColor(atts(1))
            Me.ColorPickerButton2.Color = WhiteLabelSupport.GetColor(atts(2))
         Case Nevron.UI.WinForm.Controls.FillStyle.Glass
            Me.ComboBoxAdv1.SelectedIndex = 2
            Me.ColorPickerButton1.Color = WhiteLabelSupport.GetColor(atts(1))
            Me.ColorPickerButton2.Color = WhiteLabelSupport.GetColor(atts(2))
         Case Nevron.UI.WinForm.Controls.FillStyle.Gel
            Me.ComboBoxAdv1.SelectedIndex = 3
            Me.ColorPickerButton1.Color = WhiteLabelSupport.GetColor(atts(1))
            Me.ColorPickerButton2.Color = WhiteLabelSupport.GetColor(atts(2))
      End Select
      ChangeColor()
   End Sub
   ''' <summary>
   ''' The item order must stay Solid, Gradient, Glass, Gel, because SetAttributes selects by index
   ''' 0 to 3. ChangeColor matches on these same resource strings.
   ''' </summary>
   Public Sub InitializeStaticData()
      Me.lblColor.Text = My.Resources.Resources.color
      Me.ComboBoxAdv1.Items.Clear()
      Me.ComboBoxAdv1.Items.Add(My.Resources.Resources.solid)
      Me.ComboBoxAdv1.Items.Add(My.Resources.Resources.gradient)
      Me.ComboBoxAdv1.Items.Add(My.Resources.Resources.glass)
      Me.ComboBoxAdv1.Items.Add(My.Resources.Resources.gel)
   End Sub
   Public Sub New()
      MyBase.New()
      InitializeComponent()
      ' Runs before InitializeStaticData, so it compares the designer's default text with the
      ' resource strings. No handler can be attached yet to receive the event.
      ChangeColor()
      Me.ColorPickerButton2.Enabled = True
      InitializeStaticData()
   End Sub

   Private Sub ChangeColor()
      ' Matches the visible combo text rather than the index, so the items must be the resource
      ' strings.
      Select Case Me.ComboBoxAdv1.Text
         Case My.Resources.Resources.solid
            Me._fillstyle = Nevron.UI.WinForm.Controls.FillStyle.Solid
            ' Solid copies the first colour into both gradient ends as well, so the sample is flat
            ' whatever the fill style draws.
            Me.lblColor.FillInfo.Color = Me.ColorPickerButton1.Color
            Me.lblColor.FillInfo.Gradient1 = Me.ColorPickerButton1.Color
            Me.lblColor.FillInfo.Gradient2 = Me.ColorPickerButton1.Color
         Case My.Resources.Resources.gradient
            Me._fillstyle = Nevron.UI.WinForm.Controls.FillStyle.Gradient
            Me.lblColor.FillInfo.Gradient1 = Me.ColorPickerButton1.Color
            Me.lblColor.FillInfo.Gradient2 = Me.ColorPickerButton2.Color
         Case My.Resources.Resources.glass
            Me._fillstyle = Nevron.UI.WinForm.Controls.FillStyle.Glass
            Me.lblColor.FillInfo.Gradient1 = Me.ColorPickerButton1.Color
            Me.lblColor.FillInfo.Gradient2 = Me.ColorPickerButton2.Color
         Case My.Resources.Resources.gel
            Me._fillstyle = Nevron.UI.WinForm.Controls.FillStyle.Gel
            Me.lblColor.FillInfo.Gradient1 = Me.ColorPickerButton1.Color
            Me.lblColor.FillInfo.Gradient2 = Me.ColorPickerButton2.Color
      End Select
      Me.lblColor.FillInfo.FillStyle = Me._fillstyle
      RaiseEvent colorchanged()
   End Sub

   Private Sub ComboBoxAdv1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxAdv1.SelectedIndexChanged
      ' The second colour is enabled for every style except Solid, which uses one colour.
      Me.ColorPickerButton2.Enabled = True
      If Me.ComboBoxAdv1.Text = My.Resources.Resources.solid Then
         Me.ColorPickerButton2.Enabled = False
      End If
      ChangeColor()
   End Sub
End Class
