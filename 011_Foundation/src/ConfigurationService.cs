/*
 * Central start-up settings, reached through a single instance created on first access. It picks
 * the update server from a privileged argument, the beta flag or a default, and derives the
 * white-label, installer and update-spec URLs from that base. It resolves debug and demo modes
 * from arguments or the registry, and reads the 2FA and E2EE switches from a local file on first
 * use. SetProgramArguments should run before any of these are read; until then Arguments is null
 * and every argument-based check falls through.
 */
using System;
using System.IO;
using Microsoft.Win32;

namespace Foundation
{
    public class ConfigurationService
    {
        private const string DEFAULT_UPDATE_SERVER_URL = "https://www.tradingclient.example/";
        private const string BETA_SERVER_URL = "https://dret.fxplatform.example/";
        private const string WHITELABEL_RELATIVE_PATH = "download/config/wl/20/";
        public const string STACK_CONF_FILENAME = "stack.conf";
        public const string E2EE_2FA_CONF_FILENAME = "2E.conf";
        public const string DOWNLOAD_INSTALL_RELATIVE_PATH = "download/install/";

        public static ConfigurationService Instance
        {
            get { return instance ?? (instance = new ConfigurationService()); }
        }

        private bool registryDebugModeEnabled;
        private bool registryDebugModeChecked;
        private E2ee2FAConfigurationLoader e2Ee2FaConfiguration = null;
        private static ConfigurationService instance = null;
        public void SetProgramArguments(String[] input) { Arguments = new ArgumentDictionary(input); }

        public Uri UpdateServerUrl
        {
            get
            {
                // Precedence is a privileged updateServerUrl argument, then the beta server when
                // IsBeta is true, then the default; a malformed argument makes the Uri constructor
                // throw.
                if (Arguments != null && Arguments.UpdateServerUrl != null)
                {
                    return new Uri(Arguments.UpdateServerUrl);
                }
                else if (IsBeta != null && IsBeta.Value == true)
                {
                    return new Uri(BETA_SERVER_URL);
                }
                return new Uri(DEFAULT_UPDATE_SERVER_URL);
            }
        }

        public Uri WhiteLabelConfigurationUrl { get { return new Uri(this.UpdateServerUrl, WHITELABEL_RELATIVE_PATH); } }
        /// <summary>
        /// Relative URIs resolve against a base ending in a slash, so the path is appended. The
        /// trailing slash on DOWNLOAD_INSTALL_RELATIVE_PATH likewise puts updates.xml inside that
        /// folder.
        /// </summary>
        public Uri UpdateSpecificationUrl { get { return new Uri(this.DownloadInstallerFolderUrl, "updates.xml"); } }
        public Uri DownloadInstallerFolderUrl { get { return new Uri(this.UpdateServerUrl, DOWNLOAD_INSTALL_RELATIVE_PATH); } }

        public bool? IsBeta { get; set; }
        public bool IsDebugMode
        {
            get
            {
                if (Arguments != null && Arguments.DebugMode != null)
                {
                    return Arguments.DebugMode.Value;
                }

                // Reached only when no privileged debugMode argument parsed to a boolean.
                return IsRegistryDebugMode();
            }
        }

        public bool IsDemoMode
        {
            get
            {
                if (Arguments != null && Arguments.DemoMode != null)
                {
                    return Arguments.DemoMode.Value;
                }
                return false;
            }
        }

        private bool IsRegistryDebugMode()
        {
            if (registryDebugModeChecked)
            {
                return registryDebugModeEnabled;
            }

            // Read once and cached in the two fields above. Debug mode is on when the key exists
            // and its debugLevel value, which defaults to "0" when absent, is anything other than
            // "0".
            RegistryKey registryKey = Registry.LocalMachine;
            registryKey = registryKey.OpenSubKey(@"SOFTWARE\Obmelor\Viking");
            using (registryKey)
            {
                registryDebugModeEnabled = registryKey != null && !registryKey.GetValue("debugLevel", "0").Equals("0");
            }
            registryDebugModeChecked = true;
            return registryDebugModeEnabled;
        }

        public bool IsCleanInstall
        {
            get;
            set;
        }

        public ArgumentDictionary Arguments { get; private set; }

        public bool Is2faRequested
        {
            get
            {
                if (e2Ee2FaConfiguration == null)
                {
                    SetupE2Ee2FaConfiguration();
                }

                return e2Ee2FaConfiguration.TwoFaEnabled;
            }
        }

        public bool IsE2eeRequested
        {
            get
            {
                if (e2Ee2FaConfiguration == null)
                {
                    SetupE2Ee2FaConfiguration();
                }

                return e2Ee2FaConfiguration.E2EeEnabled;
            }
        }

        private void SetupE2Ee2FaConfiguration()
        {
            // The relative name resolves against the current working directory; a missing file
            // leaves both switches false.
            if (!File.Exists(E2EE_2FA_CONF_FILENAME))
            {
                this.e2Ee2FaConfiguration = new E2ee2FAConfigurationLoader();
            }
            else
            {
                this.e2Ee2FaConfiguration = new E2ee2FAConfigurationLoader(new StringReader(File.ReadAllText(E2EE_2FA_CONF_FILENAME)));
            }
        }
    }
}
