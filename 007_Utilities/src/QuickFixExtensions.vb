Imports System.Runtime.CompilerServices

''' <summary>
''' Entension methods to make QuickFix less of a pain to work with
''' </summary>
Module QuickFixExtensions

    ''' <summary>
    ''' Returns Nothing when isSetField reports the tag absent or when the field text does not parse
    ''' as a 32-bit integer, so callers must check HasValue before using the result.
    ''' </summary>
    <Extension()> Public Function TryGetIntField(ByRef message As QuickFix.Message, field As Int32) As Int32?
        If Not message.isSetField(field) Then
            Return Nothing
        End If

        Dim value As Integer = 0
        If Not Int32.TryParse(message.getField(field), value) Then
            Return Nothing
        End If

        Return value
    End Function

End Module
