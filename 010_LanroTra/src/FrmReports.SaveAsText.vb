Partial Public Class FrmReports
    Inherits Utilities.BaseForm


#Region "member variables"
#End Region


    Private Delegate Sub OnOrderHistoryEventDelegate(ByRef ohr As Utilities.OrderHistory.ordersHistoryResponse)
    Private Delegate Sub OnOrderHistoryRptEndEventDelegate()

    Public Delegate Sub PdfCreatedEventEventHandler()


#Region "render to excel"
    Private Sub NSaveAsTextCommand_Click(ByVal sender As Object, ByVal e As Nevron.UI.WinForm.Controls.CommandEventArgs) Handles NSaveAsTextCommand.Click

        Dim bytes As Byte() = Nothing
        Dim filenameExtension As String = Nothing
        Dim mimeType As String = Nothing
        Dim encoding As String = Nothing
        Dim warnings As Microsoft.Reporting.WinForms.Warning() = Nothing
        Dim streamIds As String() = Nothing


        Dim reportType As String = "Excel"
        ' Asks for XLS output laid out on a letter-size 8.5 by 11 inch page, with quarter-inch top
        ' and bottom margins and narrow side margins.
        Dim deviceInfo As String = "<DeviceInfo>" + _
            "  <OutputFormat>XLS</OutputFormat>" + _
            "  <PageWidth>8.5in</PageWidth>" + _
            "  <PageHeight>11in</PageHeight>" + _
            "  <MarginTop>0.25in</MarginTop>" + _
            "  <MarginLeft>0.05in</MarginLeft>" + _
            "  <MarginRight>0.05in</MarginRight>" + _
            "  <MarginBottom>0.25in</MarginBottom>" + _
            "</DeviceInfo>"


        ' Render returns the whole report as one byte array and fills the ByRef arguments with the
        ' file extension, MIME type, encoding, stream ids and render warnings.
        bytes = _
            ReportViewer1.LocalReport.Render(reportType, deviceInfo, filenameExtension, mimeType, encoding, streamIds, warnings)


        SaveFileDialog1.AddExtension = True
        SaveFileDialog1.FileName = "report.xls"
        SaveFileDialog1.Filter = "Excel files (*.xls)|*.xls"
        SaveFileDialog1.RestoreDirectory = True
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Try

                Try
                    ' Delete runs first because OpenWrite does not truncate, so a shorter report
                    ' written over an older, longer file would keep its trailing bytes; if the
                    ' file cannot be deleted, for example because it is open in Excel, the user is
                    ' warned and nothing is written.
                    System.IO.File.Delete(SaveFileDialog1.FileName)
                Catch ex As System.Exception
                    MsgBox(My.Resources.Resources.filealreadyopen)
                    Exit Sub
                End Try


                Using stream As System.IO.FileStream = System.IO.File.OpenWrite(SaveFileDialog1.FileName)

                stream.Write(bytes, 0, bytes.Length)


                stream.Flush()
                stream.Close()
                End Using
            Catch ex As System.Exception
                ' Any failure while opening or writing the file is logged and shown to the user.
                Foundation.logger.AddLine(Foundation.logger.MessageType.EXCEPTION, "Exception in frmDownloadtrades/Click: " + ex.Message + vbCrLf + ex.StackTrace)
                MsgBox(ex.Message)

            End Try


        End If
    End Sub
#End Region

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub SetProgressBarStatus(ByVal text As String, ByVal val As Integer)
        NProgressBar1.Properties.Text = text
        NProgressBar1.Properties.Value = val
    End Sub

    Private Sub rbnLocalTime_CheckedChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles rbnLocalTime.CheckedChanged
        ' The flag follows this radio button, so later times are converted to local time only
        ' while it is checked.
        _displayLocalTime = rbnLocalTime.Checked
    End Sub

    Private Function GetLocalOrGMTTime(ByVal wsTime As Date) As String
        If _displayLocalTime Then
            ' ToLocalTime treats a time whose Kind is Utc or Unspecified as UTC, so 12:00 UTC
            ' becomes 14:00 on a machine two hours ahead of GMT.
            Return FormatDateTime(wsTime.ToLocalTime)
        Else
            Return FormatDateTime(wsTime)
        End If
    End Function

    ''' <summary>
    ''' Same choice between local and unconverted time, but the DateFormat picks the layout, so
    ''' DateFormat.ShortDate, for example, gives only the date.
    ''' </summary>
    Private Function GetLocalOrGMTTime(ByVal wsTime As Date, ByVal dateFormatType As DateFormat) As String
        If _displayLocalTime Then
            Return FormatDateTime(wsTime.ToLocalTime, dateFormatType)
        Else
            Return FormatDateTime(wsTime, dateFormatType)
        End If
    End Function

End Class
