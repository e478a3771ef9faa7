' Reads an update specification as XML and answers which version this application must run and
' which installer to use. By default the XML is fetched over HTTP from the configured URL;
' otherwise a navigator is supplied. Lookups use the Updater/Apps/AppInfo entry named after the
' application and fall back to the one named Default. Its Version element gives the required
' version, and its force attribute says whether that version is forced. A failed fetch leaves the
' navigator Nothing; the other lookups then throw NullReferenceException, so
' SuccessfullyRetrievedSpec is checked first.
Imports Foundation
Imports System.IO
Imports System.Net
Imports System.Xml
Imports System.Xml.XPath

Namespace Updates

Public Class UpdateSpecification
    Private ReadOnly _updatesXmlNavigator As XPathNavigator

    Sub New()
        'Reliance on global update server state belongs at the edge
        Me.New(GetUpdatesXmlNavigator())
    End Sub

    Sub New(ByVal updatesXmlNavigator As XPathNavigator)
        _updatesXmlNavigator = updatesXmlNavigator
    End Sub

    Public Function SuccessfullyRetrievedSpec() As Boolean
        Return Not _updatesXmlNavigator Is Nothing
    End Function

    Public Function UpdateRequired(ByVal actualVersion As Version) As Boolean
        ' A forced version demands an exact match. Example: with 2.0 required and forced, an
        ' actual version of 2.1 still needs an update; without force, only an older actual version
        ' does.
        If (IsVersionForced() AndAlso Not actualVersion.Equals(GetRequiredVersion())) Then
            Return True
        End If
        Return actualVersion < GetRequiredVersion()
    End Function

    Public Function GetRequiredVersion() As Version
        ' Throws when there is no Version element, or when its text is not a valid version string.
        Return New Version(GetVersionNavigator().Value)
    End Function


    Public Function IsVersionForced() As Boolean
        Dim sForce As String = GetVersionNavigator().GetAttribute("force", "")
        Dim bForce As Boolean
        ' A missing attribute gives an empty string, so a missing or unparsable force value counts
        ' as not forced.
        Return Boolean.TryParse(sForce, bForce) AndAlso bForce
    End Function

    Public Function GetInstallerName() As String
        Dim installerNode As XPathNavigator = GetAppInfoNavigator().SelectSingleNode("Installer")

        ' Without an Installer element, the name defaults to the application name followed by
        ' _install.exe.
        Return If(installerNode IsNot Nothing, installerNode.Value, Utils.GetApplicationName & "_install.exe")
    End Function

#Region "Private Methods"

    Private Function GetAppInfoNavigator() As XPathNavigator
        If (_updatesXmlNavigator Is Nothing) Then Return Nothing
        Dim DefaultAppInfoNavigator As XPathNavigator = _updatesXmlNavigator.SelectSingleNode(String.Format("Updater/Apps/AppInfo[@name=""{0}""]", "Default"))
        Dim AppInfoNavigator As XPathNavigator = _updatesXmlNavigator.SelectSingleNode(String.Format("Updater/Apps/AppInfo[@name=""{0}""]", Utils.GetApplicationName))
        ' An entry named for this application takes precedence over the Default entry.
        If Not AppInfoNavigator Is Nothing Then
            Return AppInfoNavigator
        End If
        Return DefaultAppInfoNavigator
    End Function

    Private Function GetVersionNavigator() As XPathNavigator
        ' XPath is case sensitive.
        Return GetAppInfoNavigator().SelectSingleNode("Version")
    End Function

    Private Shared Function GetUpdatesXmlNavigator() As XPathNavigator
        Dim stream As Stream = Nothing
        Dim response As HttpWebResponse = Nothing
        Try
            Dim request As WebRequest = WebRequest.Create(ConfigurationService.Instance.UpdateSpecificationUrl)
            request.Timeout = 30000 '30 seconds
            response = CType(request.GetResponse, HttpWebResponse)
            stream = response.GetResponseStream
            Dim reader As New StreamReader(stream)
            Dim updatesDocument As New XmlDocument
            updatesDocument.XmlResolver = Nothing
            updatesDocument.Load(reader)
            Return updatesDocument.CreateNavigator
        Catch ex As Exception
            logger.AddLine(logger.MessageType.LogInfoToServer, "Exception in global/GetUpdaterUrl: " & ex.Message & ControlChars.NewLine & ex.StackTrace)
            Return Nothing
        Finally
            ' The stream and response are closed on both success and failure; the document has
            ' already been loaded into memory by then.
            If Not stream Is Nothing Then stream.Close()
            If Not response Is Nothing Then response.Close()
        End Try
    End Function

#End Region

End Class

End Namespace
