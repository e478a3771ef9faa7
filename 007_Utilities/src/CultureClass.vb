Imports System.Collections.Generic
Imports System.Globalization

''' <summary>
''' Maps between culture names such as "fr-FR" and native display names. It uses two shared
''' dictionaries that are filled once from every culture the framework reports.
''' </summary>
Public Class CultureClass
    Private Shared _shortNameLookUp As New Dictionary(Of String, String)
    Private Shared _englishLangLookUp As New Dictionary(Of String, String)
    Private Shared ReadOnly _lookupLock As New Object
    ''' <summary>
    ''' Turns a comma-separated list of culture names into their native names, in input order.
    ''' Spaces are removed first and unknown names are skipped, so "en-US, fr-FR" gives two entries.
    ''' </summary>
    Public Shared Function EnglishCultureList(ByVal supportedlanguages As String) As ArrayList
        'this code takes supported languages without spaces
        supportedlanguages = supportedlanguages.Replace(" ", "")
        If _shortNameLookUp.Count = 0 Then
            CreateLookupTable()
        End If
        Dim langlist As New ArrayList
        If supportedlanguages.Length > 0 Then
            Dim languages As String() = supportedlanguages.Split(",".ToCharArray)
            For i As Integer = 0 To languages.Length - 1
                If _shortNameLookUp.ContainsKey(languages(i)) Then
                    Dim shortname As String = _shortNameLookUp(languages(i))
                    If shortname IsNot Nothing Then
                        langlist.Add(shortname)
                    End If
                End If
            Next
        End If
        Return langlist
    End Function

    'Function takes input language eg. English, Chinese(Taiwan) or Arabic which may 
    'be passed from datebase to determine the corresponding language and dialect code which is bing used for dev purpose 
    Public Shared Function ToLanguageDialectCode(language As String) As String
        ' Does the reverse lookup from native name back to culture name, and the match is
        ' case-sensitive. Null, empty or unknown input returns String.Empty.
        If _shortNameLookUp.Count = 0 Then
            CreateLookupTable()
        End If
        If Not String.IsNullOrEmpty(language) AndAlso _englishLangLookUp.ContainsKey(language) Then
            Return _englishLangLookUp(language)
        Else
            Return String.Empty
        End If
    End Function


    ''' <summary>
    ''' An empty or null code falls back to the current culture's two-letter ISO name before the
    ''' lookup.
    ''' </summary>
    Public Shared Function ToShortName(ByVal langcode As String) As String
        If _shortNameLookUp.Count = 0 Then
            CreateLookupTable()
        End If
        If String.IsNullOrEmpty(langcode) Then langcode = CultureInfo.CurrentCulture.TwoLetterISOLanguageName
        Dim shortname As String = String.Empty
        If _shortNameLookUp.ContainsKey(langcode) Then
            shortname = _shortNameLookUp(langcode)
        End If
        Return shortname
    End Function

    ''' <summary>
    ''' When several cultures share a native name, later ones overwrite earlier ones, so the reverse
    ''' map keeps the last culture returned for each native name.
    ''' </summary>
    Private Shared Sub CreateLookupTable()
        SyncLock _lookupLock
            If _shortNameLookUp.Count > 0 Then Return
            Dim shortNames As New Dictionary(Of String, String)
            Dim englishNames As New Dictionary(Of String, String)
            For Each ls As CultureInfo In CultureInfo.GetCultures(CultureTypes.AllCultures)
                shortNames(ls.Name) = ls.NativeName
                englishNames(ls.NativeName) = ls.Name
            Next
            Threading.Thread.MemoryBarrier()
            _englishLangLookUp = englishNames
            _shortNameLookUp = shortNames
        End SyncLock

    End Sub
End Class
