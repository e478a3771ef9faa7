/*
 * Reads a FIX specification file (FIX44.xml and its kind): field numbers, names, types and value
 * names, the header and trailer fields, and for every message type its repeating groups, with
 * components expanded in place. The parser asks it which fields head and make up each group; a
 * group is itself described by a DataDictionary whose fields are the group's members.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml;

namespace QuickFix
{
    /// <summary>
    /// The top dictionary keeps message groups under their msgtype, and header and trailer groups
    /// under "_header_" and "_trailer_". Each group dictionary keeps its own groups under the key
    /// "", which getGroup reads whatever msgType is passed.
    /// </summary>
    public class DataDictionary
    {
        private class GroupInfo
        {
            /// <summary>
            /// The first field of the group, which begins each of its entries.
            /// </summary>
            public int delim;
            public DataDictionary dictionary;
        }

        /// <summary>
        /// One instance is built by the public constructor and passed to every section holder and
        /// group dictionary made from it, so all of them look up types, names and components in the
        /// same tables.
        /// </summary>
        private class Shared
        {
            public Dictionary<int, string> types = new Dictionary<int, string>();
            public Dictionary<int, string> names = new Dictionary<int, string>();
            public Dictionary<string, int> numbers = new Dictionary<string, int>();
            public Dictionary<int, Dictionary<string, string>> valueNames = new Dictionary<int, Dictionary<string, string>>();
            public HashSet<int> header = new HashSet<int>();
            public HashSet<int> trailer = new HashSet<int>();
            public Dictionary<string, XmlElement> components = new Dictionary<string, XmlElement>();
        }

        private Shared m_shared;
        private bool m_isGroup;
        private HashSet<int> m_members = new HashSet<int>();
        /// <summary>
        /// Holds members in the order they were first added, while m_members screens out
        /// duplicates.
        /// </summary>
        private List<int> m_orderedFields = new List<int>();
        private Dictionary<string, Dictionary<int, GroupInfo>> m_groups = new Dictionary<string, Dictionary<int, GroupInfo>>();

        public DataDictionary(string url)
        {
            m_shared = new Shared();
            try
            {
                XmlDocument doc = new XmlDocument();
                using (FileStream stream = File.OpenRead(url))
                    doc.Load(stream);
                XmlElement root = doc.DocumentElement;

                // The fields are read before any section, because addMembers resolves each field
                // by name through numbers. GetElementsByTagName also finds field elements nested
                // at any depth below fields.
                foreach (XmlElement field in root["fields"].GetElementsByTagName("field"))
                {
                    int number = int.Parse(field.GetAttribute("number"));
                    string name = field.GetAttribute("name");
                    m_shared.types[number] = field.GetAttribute("type");
                    m_shared.names[number] = name;
                    m_shared.numbers[name] = number;
                    Dictionary<string, string> values = new Dictionary<string, string>();
                    foreach (XmlElement value in field.GetElementsByTagName("value"))
                        values[value.GetAttribute("enum")] = value.GetAttribute("description");
                    m_shared.valueNames[number] = values;
                }
                // The components are collected before the header, trailer and messages, because
                // any of those can name one.
                if (root["components"] != null)
                    foreach (XmlElement component in root["components"].ChildNodes.OfType<XmlElement>())
                        m_shared.components[component.GetAttribute("name")] = component;

                m_groups["_header_"] = readSection(root["header"], m_shared.header);
                m_groups["_trailer_"] = readSection(root["trailer"], m_shared.trailer);
                foreach (XmlElement message in root["messages"].ChildNodes.OfType<XmlElement>())
                    m_groups[message.GetAttribute("msgtype")] = readSection(message, new HashSet<int>());
            }
            catch (ConfigError)
            {
                throw;
            }
            catch (Exception e)
            {
                throw new ConfigError(url + ": " + e.Message);
            }
        }

        private DataDictionary(Shared shared)
        {
            m_shared = shared;
            m_isGroup = true;
        }

        /// <summary>
        /// Collects the top-level fields of a message, header or trailer into fields and returns
        /// its groups keyed by count tag.
        /// </summary>
        private Dictionary<int, GroupInfo> readSection(XmlElement section, HashSet<int> fields)
        {
            // The holder is a throwaway group dictionary that only collects the section's members
            // and groups. For a message, the caller passes a new set that is not kept.
            DataDictionary holder = new DataDictionary(m_shared);
            holder.addMembers(section);
            fields.UnionWith(holder.m_members);
            // addMembers always creates the "" entry, so a section without groups returns an empty
            // map rather than failing.
            return holder.m_groups[""];
        }

        private void addMembers(XmlElement parent)
        {
            if (!m_groups.ContainsKey(""))
                m_groups[""] = new Dictionary<int, GroupInfo>();
            foreach (XmlElement child in parent.ChildNodes.OfType<XmlElement>())
            {
                string name = child.GetAttribute("name");
                // A component is expanded into the current dictionary, so its fields and groups
                // join this level as if they were listed here.
                if (child.Name == "component")
                {
                    XmlElement component;
                    if (!m_shared.components.TryGetValue(name, out component))
                        throw new ConfigError("Component not found: " + name);
                    addMembers(component);
                    continue;
                }
                int number;
                if (!m_shared.numbers.TryGetValue(name, out number))
                    throw new ConfigError("Field not found: " + name);
                // A group's count tag is a member of the level that holds it. The group's own
                // fields go only to the group's dictionary, so they never appear in the header or
                // trailer set.
                addMember(number);
                if (child.Name == "group")
                {
                    DataDictionary group = new DataDictionary(m_shared);
                    group.addMembers(child);
                    // The delimiter is the group's first added field, which may come from a
                    // component listed first. A group with no child elements throws here, and the
                    // constructor turns that into a ConfigError. A count tag that appears twice at
                    // one level keeps only the later group.
                    m_groups[""][number] = new GroupInfo { delim = group.m_orderedFields[0], dictionary = group };
                }
            }
        }

        private void addMember(int number)
        {
            // HashSet.Add returns false for a tag already present, so a repeat keeps its first
            // position.
            if (m_members.Add(number))
                m_orderedFields.Add(number);
        }

        public bool isDataField(int field)
        {
            string type;
            return m_shared.types.TryGetValue(field, out type) && type == "DATA";
        }

        /// <summary>
        /// For a group, whether the tag belongs to it; otherwise whether the tag is defined.
        /// </summary>
        public bool isField(int field)
        {
            // A group counts only its direct members and the count tags of nested groups. The top
            // dictionary accepts any tag the fields section defines.
            return m_isGroup ? m_members.Contains(field) : m_shared.types.ContainsKey(field);
        }

        public bool isHeaderField(int field)
        {
            return m_shared.header.Contains(field);
        }

        public bool isTrailerField(int field)
        {
            return m_shared.trailer.Contains(field);
        }

        /// <summary>
        /// Finds the group counted by field in msgType ("_header_" and "_trailer_" name those
        /// sections; a group's own dictionary ignores msgType) and gives its first field and its
        /// dictionary.
        /// </summary>
        public bool getGroup(string msgType, int field, ref int delim, ref DataDictionary dataDictionary)
        {
            Dictionary<int, GroupInfo> groups;
            GroupInfo info;
            // When this returns false, delim and dataDictionary are left as they were.
            if (!m_groups.TryGetValue(m_isGroup ? "" : msgType, out groups) || !groups.TryGetValue(field, out info))
                return false;
            delim = info.delim;
            dataDictionary = info.dictionary;
            return true;
        }

        public int[] getOrderedFields()
        {
            // The caller gets a copy, so changing it does not touch the stored order.
            return m_orderedFields.ToArray();
        }

        public bool getFieldName(int field, ref string name)
        {
            // Passing name as an out argument means an unknown field sets it to null.
            return m_shared.names.TryGetValue(field, out name);
        }

        public bool getValueName(int field, string value, ref string name)
        {
            Dictionary<string, string> values;
            // For an unknown field, name is left unchanged. For a known field with an unknown
            // value, name is set to null.
            return m_shared.valueNames.TryGetValue(field, out values) && values.TryGetValue(value, out name);
        }
    }
}
