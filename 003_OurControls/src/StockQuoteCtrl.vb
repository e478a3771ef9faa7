Imports System.Windows.Forms
Public Class StockQuoteCtrl

    'row ID
    Private _id As Integer = 0
    Public Event Clicked(ByVal mev As MouseEventArgs)
    Public Event CloseMe()
    ''' <summary>
    ''' Defaults to 0 from the field, so IsOdd reports False until the host assigns a row number.
    ''' </summary>
    Public Property ID() As Integer
        Get
            Return _id
        End Get
        Set(ByVal Value As Integer)
            _id = Value
        End Set
    End Property
#Region "Public Interface"
    ''' <summary>
    ''' Each of these properties reads and writes its label's Text directly; the control keeps no
    ''' copy of the quote values.
    ''' </summary>
    Public Property Symbol() As String
        Get
            Return lblSymbol.Text
        End Get
        Set(ByVal Value As String)
            lblSymbol.Text = Value
        End Set
    End Property
    Public Property Price() As String
        Get
            Return lblPrice.Text
        End Get
        Set(ByVal Value As String)
            lblPrice.Text = Value
        End Set
    End Property
    Public Property Change() As String
        Get
            Return lblChange.Text
        End Get
        Set(ByVal Value As String)
            lblChange.Text = Value
        End Set
    End Property
    Public Property PercentChange() As String
        Get
            Return lblPercentChange.Text
        End Get
        Set(ByVal Value As String)
            lblPercentChange.Text = Value
            ' An empty string only clears the text and keeps whatever gradient the label already
            ' had.
            If Value.Length > 0 Then
                ' Only the first character is checked. For example, "-1.25%" gets an
                ' IndianRed-to-Maroon gradient, "+0.40%" gets PaleGreen-to-ForestGreen, and
                ' "0.00%" or "1.2%" gets grey.
                If Value(0) = "-" Then
                    Me.SetColor(Color.IndianRed, Color.Maroon, Me.lblPercentChange)
                ElseIf Value(0) = "+" Then
                    Me.SetColor(Color.PaleGreen, Color.ForestGreen, Me.lblPercentChange)
                Else
                    Me.SetColor(Color.LightGray, Color.Gray, Me.lblPercentChange)
                End If
            End If
        End Set
    End Property
    Public Property StockName() As String
        Get
            Return lblStockName.Text
        End Get
        Set(ByVal Value As String)
            lblStockName.Text = Value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' The colours are applied once, on Load. Symbol must already be empty by then for the tile to
    ''' blend in, because setting it afterwards never re-runs SetColors.
    ''' </summary>
    Private Sub StockQuoteCtrl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'load color
        SetColors()
    End Sub
    Private Sub SetColors()
        ' Palette inheritance is turned off on all five labels before their text colours are set,
        ' and the SetColor overloads do the same for each label they touch.
        setInheritance(Nevron.UI.WinForm.Controls.PaletteInheritance.None)
        Me.lblSymbol.Palette.ControlText = Color.White
        Me.lblPrice.Palette.ControlText = Color.White
        Me.lblChange.Palette.ControlText = Color.White
        Me.lblPercentChange.Palette.ControlText = Color.White
        Me.lblStockName.Palette.ControlText = Color.WhiteSmoke

        'when symbol is empty that means that this cntrol is not used
        If Me.Symbol = String.Empty Then
            Me.SetColor(Me.BackColor, Me.lblSymbol)
            Me.SetColor(Me.BackColor, Me.lblPrice)
            Me.SetColor(Me.BackColor, Me.lblChange)
            ' The percent label is drawn with a radial gradient, so both of its gradient stops are
            ' set to the background colour rather than a single fill colour.
            Me.SetColor(Me.BackColor, Me.BackColor, Me.lblPercentChange)
            Me.SetColor(Me.BackColor, Me.lblStockName)
        End If
    End Sub
    ''' <summary>
    ''' The single-colour overload sets only FillInfo.Color and leaves the gradient stops untouched.
    ''' </summary>
    Private Sub SetColor(ByVal clr As Color, ByVal target As Nevron.UI.WinForm.Controls.NRichTextLabel)
        target.PaletteInheritance = Nevron.UI.WinForm.Controls.PaletteInheritance.None
        target.FillInfo.Color = clr
    End Sub
    Private Sub SetColor(ByVal g1clr As Color, ByVal g2clr As Color, ByVal target As Nevron.UI.WinForm.Controls.NRichTextLabel)
        target.PaletteInheritance = Nevron.UI.WinForm.Controls.PaletteInheritance.None
        target.FillInfo.Gradient1 = g1clr
        target.FillInfo.Gradient2 = g2clr
    End Sub
    Sub setInheritance(ByVal inheritance As Nevron.UI.WinForm.Controls.PaletteInheritance)
        Me.lblSymbol.PaletteInheritance = inheritance
        Me.lblPrice.PaletteInheritance = inheritance
        Me.lblChange.PaletteInheritance = inheritance
        Me.lblPercentChange.PaletteInheritance = inheritance
        Me.lblStockName.PaletteInheritance = inheritance
    End Sub
    'row should be colored if ID is Odd
    Public Function IsOdd() As Boolean

        Dim b As Boolean = False

        ' Delegates to the shared overload using this tile's ID.
        If IsOdd(ID) Then
            b = True
        End If

        Return b
    End Function
    Public Shared Function IsOdd(ByVal value As Integer) As Boolean
        Dim bln As Boolean = True
        ' Any remainder other than zero counts as odd. For example, 4 gives False, 7 gives True,
        ' and -3 gives True because -3 Mod 2 is -1.
        If value Mod 2 = 0 Then
            bln = False
        End If
        Return bln
    End Function
    ''' <summary>
    ''' This is the one place Clicked is raised. All five label click handlers route through it, so
    ''' the host gets one event no matter which part of the tile was clicked.
    ''' </summary>
    Public Sub itemClicked(ByVal args As MouseEventArgs)
        RaiseEvent Clicked(args)
    End Sub

    Private Sub lblSymbol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSymbol.Click
        itemClicked(e)
    End Sub

    Private Sub lblPrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPrice.Click
        itemClicked(e)
    End Sub

    Private Sub lblChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblChange.Click
        itemClicked(e)
    End Sub

    Private Sub lblPercentChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPercentChange.Click
        itemClicked(e)
    End Sub

    Private Sub lblStockName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblStockName.Click
        itemClicked(e)
    End Sub
End Class
