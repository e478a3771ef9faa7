Imports Utilities

''' <summary>
''' Lets the user edit the comma-separated stock symbol list held in the white-label settings. On
''' load the stored string fills the text box and its split pieces are kept as a baseline. When
''' Finished is clicked, the edited text is split again and compared with that baseline. Only a
''' longer list is written back, and its last piece becomes NewlyAddedStockSymbol.
''' </summary>
Public Class frmManageStocks
    Inherits BaseForm
#Region " Properties "
    ''' <summary>
    ''' Stays Nothing unless Finished saw more symbols than were loaded, so callers should check it
    ''' before use.
    ''' </summary>
    Private _newlyAddedSymbol As String
    Public ReadOnly Property NewlyAddedStockSymbol() As String
        Get
            Return _newlyAddedSymbol
        End Get
    End Property
    Private _symbols() As String

#End Region
#Region " Methods "


    ''' <summary>
    ''' Put messages into appropriate language for this form being displayed into the currently selected language
    ''' </summary>
    ''' <remarks>A different file will be distributed for each supported language 
    ''' - Langauage code will be used in the name of the file</remarks>
    Private Sub InitializeStaticData()
        Me.Text = My.Resources.Resources.managestocksymbols
        Me.lblAddStock.Text = My.Resources.Resources.addstocksymbolnote
        Me.gbStockSymbols.HeaderItem.Text = My.Resources.Resources.editstocksymbols
    End Sub

#End Region
#Region " Construction "

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitializeStaticData()
    End Sub
#End Region

#Region "Event Handlers"


    Private Sub frmManageStocks_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim str As String = WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.WhiteLabelItem.Stocks, WhiteLabelSupport.WhitelabelSection.Processing)
        Me.tbStockSymbols.Text = str
        _symbols = If(String.IsNullOrEmpty(str), New String() {}, str.Split(","c))
    End Sub

    Private Sub btnFinished_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinished.Click
        Dim symbols() As String = Me.tbStockSymbols.Text.Split(","c)

        ' Only the count is compared, not the contents. Loading "A,B" and finishing with "A,B,C"
        ' gives 3 > 2, so the text is saved and "C" is reported. An equal or shorter list is
        ' neither saved nor reported, and the button's OK DialogResult closes the dialog either
        ' way.
        If symbols.Length > _symbols.Length Then
            _newlyAddedSymbol = symbols(symbols.Length - 1)
            WhiteLabelSupport.WhiteLabelString(WhiteLabelSupport.WhiteLabelItem.Stocks, WhiteLabelSupport.WhitelabelSection.Processing) = Me.tbStockSymbols.Text
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

    End Sub

#End Region
End Class
