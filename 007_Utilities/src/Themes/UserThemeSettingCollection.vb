' Carries user-made theme overrides from one theme XML file into another. The constructor scans a
' file for add elements marked setByUser="true" under themes/theme/<section> and records each
' one's theme name, section, key and value. ApplyUserThemeSettings then loads a target file,
' replaces or adds each recorded setting whose section the permissions allow, and returns the
' whole document as indented XML text. Both loads check that the file exists first and disable the
' XML resolver.
Imports Utilities.WhiteLabelSupport
Imports System.IO
Imports System.Security
Imports System.Text
Imports System.Xml
Imports System.Xml.XPath


Namespace Themes
Public Class UserThemeSettingCollection

    Private ReadOnly userThemeSettings As New List(Of UserThemeSetting)

    Public Sub New(ByVal themeFilePath As String)

        RetrieveUserThemeSettings(themeFilePath)

    End Sub

    Public Function ApplyUserThemeSettings(ByVal themeFilePath As String, ByVal permissions As UserThemeSettingPermissions) As String

        CheckFileAccess(themeFilePath)

        Dim themeDom As New XmlDocument
        ' With no resolver, the document does not fetch external DTDs or entities while loading.
        themeDom.XmlResolver = Nothing
        themeDom.Load(themeFilePath)

        Dim themeNavigator As XPathNavigator = themeDom.CreateNavigator

        For Each setting As UserThemeSetting In userThemeSettings

            ' Settings in sections the permissions do not grant are skipped, leaving the target's
            ' values untouched.
            If Not permissions.PermittedSections.Contains(setting.Section) Then Continue For

            ' The theme name is quoted through XPathLiteral so that quotes in it cannot break the
            ' query; the section is an enum name inserted as it is.
            Dim selectNode As String = String.Format("themes/theme[@name={0}]/{1}", XPathLiteral(setting.Theme), setting.Section)
            Dim parentNode As XPathNavigator = themeNavigator.SelectSingleNode(selectNode)

            ' If the target lacks that theme or section, the setting is dropped; no new nodes are
            ' created for it.
            If parentNode Is Nothing Then
                Continue For
            End If

            Dim deleteNode As String = String.Format("{0}/add[@key={1}]", selectNode, XPathLiteral(setting.Key))
            ' SelectSingleNode finds only the first matching add, so only that one is removed
            ' before the replacement is appended.
            Dim existingNode As XPathNavigator = themeNavigator.SelectSingleNode(deleteNode)
            If Not existingNode Is Nothing Then
                existingNode.DeleteSelf()
            End If

            ' The new element is appended as raw markup, so the key and value are XML-escaped
            ' first.
            Dim newNode As String = String.Format("<add key=""{0}"" value=""{1}"" setByUser=""true"" />", SecurityElement.Escape(setting.Key), SecurityElement.Escape(setting.Value))
            parentNode.AppendChild(newNode)
        Next

        Using writer As New StringWriter
            Using themeXmlWriter As XmlWriter = XmlWriter.Create(writer, DefaultXmlSettings())
                themeDom.WriteTo(themeXmlWriter)
                themeXmlWriter.Flush()
                Return writer.GetStringBuilder.ToString
            End Using
        End Using

    End Function

#Region "Private Methods"

    Private Sub RetrieveUserThemeSettings(ByVal themeFilePath As String)

        CheckFileAccess(themeFilePath)

        Dim themeDom As New XmlDocument
        themeDom.XmlResolver = Nothing
        themeDom.Load(themeFilePath)

        Dim themeNavigator As XPathNavigator = themeDom.CreateNavigator

        ' Only add elements exactly one section level below a theme, with setByUser exactly
        ' "true", are collected.
        Dim iterator As XPathNodeIterator = themeNavigator.Select("themes/theme/*/add[@setByUser=""true""]")

        While iterator.MoveNext
            ' The first MoveToParent lands on the section element, and the second one lands on its
            ' theme element.
            If iterator.Current Is Nothing Then Continue While

            Dim key As String = iterator.Current.GetAttribute("key", "")
            Dim value As String = iterator.Current.GetAttribute("value", "")

            Dim current As XPathNavigator = iterator.Current.Clone()
            current.MoveToParent()

            ' Get settings section.

            Dim section As WhitelabelSection

            Try
                ' The section element's name must exactly match a WhitelabelSection member,
                ' because Enum.Parse without ignoreCase is case-sensitive; otherwise the setting
                ' is skipped.
                section = CType([Enum].Parse(GetType(WhitelabelSection), current.Name), WhitelabelSection)
            Catch ex As ArgumentException
                Continue While
            End Try

            current.MoveToParent()

            Dim theme As String = current.GetAttribute("name", "")

            ' Duplicates are kept, and when they are applied each one deletes the previous node
            ' first, so the last one read wins.
            userThemeSettings.Add(New UserThemeSetting() With {.Theme = theme, .Section = section, .Key = key, .Value = value})

        End While

    End Sub

    ''' <summary>
    ''' Fails early with FileNotFoundException instead of letting XmlDocument.Load fail.
    ''' </summary>
    Private Shared Sub CheckFileAccess(ByVal path As String)
        If Not File.Exists(path) Then
            Throw New FileNotFoundException("The supplied theme file path is invalid.", path)
        End If
    End Sub

    ''' <summary>
    ''' Builds an XPath string literal for any value. Example: He said "hi" becomes 'He said "hi"',
    ''' and a"b'c becomes concat("a",'"',"b'c"), since XPath 1.0 has no escape character.
    ''' </summary>
    Private Shared Function XPathLiteral(ByVal value As String) As String
        If Not value.Contains("""") Then Return """" & value & """"
        If Not value.Contains("'") Then Return "'" & value & "'"
        Return "concat(""" & value.Replace("""", """,'""',""") & """)"
    End Function

    Private Shared Function DefaultXmlSettings() As XmlWriterSettings
        Dim settings As New XmlWriterSettings()
        settings.Indent = True
        settings.IndentChars = " "
        settings.Encoding = Encoding.UTF8
        Return settings
    End Function

    ' User modifier whitelabel settings.
    Private Structure UserThemeSetting
        Public Theme As String
        Public Section As WhitelabelSection
        Public Key, Value As String
    End Structure

#End Region

End Class
End Namespace
