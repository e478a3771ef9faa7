' Drives the program's message form through its controls, as a user would. Shown finds an open,
' visible frmMessage by caption, and Descendants walks its control tree to reach labels and
' buttons. One test checks the non-blocking box. The other clicks a button from a timer while
' MsgboxWait blocks and returns the result.
Imports System.Windows.Forms

Namespace Global.Utilities.Tests
    ''' <summary>
    ''' The program's message box, shown with Utils.Msgbox and Utils.MsgboxWait.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class MessageTests
        Private Shared Function Shown(title As String) As frmMessage
            ' Returns Nothing once the form has closed or been hidden, which the tests use to
            ' prove that a click dismissed it.
            Return Application.OpenForms.OfType(Of frmMessage)().FirstOrDefault(Function(f) f.Visible AndAlso f.Text = title)
        End Function

        Private Shared Function Descendants(parent As Control) As IEnumerable(Of Control)
            ' Depth first: each control comes before its own children.
            Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
        End Function

        <Test>
        Public Sub NoticeShowsEachItemOnALineAndClosesOnOK()
            ' Each <li> item must become one line of the label, joined by vbNewLine.
            Utils.Msgbox("<li>Default currency amount changed 1000</li><li>Default gold amount changed 1</li>", MsgBoxStyle.Information, "Notice")
            Dim notice = Shown("Notice")
            Assert.That(Descendants(notice).OfType(Of Label)().Single().Text,
                        [Is].EqualTo("Default currency amount changed 1000" & vbNewLine & "Default gold amount changed 1"))
            Descendants(notice).OfType(Of Button)().Single(Function(b) b.Text = "OK").PerformClick()
            Assert.That(Shown("Notice"), [Is].Null)
        End Sub

        <Test>
        Public Sub YesNoMessageReturnsTheButtonPressedAndCloses()
            ' A Windows Forms timer ticks only while messages are pumped, and the test thread is
            ' inside MsgboxWait, so a tick can happen only while that call waits. It polls every
            ' 100 ms until the box appears, stops itself, then clicks No.
            Dim timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       Dim question = Shown("Question")
                                       If question Is Nothing Then Return
                                       timer.Stop()
                                       Descendants(question).OfType(Of Button)().Single(Function(b) b.Text = "No").PerformClick()
                                   End Sub
            timer.Start()
            Assert.That(Utils.MsgboxWait("Close all positions?", MsgBoxStyle.YesNo, "Question"), [Is].EqualTo(DialogResult.No))
            Assert.That(Shown("Question"), [Is].Null)
        End Sub
    End Class
End Namespace
