Imports System.Diagnostics

Namespace Global.LanroTra.Tests
    ''' <summary>
    ''' The hub agreement that the stand-in's demo2 must accept at logon, answered in a child process
    ''' (Program) as user demo2.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class AgreementTests
        Private Shared Function Run(answer As String) As String
            Dim start As New ProcessStartInfo("mono", String.Join(" ", "LanroTra.Tests.dll", answer, Path.Combine(TestEnvironment.Folder, answer),
                                                                 TestEnvironment.FixPort, TestEnvironment.Web.BaseUrl, "demo2", "demo456")) With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
            Dim output As New Text.StringBuilder()
            Dim child As Process = Process.Start(start)
            AddHandler child.OutputDataReceived, Sub(s, e) output.AppendLine(e.Data)
            AddHandler child.ErrorDataReceived, Sub(s, e) output.AppendLine(e.Data)
            child.BeginOutputReadLine()
            child.BeginErrorReadLine()
            If Not child.WaitForExit(120000) Then child.Kill()
            child.WaitForExit()
            Return output.ToString()
        End Function

        ''' <summary>
        ''' Declining ends the program before its main window; accepting opens the main window, and
        ''' the server asks no more.
        ''' </summary>
        <Test>
        Public Sub DecliningEndsTheProgramAndAcceptingGoesOnAndIsNotAskedAgain()
            Dim account = TestEnvironment.Trading.Data.FindAccount("demo2")
            Dim declined = Run("decline")
            Assert.That(declined, Does.Contain("agreement True").And.Not.Contain("main window"))
            Assert.That(account.AgreementRequired, [Is].True)
            Dim accepted = Run("accept")
            Assert.That(accepted, Does.Contain("agreement True").And.Contain("main window"))
            Assert.That(account.AgreementRequired, [Is].False)
        End Sub
    End Class
End Namespace
