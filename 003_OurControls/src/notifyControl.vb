Imports Nevron.UI.WinForm.Controls

''' <summary>
''' The order details of an execution notice: a caption and a value label per field, one row each.
''' NotifyForm fills the values, hides rows that do not apply and prints or saves the captions
''' with their values.
''' </summary>
Public Class notifyControl
    Inherits UserControl

    Public lblOrderType, lblOrderTypeVal, lblID, lblIDVal, lblExecutionID, lblExecutionIDVal,
           lblSide, lblSideVal, lblCCY, lblCCYVal, lblAmount, lblAmountVal, lblFillAmount,
           lblFillAmountVal, lblRate, lblRateVal, lblExecutionTime, lblExecutionTimeVal,
           lblReason, lblReasonVal As NRichTextLabel

    Public Sub New()
        Dim table As New TableLayoutPanel()
        table.AutoSize = True
        table.ColumnCount = 2
        table.AutoSizeMode = AutoSizeMode.GrowAndShrink
        Controls.Add(table)
        AddRow(table, lblOrderType, lblOrderTypeVal, My.Resources.ordertype)
        AddRow(table, lblID, lblIDVal, My.Resources.orderid)
        AddRow(table, lblExecutionID, lblExecutionIDVal, My.Resources.executionid)
        AddRow(table, lblSide, lblSideVal, My.Resources.side)
        AddRow(table, lblCCY, lblCCYVal, My.Resources.currencypair)
        AddRow(table, lblAmount, lblAmountVal, My.Resources.amount)
        AddRow(table, lblFillAmount, lblFillAmountVal, My.Resources.fillamount)
        AddRow(table, lblRate, lblRateVal, My.Resources.rate)
        AddRow(table, lblExecutionTime, lblExecutionTimeVal, My.Resources.executiontime)
        AddRow(table, lblReason, lblReasonVal, My.Resources.reason)
    End Sub

    Private Shared Sub AddRow(ByVal table As TableLayoutPanel, ByRef caption As NRichTextLabel, ByRef value As NRichTextLabel, ByVal text As String)
        caption = New NRichTextLabel()
        caption.Item.Text = text
        caption.AutoSize = True
        value = New NRichTextLabel()
        value.Size = New Size(150, 15)
        table.Controls.Add(caption, 0, table.RowCount)
        table.Controls.Add(value, 1, table.RowCount)
        table.RowCount += 1
    End Sub
End Class
