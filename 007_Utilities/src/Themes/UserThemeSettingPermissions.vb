Imports Utilities.WhiteLabelSupport

Namespace Themes
Public Class UserThemeSettingPermissions

    ''' <summary>
    ''' All four flags default to False, so a new instance permits no sections.
    ''' </summary>
    Public CanModifyTheme As Boolean
    Public CanModifyChart As Boolean
    Public CanModifyBlotter As Boolean
    Public CanModifyInstrument As Boolean

    ''' <summary>
    ''' Returns a new list on each call, in the order theme, chart, instrument, blotter; the list is
    ''' empty when no flag is set.
    ''' </summary>
    Public Function PermittedSections() As List(Of WhitelabelSection)

        Dim permitted As New List(Of WhitelabelSection)

        If CanModifyTheme Then
            permitted.Add(WhitelabelSection.themeWL)
        End If

        If CanModifyChart Then
            permitted.Add(WhitelabelSection.chartWL)
        End If

        If CanModifyInstrument Then
            permitted.Add(WhitelabelSection.instrumentsWL)
        End If

        If CanModifyBlotter Then
            permitted.Add(WhitelabelSection.blotterWL)
        End If

        Return permitted

    End Function

End Class
End Namespace
