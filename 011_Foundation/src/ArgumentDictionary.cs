/*
 * Parses start-up arguments of the form name=value into a dictionary with lower-cased keys. Values
 * are handed out only when the arguments also carry a configuration password that PrivilegeChecker
 * accepts; the demo-mode flag also accepts a separate demo password. Every getter returns null
 * instead of throwing when privilege is missing, the key is absent or the value does not parse, so
 * callers treat null as "not supplied".
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Foundation
{
    public class ArgumentDictionary
    {
        // Private keys
        private const string CONFIGURATION_PASSWORD_ARGNAME = "configurationPassword";
        private const string DEMO_MODE_PASSWORD_ARGNAME = "demoModePassword";

        // Public keys
        private const string UPDATE_SERVER_URL_ARGNAME = "updateServerUrl";
        private const string DEBUG_MODE_ARGNAME = "debugMode";
        private const string DEMO_MODE_ARGNAME = "demoMode";     

        /// <summary>
        /// Keys are stored lower-cased and values verbatim, so every lookup lowers the requested
        /// key first and names match case-insensitively.
        /// </summary>
        private readonly Dictionary<string, string> arguments;

        public ArgumentDictionary(IEnumerable<string> args)
        {
            arguments = ArgumentParser.Parse(args);
        }

        #region External Public properties

        /// <summary>
        /// Goes through GetStringArgument, as DebugMode goes through GetBooleanArgument, so both
        /// are null unless the configuration password is present and accepted.
        /// </summary>
        public string UpdateServerUrl
        {
            get
            {
                return GetStringArgument(UPDATE_SERVER_URL_ARGNAME);
            }
        }

        public bool? DebugMode
        {
            get
            {
                return GetBooleanArgument(DEBUG_MODE_ARGNAME);
            }
        }

        public bool? DemoMode
        {
            get
            {
                // Either password unlocks this flag, but the value must still parse: "true" or
                // "false" in any letter case, and anything else gives null.
                if (!(IsPrivileged() || IsDemoPrivileged()) || !KeyIsValid(DEMO_MODE_ARGNAME))
                {
                    return null;
                }

                return ArgumentParser.ParseBoolean(arguments[DEMO_MODE_ARGNAME.ToLower()]);
            }
        }

        #endregion

        #region External Public methods

        public string GetStringArgument(string key)
        {
            if (!IsPrivileged() || !KeyIsValid(key))
            {
                return null;
            }

            return arguments[key.ToLower()];
        }

        public bool? GetBooleanArgument(string key)
        {
            if (!IsPrivileged() || !KeyIsValid(key))
            {
                return null;
            }

            return ArgumentParser.ParseBoolean(arguments[key.ToLower()]);
        }


        public int? GetIntArgument(string key)
        {
            if (!IsPrivileged() || !KeyIsValid(key))
            {
                return null;
            }

            return ArgumentParser.ParseInt(arguments[key.ToLower()]);  
        }
        #endregion

        #region Internal Helper classes/functions

        private static class ArgumentParser
        {
            public static Dictionary<string, string> Parse(IEnumerable<string> args)
            {
                // Only items that split into exactly two non-empty parts survive: "a=b" is kept,
                // while "a=", "=b" and "a=b=c" are dropped. "a==b" is kept as a and b, because
                // empty pieces are removed. ToDictionary throws ArgumentException if two kept
                // items have the same lower-cased name.
                var argumentPairs = args.Where(argument => SplitArgument(argument).Count() == 2);
                return argumentPairs.ToDictionary(argument => GetKey(argument), argument => GetValue(argument));
            }

            public static int? ParseInt(string value)
            {
                int temp;
                // A TryParse failure maps to null, so "12" gives 12 and "12.5" gives null.
                return Int32.TryParse(value, out temp) ? temp : (int?)null;
            }

            public static bool? ParseBoolean(string value)
            {
                bool temp;
                return Boolean.TryParse(value, out temp) ? temp : (bool?)null;
            }

            private static string GetKey(string argument)
            {
                return SplitArgument(argument)[0].ToLower();
            }

            private static string GetValue(string argument)
            {
                return SplitArgument(argument)[1];
            }

            private static string[] SplitArgument(string argument)
            {
                // A null item yields no parts, so Parse filters it out instead of throwing.
                return argument == null ? new string[] { } : argument.Split(new[] { '=' }, StringSplitOptions.RemoveEmptyEntries);
            }
        }

        private bool IsPrivileged()
        {
            return arguments.ContainsKey(CONFIGURATION_PASSWORD_ARGNAME.ToLower()) &&
                   PrivilegeChecker.IsPrivileged(arguments[CONFIGURATION_PASSWORD_ARGNAME.ToLower()]);
        }

        private bool IsDemoPrivileged()
        {
            return arguments.ContainsKey(DEMO_MODE_PASSWORD_ARGNAME.ToLower()) &&
                   PrivilegeChecker.IsDemoPrivileged(arguments[DEMO_MODE_PASSWORD_ARGNAME.ToLower()]);
        }

        private bool KeyIsValid(string key)
        {
            return key != null && arguments.ContainsKey(key.ToLower());
        }
        #endregion
    }
}
