Imports Processing.Views
Imports Utilities

''' <summary>
''' Points a help view at context-sensitive help by turning HelpIdDefines names into their
''' numbers and appending them as a POINTER parameter to the view's default URL. A single name
''' gives one number; a list gives its numbers joined by dots in list order.
''' </summary>
Public Class HelpViewPresenter
    Implements Views.IPresenter

    Private _view As Views.IHelpFormView

    Sub New(ByVal view As Views.IHelpFormView)
        _view = view
    End Sub

    Public Sub Dispose() Implements Views.IPresenter.Dispose
    End Sub

    Public Sub SetCshUrl(ByVal cshPointerString As String)
        Dim url As String = UrlHelper(cshPointerString)
        SetUrl(url)
    End Sub

    Public Sub SetCshUrl(ByVal cshPointerList As List(Of String))
        Dim url As String = UrlHelper(cshPointerList)
        SetUrl(url)
    End Sub

    Private Sub SetUrl(ByVal url As String)
        ' The Uri constructor throws for a malformed URL; AbsoluteUri gives the normalized
        ' form.
        _view.Url = New Uri(url).AbsoluteUri
    End Sub


    'top level help urls
    Private Function UrlHelper(ByVal subUrl As String) As String
        ' Enum.Parse throws ArgumentException for a name not in HelpIdDefines.
        Dim enumValue As Integer = [Enum].Parse(GetType(HelpIdDefines), subUrl)
        Dim content As String = _view.DefaultUrl & "&POINTER=" & enumValue.ToString
        Return content
    End Function

    'sub topic urls
    Private Function UrlHelper(ByVal subUrlList As List(Of String)) As String
        Dim pointer As String = String.Empty
        Dim i As Integer = 0
        For Each subUrl As String In subUrlList
            Dim enumValue As Integer = [Enum].Parse(GetType(HelpIdDefines), subUrl)

            ' Every item after the first is preceded by a dot, e.g. values 3 and 12 give
            ' "3.12"; an empty list gives an empty pointer.
            If i > 0 AndAlso i < subUrlList.Count Then
                pointer &= "." & enumValue.ToString
            Else
                pointer &= enumValue.ToString
            End If

            i += 1
        Next
        Dim content As String = _view.DefaultUrl & "&POINTER=" & pointer
        Return content
    End Function
End Class
