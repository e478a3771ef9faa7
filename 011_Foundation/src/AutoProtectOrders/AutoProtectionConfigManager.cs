/*
 * Keeps per-instrument protection configs in a dictionary keyed by instrument id. Lookups fall
 * back to a stored entry under DEFAULT_CONFIG_ID and then to a built-in default. The manager owns
 * the two enabled flags, and the getter delegates it hands to configs read those properties live,
 * so toggling IsTakeProfitEnabled or IsStopLossEnabled changes every config built with them.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Foundation.AutoProtectOrders
{
    public class AutoProtectionConfigManager
    {
        /// <summary>
        /// Matched exactly, leading space included, so saved and looked-up ids must carry that
        /// space.
        /// </summary>
        public const String DEFAULT_CONFIG_ID = " DEFAULT_CONFIG";

        private readonly Dictionary<String, AutoProtectionConfig> _configs;

        public AutoProtectionConfigManager(Dictionary<String, AutoProtectionConfig> configs)
        {
            // Kept by reference, so the caller's dictionary sees every add, replace and remove.
            _configs = configs;
            IsTakeProfitEnabledGetter = GetTakeProfitEnabled;
            IsStopLossEnabledGetter = GetIsStopLossEnabled;
            // The built-in default uses 10 pips on each side and a slippage of 10 with its limit
            // on, triggered on the opposite side.
            DefaultHardcodedConfig = new AutoProtectionConfig(DEFAULT_CONFIG_ID, 10, 10, TriggerSide.OPPOSITE,
                10, IsTakeProfitEnabledGetter, IsStopLossEnabledGetter, true);
        }

        public readonly AutoProtectionConfig DefaultHardcodedConfig;

        public readonly BooleanGetter IsTakeProfitEnabledGetter;
        public readonly BooleanGetter IsStopLossEnabledGetter;

        public bool IsEnabled { get; set; }
        public bool IsTakeProfitEnabled { get; set; }
        public bool IsStopLossEnabled { get; set; }

        public bool GetTakeProfitEnabled()
        {
            return IsTakeProfitEnabled;
        }

        private bool GetIsStopLossEnabled()
        {
            return IsStopLossEnabled;
        }

        public AutoProtectionConfig GetConfig(String instrumentId)
        {
            return _configs.ContainsKey(instrumentId) ? _configs[instrumentId] : GetDefaultConfig();
        }

        public AutoProtectionConfig GetDefaultConfig()
        {
            return _configs.ContainsKey(DEFAULT_CONFIG_ID) ? _configs[DEFAULT_CONFIG_ID] : DefaultHardcodedConfig;
        }

        public void AddOrUpdateConfig(AutoProtectionConfig config)
        {
            _configs[config.InstrumentId] = config;
        }

        public void ReplaceConfigs(IEnumerable<AutoProtectionConfig> updatedConfigs)
        {
            // Clearing first also drops any stored default; GetConfig then falls back to the
            // built-in one until GetAllConfigs adds a default again.
            _configs.Clear();
            foreach (var config in updatedConfigs)
            {
                AddOrUpdateConfig(config);
            }
        }

        public void RemoveConfig(String instrumentId)
        {
            if (instrumentId.Equals(DEFAULT_CONFIG_ID))
                throw new InvalidOperationException("cannot remove default config");

            _configs.Remove(instrumentId);
        }

        public IEnumerable<AutoProtectionConfig> GetAllConfigs()
        {
            // Guarantees the returned values include a default entry by inserting the current
            // fallback when none is stored.
            if (!_configs.ContainsKey(DEFAULT_CONFIG_ID))
                AddOrUpdateConfig(GetDefaultConfig());

            return _configs.Values.AsEnumerable();
        }
    }
}
