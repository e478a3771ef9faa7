Namespace Global.Processing.Tests
    ''' <summary>
    ''' The entry point whose namespace dbSqliteInfo.AlterTables uses to find AlterDatabase.xml.
    ''' </summary>
    Public Class Program
        Public Shared Sub Main()
        End Sub
    End Class
End Namespace
