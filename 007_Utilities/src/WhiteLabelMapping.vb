''' <summary>Holds Configuration XDC -> Labei mapping and the default value</summary>
Public Class WhiteLabelMapping

    Public mapping As String                                'the XDC mapping
    Public section As String                                ' the section to which the XDC belongs, ex: ApplicationSettings
    ''' <summary>
    ''' Neither constructor sets this, so it stays False unless it is assigned after
    ''' construction.
    ''' </summary>
    Public isoverridable As Boolean                    ' flags if the configuration can be overriden when loading
    Public defaultvalue As Object              'The default value of the control that will be set in the Dictionary for the custom White Label

    ''' <summary>
    ''' In the full form, the caller supplies the mapping, section and default; isoverridable is
    ''' left untouched.
    ''' </summary>
    Public Sub New(ByVal m As String, ByVal s As String, ByVal d As Object)
        mapping = m
        section = s
        defaultvalue = d
    End Sub
    ''' <summary>
    ''' The default-only form gives no mapping and always files the entry under the generalWL
    ''' section.
    ''' </summary>
    Public Sub New(ByVal d As Object)
        mapping = String.Empty
        section = "generalWL"
        defaultvalue = d
    End Sub
End Class
