/*
 * Holds one instrument's take-profit, stop-loss, trigger-side and slippage settings and converts
 * them to and from a six-field comma-separated line. The take-profit and stop-loss enabled flags
 * are not saved. They are delegates supplied at construction and called on every read, so copies
 * built from one config keep reporting whatever the shared getters return.
 */
using System;
using System.Linq;

namespace Foundation.AutoProtectOrders
{
    [Serializable()]
    public class AutoProtectionConfig
    {
        private static readonly String SAVE_STRING_TEMPLATE = "{0}, {1}, {2}, {3}, {4}, {5}";
        private static readonly char SEP = ',';
        private static readonly int NUM_SAVE_FIELDS = 6;

        private readonly BooleanGetter _isTakeProfitEnabled;
        private readonly BooleanGetter _isStopLossEnabled;

        public AutoProtectionConfig(String instrumentId, int takeProfitPips, int stopLossPips, TriggerSide triggerSide, int maxSlippage, BooleanGetter isTakeProfitEnabled, BooleanGetter isStopLossEnabled, bool isMaxSlippageEnabled)
        {
            InstrumentId = instrumentId;
            TakeProfitPips = takeProfitPips;
            StopLossPips = stopLossPips;
            TriggerSide = triggerSide;
            MaxSlippage = maxSlippage;
            _isTakeProfitEnabled = isTakeProfitEnabled;
            _isStopLossEnabled = isStopLossEnabled;
            IsMaxSlippageEnabled = isMaxSlippageEnabled;
        }

        /// <summary>
        /// Builds a copy under another instrument id that reuses the same enabled-flag delegates.
        /// </summary>
        public static AutoProtectionConfig Of(String instrumentId, AutoProtectionConfig from)
        {
            return new AutoProtectionConfig(instrumentId, from.TakeProfitPips, from.StopLossPips, from.TriggerSide,
                from.MaxSlippage, from._isTakeProfitEnabled, from._isStopLossEnabled, from.IsMaxSlippageEnabled);
        }

        public static AutoProtectionConfig Of(AutoProtectionConfig from)
        {
            // MemberwiseClone copies the field values and the delegate references, so the clone's
            // enabled flags still follow the same getters.
            return (AutoProtectionConfig) from.MemberwiseClone();
        }

        public static AutoProtectionConfig CreateFromSaveString(String saveString, BooleanGetter isTakeProfitEnabled, BooleanGetter isStopLossEnabled)
        {
            var saveTokens = saveString.Split(SEP);

            // A line from GenerateSaveString has six fields unless the instrument id contains a
            // comma, which adds a field and ends up here.
            if (saveTokens.Count() != NUM_SAVE_FIELDS)
                throw new InvalidOperationException("expected " + NUM_SAVE_FIELDS + " elements, instead got " + saveTokens.Count());

            var i = 0;
            var instrumentId = saveTokens[i++];
            // Fields after the first keep the leading space from the ", " separator, and
            // int.Parse, Enum.Parse and bool.Parse all accept surrounding whitespace. For example,
            // "X, 10, 5, OPPOSITE, 3, True" gives take-profit 10, stop-loss 5, slippage 3, with
            // the slippage limit enabled.
            var takeProfitPips = int.Parse(saveTokens[i++]);
            var stopLossPips = int.Parse(saveTokens[i++]);
            var side = (TriggerSide)Enum.Parse(typeof(TriggerSide), saveTokens[i++]);
            var maxSlippage = int.Parse(saveTokens[i++]);
            var isMaxSlippageEnable = bool.Parse(saveTokens[i++]);

            return new AutoProtectionConfig(instrumentId, takeProfitPips, stopLossPips, side, maxSlippage,
                isTakeProfitEnabled, isStopLossEnabled, isMaxSlippageEnable);
        }

        public String InstrumentId { get; set; }
        public int TakeProfitPips { get; set; }
        public int StopLossPips { get; set; }
        public TriggerSide TriggerSide { get; set; }
        public int MaxSlippage { get; set; }

        public bool IsTakeProfitEnabled { get { return _isTakeProfitEnabled(); } }
        public bool IsStopLossEnabled { get { return _isStopLossEnabled(); } }
        public bool IsMaxSlippageEnabled { get; set; }

        public String GenerateSaveString()
        {
            return String.Format(SAVE_STRING_TEMPLATE, InstrumentId, TakeProfitPips, StopLossPips, TriggerSide, MaxSlippage, IsMaxSlippageEnabled);
        }
    }
}
