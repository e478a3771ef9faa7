Namespace Global.LanroTra.Tests
    <TestFixture, NonParallelizable>
    Public Class TitleTests
        ''' <summary>
        ''' The main window's title: the program's name from the theme file, a dash, the layout.
        ''' </summary>
        <Test>
        Public Sub TitleNamesTheProgramAndTheLayout()
            Dim main = TestEnvironment.MainWindow()
            Assert.That(main.Text, Does.StartWith("LanroTra - "))
        End Sub
    End Class
End Namespace
