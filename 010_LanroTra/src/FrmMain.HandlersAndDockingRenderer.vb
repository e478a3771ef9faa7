Imports System.Timers
Imports Nevron.UI.WinForm.Controls
Imports Nevron.UI.WinForm.Docking
Imports Nevron.GraphicsCore
Imports Nevron.Diagram
Imports Nevron.Diagram.WinForm
Imports Microsoft.VisualBasic.PowerPacks
Imports Nevron.UI
Imports System.Security.Permissions
Imports Nevron.UI.WinForm.Panels
Imports Utilities
Imports Processing
Imports Foundation
Imports System.Diagnostics
Imports Views
Imports Models

Partial Public Class FrmMain
    Inherits Utilities.BaseForm

#Region "Members"


#End Region

    ''' <summary>
    ''' Immutable pair of a command text and a link, both fixed in the constructor.
    ''' </summary>
    Private Class OurMenuItem
#Region "Properties"
        ReadOnly _command As String
        ReadOnly _link As String

        Public ReadOnly Property Command() As String
            Get
                Return _command
            End Get
        End Property

        Public ReadOnly Property Link() As String
            Get
                Return _link
            End Get
        End Property
#End Region

#Region "Constructor"
        Sub New(ByVal item As String, ByVal link As String)
            Me._command = item
            Me._link = link
        End Sub
#End Region

    End Class

#Region "Delegates"
    ''' <summary>
    ''' Delegate signatures for re-entering handlers on the UI thread through Me.Invoke, as
    ''' OnOrderMassCancelReport does with MassCancelReportDel.
    ''' </summary>
    Private Delegate Sub MassCancelReportDel(ByVal accepted As Boolean, ByVal bo As BaseOrderType)
    Private Delegate Sub forceLogoutEventDelegate(ByVal s As String)
    Private Delegate Sub ShowDisclaimerDel()
    Private Delegate Sub NewClientSelectedDel()
    Private Delegate Sub ReceivedPartyDetailsDel(ByVal partyid As String, ByVal type As PartyDetailsType)
    Private Delegate Sub EnableOneClickModeDel(ByVal state As Object)
    Private Delegate Sub SetTradingModeDelegate()
    Private Delegate Sub ReceivedStockQuoteDel(ByVal stockDict As Dictionary(Of String, IList(Of String)))
    Private Delegate Sub AccountInfoChangedDel(ByVal forceupdate As Boolean, ByVal user As Processing.Client)

    Private Delegate Sub ReceivedMarginNotificationEventDelegate(ByVal userid As String, _
                                                            ByVal alertType As Char, _
                                                         ByVal type As QuickFixEngineConstants.notificationTypes, _
                                                         ByVal headerText As String, _
                                                         ByVal bodyText As String)


#End Region

#Region "User Interface Event Handlers"

    ''' <summary>
    ''' Keeps one group command checked at a time, like a radio group. The old command is unchecked
    ''' before the sender becomes current, and the one-click button caption mirrors the chosen text.
    ''' </summary>
    Private Sub OneClickOptionSelected(ByVal sender As Object, ByVal e As CommandEventArgs) Handles NCmdOneClickDefault.Click, NCmdOneClickGroup1.Click, NCmdOneClickGroup2.Click, NCmdOneClickGroup3.Click
        If Not _CmdOneClickSelected Is Nothing Then
            _CmdOneClickSelected.Checked = False
        End If
        Dim NCmdSelected As NCommand = CType(sender, NCommand)
        _CmdOneClickSelected = NCmdSelected
        NCmdOneClick.Properties.Text = _CmdOneClickSelected.Properties.Text
        _CmdOneClickSelected.Checked = True
        ' Choosing a group while one-click is off also switches it on. EnableOneClick is passed
        ' Nothing for both arguments.
        If Not EnableOneClickToolStripMenuItem.Checked Then
            EnableOneClick(Nothing, Nothing)
        End If
        ' store onclick type selected
        WhiteLabelSupport.o_dbaccess.AddSettingsToDB(WhiteLabelSupport.WhiteLabelItem.OneClickAllocationGroupName.ToString, _CmdOneClickSelected.Properties.Text)
    End Sub

    ''' <summary>
    ''' Bound to KeyDown despite its name. Enter is marked handled and the method returns; any other
    ''' key is explicitly left unhandled for the box.
    ''' </summary>
    Private Shared Sub txtboxSearch_KeyPress(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtboxSearch.KeyDown
        If e.KeyCode() = Keys.Enter Then
            e.Handled() = True
            Exit Sub
        End If
        e.Handled() = False

    End Sub
    ''' <summary>
    ''' Clicking clears the box, which raises TextChanged. With empty text the filter becomes like
    ''' '%%', so the grid is no longer narrowed by search.
    ''' </summary>
    Private Sub txtboxSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles txtboxSearch.Click
        Try
            txtboxSearch.Text = String.Empty
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub txtboxSearch_textchanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtboxSearch.TextChanged
        ' No filtering happens until the grid has a data source. None happens while the box shows
        ' the entersearch prompt text either, so the prompt is never used as a search term.
        If Me.usergrid.DataSource IsNot Nothing Then
            If Me.txtboxSearch.Text <> My.Resources.entersearch Then
                ' A new DataView over GridManager.UsersTable replaces the source on every change,
                ' and the row filter is a substring match on accountusergrid. Example: typing ab'c
                ' gives accountusergrid like '%ab''c%'.
                Me.usergrid.DataSource = New DataView(ClsGlobalConfig.GridManager.UsersTable, "accountusergrid like '%" & EscapeLikeValue(Me.txtboxSearch.Text) & "%'", String.Empty, DataViewRowState.CurrentRows)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Escapes text for a DataView LIKE literal. Each of [, ], * and % is wrapped in brackets so it
    ''' matches literally, and a single quote is doubled so it cannot end the string. Example: 5%'x
    ''' becomes 5[%]''x. Empty input returns an empty string.
    ''' </summary>
    Private Shared Function EscapeLikeValue(ByVal value As String) As String
        Dim sb As New System.Text.StringBuilder(value.Length)
        For Each ch As Char In value
            Select Case ch
                Case "["c, "]"c, "*"c, "%"c
                    sb.Append("[").Append(ch).Append("]")
                Case "'"c
                    sb.Append("''")
                Case Else
                    sb.Append(ch)
            End Select
        Next
        Return sb.ToString()
    End Function

    Private Sub VikingHelpFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles VikingHelpFileToolStripMenuItem.Click
        DisplayVikingHelp()
    End Sub

    ''' <summary>
    ''' Points the shared help form at the ExecutionCenteral topic, then shows it, so the target is
    ''' set before the form appears.
    ''' </summary>
    Private Shared Sub DisplayVikingHelp()
        ClsGlobalConfig.HelpForm.SetCshUrl(HelpIdDefines.HID_TelmeTorTraderUserGuide.ToString())
        ClsGlobalConfig.HelpForm.ShowForm()
    End Sub

    ''' <summary>
    ''' Send Mass Cancel request
    ''' </summary>
    Private Sub ButtonCloseAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCloseAll.Click
        ' Any exception, from reading the active user id through sending the order, is logged
        ' rather than raised.
        Try
            Dim userid As String = ClsGlobalConfig.ClientManager.ActiveClient.Session.userID
            If Utils.MsgboxWait(String.Format(My.Resources.closealluserspositions, userid), MsgBoxStyle.YesNo, My.Resources.closeallpositions, "", 0, False) = DialogResult.Yes Then
                ' The button stays disabled until a rejected report arrives in
                ' OnOrderMassCancelReport, or until sending fails. The flag is raised before
                ' sending, so it is already set when that report is handled.
                ButtonCloseAll.Enabled = False
                Processing.ClsGlobalConfig.GridManager.CloseAllSelected = True
                Try
                    ClsGlobalConfig.TradeManager.SendMassOrder(userid)
                Catch
                    ButtonCloseAll.Enabled = True
                    Processing.ClsGlobalConfig.GridManager.CloseAllSelected = False
                    Throw
                End Try
            End If
        Catch ex As Exception
            logger.AddLine(logger.MessageType.ProgramError, "Exception in clsDisplayGridManager/ContextMenuClicked_Positions: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub


    ''' <summary>
    ''' Report callbacks may arrive off the UI thread. Invoke marshals the call back synchronously
    ''' with the same arguments, and the Else branch then runs on the UI thread.
    ''' </summary>
    Private Sub OnOrderMassCancelReport(ByVal accepted As Boolean, ByVal bo As BaseOrderType)
        If Me.InvokeRequired Then
            Dim d As New MassCancelReportDel(AddressOf OnOrderMassCancelReport)
            Me.Invoke(d, New Object() {accepted, bo})
        Else
            ' The close-all flag is cleared whether the request was accepted or rejected. Only a
            ' rejection re-enables ButtonCloseAll, so after acceptance the button stays disabled.
            Processing.ClsGlobalConfig.GridManager.CloseAllSelected = False
            Processing.ClsGlobalConfig.TradeDisplayManager.ShowNotificationPossibly(bo)
            Dim acceptedString As String
            If accepted Then
                acceptedString = My.Resources.accepted
            Else
                acceptedString = My.Resources.rejected
                ButtonCloseAll.Enabled = True
            End If

            ' The activity log gets the order's loggable text, tagged with the localized accepted
            ' or rejected word.
            logger.AddLineToActivity(logger.MessageType.Information, bo.ToLoggableString(acceptedString))
        End If

    End Sub

#End Region
End Class

''' <summary>
''' Lets the base renderer draw each caption button first, then paints an icon on top and sets the
''' tooltip for known docking command IDs.
''' </summary>
Public Class CustomDockingRenderer
    Inherits NDockingFrameworkRenderer

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub DrawCaptionButton(ByVal context As NRenderCaptionContext, ByVal button As NCaptionButton)
        MyBase.DrawCaptionButton(context, button)

        ' Icons sit 1 pixel inside the button bounds for the 14X14 images and 3 pixels inside for
        ' the navigate plus and minus images. Any other ID keeps only the base drawing, and its
        ' tooltip is left as is. The tooltip is reassigned on every draw.
        Select Case button.ID
            Case DockCommands.WindowsTileDropDown
                context.Graphics.DrawImage(My.Resources._14X14_tab_chart, New System.Drawing.Point(button.Bounds.Left + 1, button.Bounds.Top + 1))
                button.TooltipText = My.Resources.tabtext
            Case DockCommands.WindowsArrangeHorizontal
                context.Graphics.DrawImage(My.Resources._14X14_horizontal, New System.Drawing.Point(button.Bounds.Left + 1, button.Bounds.Top + 1))
                button.TooltipText = My.Resources.arrangehorizontaltext
            Case DockCommands.WindowsArrangeVertical
                context.Graphics.DrawImage(My.Resources._14X14_vertical, New System.Drawing.Point(button.Bounds.Left + 1, button.Bounds.Top + 1))
                button.TooltipText = My.Resources.arrangeverticaltext
            Case DockCommands.WindowsCascade
                context.Graphics.DrawImage(My.Resources._14X14_charts, New System.Drawing.Point(button.Bounds.Left + 1, button.Bounds.Top + 1))
                button.TooltipText = My.Resources.tiletext
            Case DockCommands.ReduceMDIInstrumentPanelSize
                context.Graphics.DrawImage(My.Resources.navigate_minus, New System.Drawing.Point(button.Bounds.Left + 3, button.Bounds.Top + 3))
                button.TooltipText = My.Resources.reduceinstrumentpanelsize
            Case DockCommands.IncreaseMDIInstrumentPanelSize
                context.Graphics.DrawImage(My.Resources.navigate_plus, New System.Drawing.Point(button.Bounds.Left + 3, button.Bounds.Top + 3))
                button.TooltipText = My.Resources.increaseinstrumentpanelsize
            Case Else
        End Select
    End Sub
End Class
