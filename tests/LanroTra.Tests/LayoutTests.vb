' Saves two named layouts that differ only in whether the news headlines panel shows. It then
' loads each one back from My Layouts and checks that the panel follows. SaveAs drives the Save As
' input box and takes a window title ending in the name as the sign the save is done. Load clicks
' the submenu item whose text is the name.
Imports Nevron.UI.WinForm.Controls
Imports Nevron.UI.WinForm.Docking
Imports Utilities

Namespace Global.LanroTra.Tests
    ''' <summary>
    ''' Named layouts saved through the Layout menu and loaded back from My Layouts.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class LayoutTests
        Private _main As FrmMain

        Private Sub SaveAs(name As String)
            Dim box As Form = TestEnvironment.Click(_main, "SaveAsToolStripMenuItem", "InputBox")
            box.Invoke(Sub()
                           TestEnvironment.Find(box, "cmbItems").Text = name
                           CType(TestEnvironment.Find(box, "btnApply"), Button).PerformClick()
                       End Sub)
            ' Without this wait, the next step could run before the save has finished.
            TestEnvironment.WaitFor(Function() _main.Text.EndsWith(name))
        End Sub

        Private Sub Load(name As String)
            ' Single throws unless exactly one item carries the name, so saved layout names must
            ' be unique.
            Dim item = TestEnvironment.Member(Of NCommand)(_main, "MyLayoutsToolStripMenuItem").Commands.Cast(Of NCommand).Single(Function(c) c.Properties.Text = name)
            _main.Invoke(Sub() item.PerformClick())
        End Sub

        <Test>
        Public Sub LayoutSavesAndLoadsBack()
            _main = TestEnvironment.MainWindow()
            Dim headlines = TestEnvironment.Member(Of NDockingPanel)(_main, "PanelNewsHeadlines")
            ' Earlier tests may leave the panel hidden; a click toggles it, so this makes it shown
            ' first.
            If Not headlines.Visible Then TestEnvironment.Click(_main, "NewsHeadlinesMenuItem")
            SaveAs("WithHeadlines")
            TestEnvironment.Click(_main, "NewsHeadlinesMenuItem")
            SaveAs("WithoutHeadlines")
            ' Each named layout is written as an XML file of the same name in the profile's layout
            ' folder.
            Assert.That(File.Exists(Path.Combine(LocalStorageService.Instance.LayoutDirectoryPath, "WithHeadlines.xml")), [Is].True)
            Assert.That(headlines.Visible, [Is].False)

            Load("WithHeadlines")
            Assert.That(_main.Text, Does.EndWith("WithHeadlines"))
            Assert.That(headlines.Visible, [Is].True)
            Load("WithoutHeadlines")
            Assert.That(headlines.Visible, [Is].False)
        End Sub
    End Class
End Namespace
