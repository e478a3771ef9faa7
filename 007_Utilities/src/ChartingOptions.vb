''' <summary>
''' Plain holder for charting settings: the template name and directories, price style and zoom
''' level as integers, and the icon and colours for a form and its buttons. No defaults are set.
''' </summary>
Public Class ChartingOptions
    Public templateName As String
    Public templateDir As String
    Public priceStyle As Integer
    Public zoomlevel As Integer
    Public chartTemplateDir As String
    Public chartObjectTemplateDir As String
    Public formIcon As System.Drawing.Icon
    Public formBackColor As System.Drawing.Color
    Public formForeColor As System.Drawing.Color
    Public okButtonColor As System.Drawing.Color
    Public cancelButtonColor As System.Drawing.Color
    Public defaultButtonColor As System.Drawing.Color
End Class
