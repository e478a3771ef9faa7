/*
 * Contract for stop-loss settings: trigger rate, the side to trigger on, slippage and effective
 * stop rate. ValidatePrice checks a rate and side and returns the result as an ErrorCode.
 */
using System;
using Utilities;

namespace Views
{
    public interface IStopLossView
    {
        decimal Triggerrate { get; set; }
        QuickFixEngineConstants.ExecutionSide Triggeron { set; get; }
        decimal Slippage { get; set; }
        decimal Effectivestoprate { get; set; }
        Utils.ErrorCode ValidatePrice(double rate, QuickFixEngineConstants.SideType sd, Boolean disallowtrade);
        stopT StopType { get; set; }
    }
}
