' Drives the main window's commands through TestEnvironment.Click, as a user's clicks. Commands
' that open a window are checked by the new form's type name, and each window is closed again.
' Commands that toggle docking panels are clicked twice: the first click must flip the panel and
' set the check mark to match, and the second must restore the panel. Two checkable settings are
' flipped and flipped back. A second test feeds an applicationLinks element to the window's
' extra-menu builder and checks that the added command runs its link.
Imports System.Reflection
Imports Nevron.UI.WinForm.Controls
Imports Nevron.UI.WinForm.Docking

Namespace Global.LanroTra.Tests
    ''' <summary>
    ''' The main window's menu commands.
    ''' </summary>
    <TestFixture, NonParallelizable>
    Public Class MenuTests
        <Test>
        Public Sub EachMenuCommandOpensItsWindowOrTogglesItsPanel()
            Dim main As FrmMain = TestEnvironment.MainWindow()
            ' Each row pairs a command's field name with the type name of the form it should open.
            Dim windows As String(,) = {
                {"ChangePasswordToolStripMenuItem", "FrmChangePassword"}, {"PrefrencesToolStripMenuItem", "FrmPrefrences"},
                {"AppearanceToolStripMenuItem", "FrmInstrumentAttributes"}, {"LogViewerToolStripMenuItem", "FrmLogViewer"},
                {"CreateAlertToolStripMenuItem", "frmAlertSimple"}, {"EconomicCalendarMenuItem", "FrmEcoCalendar"},
                {"InstrumentBrowserMenuItem", "FrmInstrumentBrowser"}, {"NCommand1", "frmClientManager"},
                {"AboutToolStripMenuItem", "frmAbout"}, {"VikingHelpFileToolStripMenuItem", "frmHelp"}}
            ' Failures are collected instead of asserted in the loop, so one run names every
            ' command whose window did not show within Click's 20-second wait.
            Dim missing As New List(Of String)
            For i As Integer = 0 To windows.GetLength(0) - 1
                Dim form As Form = TestEnvironment.Click(main, windows(i, 0), windows(i, 1))
                If form Is Nothing Then
                    missing.Add(windows(i, 0))
                Else
                    ' Closed on the form's own thread so it does not stay open behind the next
                    ' command.
                    form.Invoke(Sub() form.Close())
                End If
            Next
            Assert.That(missing, [Is].Empty)

            Dim panels As String(,) = {
                {"NewsHeadlinesMenuItem", "PanelNewsHeadlines"}, {"newsStoryMenuItem", "PanelNewsStory"}, {"ChartToolStripMenuItem", "PanelCharts"},
                {"positionsMenuItem", "NDockingPanelPosition"}, {"ordersMenuItem", "NDockingPanelOrders"}, {"doneOrdersMenuItem", "NDockingPanelDone"},
                {"LeverageMenuItem", "NDockingPaneLeverage"}, {"AccountMenuItem", "NDockingPanelAccount"}, {"AlertsMenuItem", "NDockingPanelAlerts"},
                {"ClosedPositionsMenuItem", "NDockingPanelClosedPosition"}, {"SummaryMenuItem", "NDockingPanelSummary"}}
            For i As Integer = 0 To panels.GetLength(0) - 1
                Dim panel = TestEnvironment.Member(Of NDockingPanel)(main, panels(i, 1))
                Dim item = TestEnvironment.Member(Of NCommand)(main, panels(i, 0))
                ' The result is compared with the state before the click, since saved layouts and
                ' earlier tests may leave any panel either way.
                Dim shown As Boolean = panel.Visible
                ' Without a form type, Click posts the click and then invokes DoEvents after it,
                ' so the click has been handled when this returns.
                TestEnvironment.Click(main, panels(i, 0))
                Assert.That(panel.Visible, [Is].Not.EqualTo(shown), panels(i, 0))
                Assert.That(item.Checked, [Is].EqualTo(panel.Visible), panels(i, 0))
                TestEnvironment.Click(main, panels(i, 0))
                Assert.That(panel.Visible, [Is].EqualTo(shown), panels(i, 0))
            Next

            For Each toggle As String In {"LockLayoutToolStripMenuItem", "EnableOneClickToolStripMenuItem"}
                Dim item = TestEnvironment.Member(Of NCommand)(main, toggle)
                Dim checkedBefore As Boolean = item.Checked
                ' The snapshot lets the confirmation box be told apart from forms already open.
                Dim before As Form() = TestEnvironment.OpenForms()
                TestEnvironment.Click(main, toggle)
                ' Turning one click on asks the user to confirm it.
                If toggle = "EnableOneClickToolStripMenuItem" Then TestEnvironment.WaitForForm(Of Utilities.frmMessage)(before).Invoke(Sub() Application.OpenForms.OfType(Of Utilities.frmMessage).Last().DialogResult = DialogResult.OK)
                Assert.That(item.Checked, [Is].Not.EqualTo(checkedBefore), toggle)
                ' The second click puts the setting back for later tests.
                TestEnvironment.Click(main, toggle)
            Next
        End Sub

        <Test>
        Public Sub ImageLinkButtonOpensTheLinkOfItsMenu()
            Dim main As FrmMain = TestEnvironment.MainWindow()
            Dim opened As String = Path.Combine(TestEnvironment.Folder, "linkopened")
            Dim link As String = Path.Combine(TestEnvironment.Folder, "link.sh")
            ' The link is a shell script that creates a marker file, so running the link shows up
            ' as that file appearing; chmod makes the script executable.
            File.WriteAllText(link, "#!/bin/sh" & vbLf & "touch '" & opened & "'" & vbLf)
            Diagnostics.Process.Start("chmod", "+x " & link).WaitForExit()
            Dim image As New MemoryStream()
            ' A blank 16x16 PNG is base64-encoded into the menu's image attribute.
            Using icon As New Drawing.Bitmap(16, 16)
                icon.Save(image, Drawing.Imaging.ImageFormat.Png)
            End Using
            ' The applicationLinks setting of the theme file, which the start reads when it has one.
            Dim links As New Xml.XmlDocument()
            links.LoadXml(String.Format("<applicationLinks><menu name=""Site"" image=""{0}"" link=""{1}"" /></applicationLinks>", Convert.ToBase64String(image.ToArray()), link))
            main.Invoke(Sub()
                            Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
                            ' The field is given an empty Hashtable when it is null, before
                            ' AddExtraMenuItems runs with the element.
                            If TestEnvironment.Member(Of Collections.Hashtable)(main, "_extraMenuLinks") Is Nothing Then GetType(FrmMain).GetField("_extraMenuLinks", flags).SetValue(main, New Collections.Hashtable())
                            GetType(FrmMain).GetMethod("AddExtraMenuItems", flags).Invoke(main, {links.DocumentElement})
                        End Sub)
            TestEnvironment.Click(main, "cmdLinkMyWebsite")
            ' Passes once the script has run and created the marker file.
            Assert.That(TestEnvironment.WaitFor(Function() File.Exists(opened)), [Is].True)
        End Sub
    End Class
End Namespace
