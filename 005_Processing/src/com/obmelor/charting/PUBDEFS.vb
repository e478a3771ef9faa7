' Gives each chart interval a named Integer code. The five second-based intervals use hand-picked
' negative numbers, and the minute-and-longer intervals reuse the chart engine's own constants.
Namespace com.obmelor.charting

    ''' <summary>
    ''' The chart's interval codes (IDataConsumer_Constants) under the names DataReader reads. The
    ''' chart engine has no codes for intervals of seconds; they get codes below its tick code (-1).
    ''' </summary>
    Friend NotInheritable Class PUBDEFS
        ''' <summary>
        ''' The second codes count down by one as the interval lengthens, from -2 for one second to
        ''' -6 for thirty seconds, so within this group a more negative code means a longer
        ''' interval.
        ''' </summary>
        Public Const INTERVAL_ONE_SECOND As Integer = -2
        Public Const INTERVAL_FIVE_SECONDS As Integer = -3
        Public Const INTERVAL_TEN_SECONDS As Integer = -4
        Public Const INTERVAL_FIFTEEN_SECONDS As Integer = -5
        Public Const INTERVAL_THIRTY_SECONDS As Integer = -6
        ''' <summary>
        ''' These are Const values, so they are copied in at compile time. A changed engine constant
        ''' reaches this assembly only after it is rebuilt.
        ''' </summary>
        Public Const INTERVAL_ONE_MINUTE As Integer = valrinex.prochart.IDataConsumer_Constants.ONE_MINUTE
        Public Const INTERVAL_TWO_MINUTES As Integer = valrinex.prochart.IDataConsumer_Constants.TWO_MINUTES
        Public Const INTERVAL_FIVE_MINUTES As Integer = valrinex.prochart.IDataConsumer_Constants.FIVE_MINUTES
        Public Const INTERVAL_FIFTEEN_MINUTES As Integer = valrinex.prochart.IDataConsumer_Constants.FIFTEEN_MINUTES
        Public Const INTERVAL_THIRTY_MINUTES As Integer = valrinex.prochart.IDataConsumer_Constants.THIRTY_MINUTES
        Public Const INTERVAL_ONE_HOUR As Integer = valrinex.prochart.IDataConsumer_Constants.ONE_HOUR
        Public Const INTERVAL_TWO_HOURS As Integer = valrinex.prochart.IDataConsumer_Constants.TWO_HOURS
        Public Const INTERVAL_FOUR_HOURS As Integer = valrinex.prochart.IDataConsumer_Constants.FOUR_HOURS
        Public Const INTERVAL_EIGHT_HOURS As Integer = valrinex.prochart.IDataConsumer_Constants.EIGHT_HOURS
        Public Const INTERVAL_DAILY As Integer = valrinex.prochart.IDataConsumer_Constants.DAILY
        Public Const INTERVAL_WEEKLY As Integer = valrinex.prochart.IDataConsumer_Constants.WEEKLY
    End Class

End Namespace
