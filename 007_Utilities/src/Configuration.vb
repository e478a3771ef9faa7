Imports System.Diagnostics


''' <summary>
''' Holds two shared XML documents that load on first use: the theme file at ThemeFilePath and the
''' legacy config file at LegacyConfigFilePath. Reads look up add elements by key under a section.
''' Writes change the document in memory and then save the whole document back to its own path.
''' Every load sets XmlResolver to Nothing, so external resources are not resolved.
''' </summary>
Public Class Configuration
    Private Shared _themeFile As System.Xml.XmlDocument
    Private Shared _configFile As System.Xml.XmlDocument

    ''' <summary>
    ''' Loads the theme file on first access, so a missing or malformed file makes ReloadThemeFile
    ''' throw here.
    ''' </summary>
    Public Shared ReadOnly Property ThemeFile As System.Xml.XmlDocument
        Get
            If _themeFile Is Nothing Then ReloadThemeFile()
            Return _themeFile
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing while the legacy file does not exist. It checks the disk again on each call
    ''' until the file has loaded once.
    ''' </summary>
    Public Shared ReadOnly Property ConfigFile As System.Xml.XmlDocument
        Get
            If _configFile Is Nothing AndAlso System.IO.File.Exists(LocalStorageService.Instance.LegacyConfigFilePath) Then
                _configFile = New System.Xml.XmlDocument()
                _configFile.XmlResolver = Nothing
                _configFile.Load(LocalStorageService.Instance.LegacyConfigFilePath)
            End If
            Return _configFile
        End Get
    End Property

    ''' <summary>
    ''' The cache is cleared first so that later ConfigFile reads treat the file as gone instead of
    ''' returning stale contents.
    ''' </summary>
    Public Shared Sub DeleteConfigFile()
        _configFile = Nothing
        System.IO.File.Delete(LocalStorageService.Instance.LegacyConfigFilePath)
    End Sub

    ''' <summary>
    ''' Every theme element must carry a name attribute; otherwise Attributes("name") is Nothing and
    ''' reading Value throws.
    ''' </summary>
    Public Shared Function GetThemeNames() As List(Of String)
        Dim themeNodeList As System.Xml.XmlNodeList = ThemeFile.SelectNodes("//theme")
        Return themeNodeList.Cast(Of Object).Select(Function(n) CType(n, System.Xml.XmlNode).Attributes("name").Value).ToList
    End Function

    ''' <summary>
    ''' With no theme name, this searches the config file, which is Nothing when the file is absent,
    ''' so it then returns Nothing. With any theme name, it searches //themes/section in the
    ''' theme file, whichever theme was named.
    ''' </summary>
    Public Shared Function ReadSetting(ByVal section As String, Optional themeName As String = "") As System.Xml.XmlNode
        Dim searchExpression As String
        Dim doc As System.Xml.XmlDocument = ThemeFile
        If String.IsNullOrEmpty(themeName) Then
            doc = ConfigFile
            searchExpression = "//" & section
        Else
            searchExpression = "//themes/" & section
        End If
        If doc Is Nothing Then Return Nothing
        Return doc.SelectSingleNode(searchExpression)
    End Function

    Public Shared Function ReadProductNameFromInstaller() As String
        Return ReadApplicationSettingFromInstaller(WhiteLabelSupport.ThemeItem.APPLICATION_NAME)
    End Function

    Public Shared Function ReadResourceNameFromInstaller() As String
        Return ReadApplicationSettingFromInstaller(WhiteLabelSupport.ThemeItem.RESOURCE_NAME)
    End Function

    Private Shared Function ReadApplicationSettingFromInstaller(ByVal themeItem As WhiteLabelSupport.ThemeItem) As String
        Dim doc As New System.Xml.XmlDocument
        doc.XmlResolver = Nothing
        doc.Load(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly().Location), "theme.xml"))

        Dim key As String = themeItem.ToString()
        Dim searchExpression As String
        searchExpression = String.Format("//themes/applicationWL/add[@key='{0}']", key)

        Dim node As System.Xml.XmlElement = DirectCast(doc.SelectSingleNode(searchExpression), System.Xml.XmlElement)
        If node IsNot Nothing Then
            Dim value As String = node.GetAttribute("value")
            If Not String.IsNullOrEmpty(value) Then
                Return value
            End If
        End If

        Return String.Empty
    End Function

    Public Shared Function ReadSetting(ByVal section As String, ByVal key As String, ByVal defaultValue As String, Optional themeName As String = "") As String
        Dim searchExpression As String
        Dim doc As System.Xml.XmlDocument
        If String.IsNullOrEmpty(themeName) Then
            doc = ConfigFile
            searchExpression = "//" & section
        Else
            doc = ThemeFile
            If (section.Equals("applicationWL")) OrElse (section.Equals("custStatFooterWL")) OrElse (section.Equals("disclaimerWL")) OrElse (section.Equals("e2eePublicKeyWL")) Then
                searchExpression = "//themes/" & section
            Else
                searchExpression = "//theme[@name='" & themeName & "']/" & section
            End If
        End If
        If doc IsNot Nothing Then
            Dim sectionNode As System.Xml.XmlNode = doc.SelectSingleNode(searchExpression)
            If sectionNode IsNot Nothing Then
                ' The inner query repeats the full absolute path, so it is evaluated from the
                ' document root, not relative to sectionNode.
                Dim node As System.Xml.XmlElement = DirectCast(sectionNode.SelectSingleNode(String.Format(searchExpression & "/add[@key='{0}']", key)), System.Xml.XmlElement)
                If node IsNot Nothing Then
                    Dim value As String = node.GetAttribute("value")
                    If Not String.IsNullOrEmpty(value) Then
                        defaultValue = value
                    End If
                End If
            End If
        End If
        Return defaultValue
    End Function

    ''' <summary>
    ''' Updates or adds one add element and saves the whole document. Without a theme name it
    ''' targets the config file. With a theme name it targets the theme file, and qs replaces the
    ''' section path when it is given.
    ''' </summary>
    Public Shared Sub WriteSetting(ByVal section As String, ByVal key As String, ByVal value As String, Optional themeName As String = "", Optional qs As String = "")
        Dim searchExpression, pth As String
        Dim doc As System.Xml.XmlDocument
        If String.IsNullOrEmpty(themeName) Then
            doc = ConfigFile
            searchExpression = "//" & section
            pth = LocalStorageService.Instance.LegacyConfigFilePath
        Else
            doc = ThemeFile
            If Not String.IsNullOrEmpty(qs) Then
                searchExpression = qs
            Else
                searchExpression = "//theme[@name='" & themeName & "']/" & section
            End If
            pth = LocalStorageService.Instance.ThemeFilePath
        End If

        If doc IsNot Nothing Then
            Dim sectionNode As System.Xml.XmlNode = doc.SelectSingleNode(searchExpression)
            ' Only the section has to exist already; a missing key is created under it.
            If sectionNode Is Nothing Then
                logger.AddLine(logger.MessageType.ALERT, section & " section not found in config file.")
            Else
                Try
                    Dim node As System.Xml.XmlElement = DirectCast(sectionNode.SelectSingleNode(String.Format(searchExpression & "/add[@key='{0}']", key)), System.Xml.XmlElement)
                    If node Is Nothing Then
                        node = doc.CreateElement("add")
                        node.SetAttribute("key", key)
                        node.SetAttribute("value", value)
                        ' setByUser is set when an entry is created and whenever the stored value
                        ' differs from the new one. It is never cleared here.
                        node.SetAttribute("setByUser", "true")
                        sectionNode.AppendChild(node)
                    Else
                        ' GetAttribute returns an empty string for a missing attribute, so in that
                        ' case the new value is compared against "".
                        If node.GetAttribute("value") Is Nothing OrElse node.GetAttribute("value").Equals(value) = False Then
                            node.SetAttribute("setByUser", "true")
                        End If
                        node.SetAttribute("value", value)
                    End If

                    ' Errors from the lookup or the save are logged and swallowed, so the caller
                    ' gets no sign that the write failed.
                    doc.Save(pth)  ' update file

                Catch ex As Exception
                    logger.AddLine(logger.MessageType.ALERT, "Exception in Configuration/WriteSetting: " & ex.Message & vbCrLf & ex.StackTrace)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces the cached theme document's contents in place and then saves them. Invalid XML
    ''' throws from LoadXml before anything is saved.
    ''' </summary>
    Public Shared Sub UpdateThemeFile(xmlData As String)
        Dim parsed As New System.Xml.XmlDocument()
        parsed.XmlResolver = Nothing
        parsed.LoadXml(xmlData)
        ThemeFile.LoadXml(xmlData)
        ThemeFile.Save(LocalStorageService.Instance.ThemeFilePath)
    End Sub

    ''' <summary>
    ''' Always reads from disk again, discarding any in-memory changes that were not saved.
    ''' </summary>
    Public Shared Sub ReloadThemeFile()
        _themeFile = New System.Xml.XmlDocument()
        _themeFile.XmlResolver = Nothing
        _themeFile.Load(LocalStorageService.Instance.ThemeFilePath)
    End Sub
End Class
