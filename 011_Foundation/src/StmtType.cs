/*
 * Statement reports that FrmReports is opened for; the numbers are the report types its
 * constructor branches on.
 */
namespace Foundation
{
    public enum StmtType
    {
        DownloadTrades = 1,
        AccountInfo = 2,
        CustStatement = 3,
        OrdersHistory = 4
    }
}
