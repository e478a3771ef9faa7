Imports System.Diagnostics
Imports System.Text

Namespace Global.LanroTra.Tests
    ''' <summary>
    ''' The main window's close, which ends its process: run in a child process (Program) as user
    ''' demo, before this process's program logs demo on.
    ''' </summary>
    <TestFixture, NonParallelizable, Order(1)>
    Public Class CloseTests
        <Test>
        Public Sub ClosingAsksAboutOpenOrdersThenLogsOutAndEnds()
            Dim start As New ProcessStartInfo("mono", String.Join(" ", "LanroTra.Tests.dll", "close", Path.Combine(TestEnvironment.Folder, "child"),
                                                                 TestEnvironment.FixPort, TestEnvironment.Web.BaseUrl, "demo", "demo123")) With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
            Dim output As New StringBuilder()
            Dim child As Process = Process.Start(start)
            AddHandler child.OutputDataReceived, Sub(s, e) output.AppendLine(e.Data)
            child.BeginOutputReadLine()
            If Not child.WaitForExit(120000) Then child.Kill()
            child.WaitForExit()
            Dim lines As String() = output.ToString().Split({vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)
            Assert.That(child.ExitCode, [Is].EqualTo(1), output.ToString())
            ' The prompt names the open orders, and after Yes the FIX session logs out before
            ' the process ends.
            Dim prompt As Integer = Array.FindIndex(lines, Function(l) l.StartsWith("prompt "))
            Assert.That(prompt, [Is].GreaterThanOrEqualTo(0))
            Assert.That(lines(prompt), Does.Contain("Open orders"))
            Assert.That(lines.Skip(prompt).Any(Function(l) l.StartsWith("Session Logged out")), [Is].True)
        End Sub
    End Class
End Namespace
