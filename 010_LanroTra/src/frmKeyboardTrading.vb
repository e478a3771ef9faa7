Imports Nevron.UI.WinForm.Controls
Imports Utilities.WhiteLabelSupport

''' <summary>
''' Lets the user reassign trading shortcuts. Rows are built from the stored mappings or from the
''' defaults. A letter typed on a selected row replaces that row's key and rechecks for duplicates.
''' OK writes the keys back into the stored mappings and into one comma-joined setting.
''' </summary>
Friend Class frmKeyboardTrading

    Private Const DescriptionMapping As String = "description"
    Private Const KeyMapping As String = "key"
    ''' <summary>
    ''' Default shortcuts per panel, keyed by the action's display text. An uppercase letter is the
    ''' buy action and the same letter in lowercase is the sell action. Only Restore Defaults reads
    ''' these.
    ''' </summary>
    Private _currencypanelSettings As New Dictionary(Of String, String)
    Private _positionpanelSettings As New Dictionary(Of String, String)
    Private _orderspanelSettings As New Dictionary(Of String, String)
    ''' <summary>
    ''' Current mappings per panel, as returned by KeyboardMappings. On OK the edited keys are
    ''' written into these by description.
    ''' </summary>
    Private _myCurrencyPanelMapping As New Dictionary(Of String, String)
    Private _myPositionPanelMapping As New Dictionary(Of String, String)
    Private _myOrdersPanelMapping As New Dictionary(Of String, String)
    Private Keys As New ArrayList
    Private _modifier As String

    Public Sub New()
        InitializeComponent()
        Me.NTreeList1.NotesStyle = TreeListNodeNotesStyle.SingleLine
        ' The order-size row holds the numeric-keys text rather than a letter, and the key-press
        ' handler never accepts a digit.
        _currencypanelSettings(My.Resources.Resources.ordersize) = My.Resources.Resources.numerickeys
        _currencypanelSettings(My.Resources.Resources.buymarket) = "M"
        _currencypanelSettings(My.Resources.Resources.sellmarket) = "m"
        _currencypanelSettings(My.Resources.Resources.buylimit) = "L"
        _currencypanelSettings(My.Resources.Resources.selllimit) = "l"
        _currencypanelSettings(My.Resources.Resources.buystop) = "S"
        _currencypanelSettings(My.Resources.Resources.sellstop) = "s"
        _currencypanelSettings(My.Resources.Resources.buytrailingstop) = "T"
        _currencypanelSettings(My.Resources.Resources.selltrailingstop) = "t"
        _currencypanelSettings(My.Resources.Resources.buyoco) = "O"
        _currencypanelSettings(My.Resources.Resources.selloco) = "o"
        _positionpanelSettings(My.Resources.Resources.closeposition) = "c"
        _positionpanelSettings(My.Resources.Resources.frmprotectpositiontext) = "p"
        _orderspanelSettings(My.Resources.Resources.cancelorder) = "x"
        _orderspanelSettings(My.Resources.Resources.modifyorder) = "r"

        ' The rows must exist before the constructor indexes Nodes(1) below.
        ApplyKeyboardMapping()
        AddHandler NButtonRestore.Click, AddressOf ApplyDefaults
        AddHandler NButtonOK.Click, AddressOf ApplyNewSettings
        AddHandler NButtonCancel.Click, AddressOf Cancel
        'updated textual components
        Me.NButtonRestore.Text = My.Resources.Resources.restoredefaults
        Me.NButtonOK.Text = My.Resources.Resources.ok
        Me.NButtonCancel.Text = My.Resources.Resources.cancel

        Me.NRichTextLabelDisclaimer.Text = My.Resources.Resources.keyboardtradeinstructions
        Me.NRichTextLabelWarning.Text = My.Resources.Resources.keyboardtradewarning
        Me.NTreeList1.Columns(0).Header.Text = My.Resources.Resources.description
        Me.NTreeList1.Columns(1).Header.Text = My.Resources.Resources.keys

        ' Nodes(0) is the instrument-panel header, so Nodes(1) is the first row taken from the
        ' currency mapping. That row becomes unselectable, so typing cannot replace its key.
        CType(Me.NTreeList1.Nodes(1), NTreeListNode).Selectable = False

        NTreeList1.BestFitAllColumns()

    End Sub

    Private Sub ApplyKeyboardMapping()

        ' Clearing comes first because every ApplyMappings call appends. The resulting order is
        ' each panel's header followed by its rows, and then the F4 and F5 rows.
        NTreeList1.ClearAllNodes()
        _myCurrencyPanelMapping = Utilities.Utils.KeyboardMappings("Currency")
        _myPositionPanelMapping = Utilities.Utils.KeyboardMappings("Position")
        _myOrdersPanelMapping = Utilities.Utils.KeyboardMappings("Orders")

        ApplyMappings("Currency", _myCurrencyPanelMapping)
        ApplyMappings("Position", _myPositionPanelMapping)
        ApplyMappings("Orders", _myOrdersPanelMapping)
        AddExtraMappings()
    End Sub

    ''' <summary>
    ''' Only redisplays the defaults, and nothing is persisted until OK. The warning is hidden and
    ''' OK is enabled because the default keys are all distinct.
    ''' </summary>
    Private Sub ApplyDefaults(ByVal sender As Object, ByVal e As System.EventArgs)

        NTreeList1.ClearAllNodes()
        ApplyMappings("Currency", _currencypanelSettings)
        ApplyMappings("Position", _positionpanelSettings)
        ApplyMappings("Orders", _orderspanelSettings)
        AddExtraMappings()
        CType(Me.NTreeList1.Nodes(1), NTreeListNode).Selectable = False
        Me.NRichTextLabelWarning.Visible = False
        Me.NButtonOK.Enabled = True

    End Sub

    ''' <summary>
    ''' The F4 and F5 rows are fixed and carry no panel tag, so they are never saved. Their key text
    ''' still takes part in the duplicate check.
    ''' </summary>
    Private Sub AddExtraMappings()

        Dim close As NTreeListNode = GetDescriptionNode(My.Resources.Resources.putfocusondonepanel, "F4", "")
        Dim focus As NTreeListNode = GetDescriptionNode(My.Resources.Resources.putfocusonaccountpanel, "F5", "")

        Me.NTreeList1.Nodes.Add(close)
        Me.NTreeList1.Nodes.Add(focus)

        Me.NTreeList1.BestFitAllNodes()

    End Sub

    Private Sub ApplyNewSettings(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim newsettings As String = String.Empty

        ' If a duplicate exists, nothing is stored, but the form still closes below.
        If VerifyNoDuplicates() Then

            For Each node As NTreeListNode In Me.NTreeList1.Nodes
                Dim dd As Dictionary(Of String, String) = Nothing
                ' Header rows and the F4/F5 rows have no Tag, so panelType is empty, dd stays
                ' Nothing and those rows are skipped.
                Dim panelType As String = CStr(node.SubItems(0).Tag)
                If panelType = "Currency" Then
                    dd = _myCurrencyPanelMapping
                ElseIf panelType = "Position" Then
                    dd = _myPositionPanelMapping
                ElseIf panelType = "Orders" Then
                    dd = _myOrdersPanelMapping
                End If

                If dd IsNot Nothing Then
                    dd(CStr(node.SubItems(0).GetValue())) = CStr(node.SubItems(1).GetValue())
                    Utilities.Utils.ActionFromKeyboard(CStr(node.SubItems(1).GetValue())) = CStr(node.SubItems(0).GetValue())
                    ' Keys follow tree order. For example, rows M, m and c build "M,m,c,", which
                    ' becomes "M,m,c" after the trim.
                    newsettings &= CStr(node.SubItems(1).GetValue()) & ","
                End If
            Next node

            WhiteLabelString(DataBaseItem.KEYBOARDTRADING_MAPPING) = newsettings.TrimEnd(","c)
        End If
        Me.Close()
    End Sub

    Private Function VerifyNoDuplicates() As Boolean

        Dim i As Integer
        Dim lst As New ArrayList()

        For Each node As NTreeListNode In Me.NTreeList1.Nodes
            ' ArrayList.Contains compares with Equals, so the check is case-sensitive: "S" and "s"
            ' do not clash.
            If lst.Contains(node.SubItems(1).GetValue()) Then
                ' lst gets exactly one entry per node, in order, so an index in lst is the same
                ' index in Nodes. This selects the earlier row holding the key, not the row just
                ' reached.
                Dim index As Integer = lst.IndexOf(node.SubItems(1).GetValue())
                CType(Me.NTreeList1.Nodes(index), NTreeListNode).Selected = True
                Return False

            End If
            lst.Add(node.SubItems(1).GetValue())
            i += 1
        Next node

        Return True
    End Function

    Private Sub Cancel(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds a disabled, bold row for a fixed F-key shortcut. Non-empty notes are shown as a
    ''' single-line panel header, using the NotesStyle set in the constructor.
    ''' </summary>
    Private Function GetDescriptionNode(ByVal text As String, ByVal key As String, ByVal notes As String) As NTreeListNode
        Dim nttext As NTreeListNodeStringSubItem
        Dim ntkey As NTreeListNodeStringSubItem

        Dim newnode As New NTreeListNode()
        newnode.Enabled = False
        nttext = New NTreeListNodeStringSubItem()
        ntkey = New NTreeListNodeStringSubItem()
        nttext.Column = NTreeList1.Columns(0)
        ntkey.Column = NTreeList1.Columns(1)
        newnode.SubItems.Add(nttext)
        newnode.SubItems.Add(ntkey)
        nttext.Text = text
        ntkey.Text = key
        newnode.Notes = notes
        Dim newfont As New Font("Trebuchet MS", 9, FontStyle.Bold)
        nttext.Font = newfont
        ntkey.Font = newfont
        Return newnode
    End Function

    Private Sub ApplyMappings(ByVal panel As String, ByVal dd As Dictionary(Of String, String))

        Dim enumerator As IDictionaryEnumerator = dd.GetEnumerator()
        Dim node As NTreeListNode = GetDescriptionNode(My.Resources.Resources.putfocusoninstrumentpanel, "F1", My.Resources.Resources.keyboardtradeheader1)
        Dim node2 As NTreeListNode = GetDescriptionNode(My.Resources.Resources.putfocusonpositionspanel, "F2", My.Resources.Resources.keyboardtradeheader2)
        Dim node3 As NTreeListNode = GetDescriptionNode(My.Resources.Resources.putfocusonorderspanel, "F3", My.Resources.Resources.keyboardtradeheader3)

        ' Any panel name other than Currency or Position gets the orders header.
        If panel.Equals("Currency") Then
            Me.NTreeList1.Nodes.Add(node)
        ElseIf panel.Equals("Position") Then
            Me.NTreeList1.Nodes.Add(node2)
        Else
            Me.NTreeList1.Nodes.Add(node3)
        End If

        While enumerator.MoveNext

            Dim newnode As New NTreeListNode
            Dim nt As New NTreeListNodeStringSubItem
            nt.Text = CStr(enumerator.Key)
            nt.Column = NTreeList1.Columns(0)
            ' ApplyNewSettings reads this panel tag on the description cell to pick which
            ' dictionary to update.
            nt.Tag = panel
            Dim ntkey As New NTreeListNodeStringSubItem
            ntkey.Text = CStr(enumerator.Value)
            ntkey.Tag = panel
            ntkey.Column = NTreeList1.Columns(1)
            newnode.SubItems.Add(nt)
            newnode.SubItems.Add(ntkey)
            Me.NTreeList1.Nodes.Add(newnode)
            ' Also fills the shared key-to-action lookup as each row is built from the stored
            ' mappings. Restored defaults reach that lookup only when OK is pressed.
            If dd Is _myCurrencyPanelMapping OrElse dd Is _myPositionPanelMapping OrElse dd Is _myOrdersPanelMapping Then
                Utilities.Utils.ActionFromKeyboard(CStr(enumerator.Value)) = CStr(enumerator.Key)
            End If
        End While
    End Sub

    Private Sub UserGridKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles NTreeList1.KeyPress

        Dim shift As Boolean = False
        Dim lastchar As Char = e.KeyChar

        ' Digits and every other non-letter are refused. Setting Handled to True keeps the
        ' character from reaching the list.
        If IsNumeric(e.KeyChar) Then
            e.Handled = True
            Return
        End If

        If Not Char.IsLetter(e.KeyChar) Then
            e.Handled = True
            Return
        End If

        e.Handled = True
        If Me.NTreeList1.SelectedNodes.Count() > 0 Then
            Dim dd As NTreeListNodeStringSubItem = CType(CType(Me.NTreeList1.SelectedNodes(0), NTreeListNode).SubItems(1), NTreeListNodeStringSubItem)
            ' The typed character keeps its case, so holding Shift assigns the uppercase key.
            dd.Text = CStr(e.KeyChar)
            Me.NTreeList1.Refresh()
            If shift Then

            ElseIf Not String.IsNullOrEmpty(_modifier) Then

            End If
        End If

        ' Runs after every key press. While any duplicate remains, the warning shows and OK stays
        ' disabled; once the keys are distinct again, both are restored.
        If Not VerifyNoDuplicates() Then
            Me.NRichTextLabelWarning.Visible = True
            Me.NButtonOK.Enabled = False
        Else
            Me.NRichTextLabelWarning.Visible = False
            Me.NButtonOK.Enabled = True
        End If
    End Sub

End Class
