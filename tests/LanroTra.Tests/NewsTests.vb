' Checks that a known item of the test server's news feed shows in the main window's headline
' grid, with its story next to it.
Namespace Global.LanroTra.Tests
    ''' <summary>
    ''' The news headlines the main window shows from the hub's news feed.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class NewsTests
        <Test>
        Public Sub HeadlinesShowTheFeedsItemsWithTheirStories()
            Dim main As FrmMain = TestEnvironment.MainWindow()
            Dim headlines = TestEnvironment.Member(Of DataGridView)(main, "dgvHeadlines")
            ' Cells 3 and 4 are joined with "|". Rows is a function, so each call reads the grid
            ' afresh.
            Dim rows = Function() headlines.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(3).Value) & "|" & CStr(r.Cells(4).Value)).ToList()
            ' The feed can arrive after logon, so the test waits for a first row.
            Assert.That(TestEnvironment.WaitFor(Function() headlines.Rows.Count > 0), [Is].True)
            Assert.That(rows(), Has.Some.EqualTo("Euro area inflation slows|Flash estimates showed consumer prices rising more slowly than a month earlier."))
        End Sub
    End Class
End Namespace
