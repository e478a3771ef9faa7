/*
 * One section of session settings: named string values whose keys match in any case. Typed reads
 * convert the text and throw ConfigError when a key is missing or its value does not convert.
 */
using System.Collections.Generic;

namespace QuickFix
{
    public class Dictionary
    {
        private string m_name;
        private Dictionary<string, string> m_data = new Dictionary<string, string>();

        public Dictionary()
            : this("")
        {
        }

        public Dictionary(string name)
        {
            m_name = name;
        }

        public Dictionary(Dictionary copy)
        {
            m_name = copy.m_name;
            m_data = new Dictionary<string, string>(copy.m_data);
        }

        public string getName()
        {
            return m_name;
        }

        public bool has(string key)
        {
            return m_data.ContainsKey(key.ToUpperInvariant());
        }

        public string getString(string key)
        {
            return getString(key, false);
        }

        /// <summary>
        /// With capitalize, the value is returned in upper case, so "y" reads as "Y".
        /// </summary>
        public string getString(string key, bool capitalize)
        {
            string value;
            if (!m_data.TryGetValue(key.ToUpperInvariant(), out value))
                throw new ConfigError(key + " not defined");
            return capitalize ? value.ToUpperInvariant() : value;
        }

        public long getLong(string key)
        {
            try
            {
                return IntConvertor.convert(getString(key));
            }
            catch (FieldConvertError)
            {
                throw new ConfigError("Illegal value " + getString(key) + " for " + key);
            }
        }

        /// <summary>
        /// Y is true and N is false; any other value is a ConfigError.
        /// </summary>
        public bool getBool(string key)
        {
            string value = getString(key, true);
            if (value == "Y") return true;
            if (value == "N") return false;
            throw new ConfigError("Illegal value " + value + " for " + key);
        }

        public void setString(string key, string value)
        {
            m_data[key.ToUpperInvariant()] = value;
        }

        /// <summary>
        /// Copies in every key of toMerge that this section does not set itself.
        /// </summary>
        public void merge(Dictionary toMerge)
        {
            foreach (KeyValuePair<string, string> i in toMerge.m_data)
                if (!m_data.ContainsKey(i.Key))
                    m_data[i.Key] = i.Value;
        }
    }
}
