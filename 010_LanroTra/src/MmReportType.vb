Namespace UILib

    ''' <summary>
    ''' The money-manager reports, numbered after the statement types 1 to 4 (Foundation.StmtType):
    ''' FrmReports takes the number as its report type.
    ''' </summary>
    Public Enum MmReportType
        MmClientPosition = 5
        MmTradeDetail = 6
        MmCommission = 7
    End Enum

End Namespace
