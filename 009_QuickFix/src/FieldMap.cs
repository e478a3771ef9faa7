/*
 * An ordered set of fields keyed by tag, with repeating groups kept under their count tag. The
 * order decides how calculateString writes the fields: the header starts with BeginString,
 * BodyLength and MsgType, the trailer ends with CheckSum, a group starts with its listed fields,
 * and every other field follows in ascending tag order. The entries of a group are written right
 * after its count field. Fields and groups are stored as copies, so a caller may reuse the objects
 * it passed in.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Text;

namespace QuickFix
{
    /// <summary>
    /// Orders tag keys for the sorted dictionaries of a FieldMap. The mode chosen at construction
    /// decides the order, so iterating a map gives its fields in the order they are written.
    /// </summary>
    public class message_order<T> : IComparer<int>
    {
        public enum cmp_mode { header, trailer, normal, group }

        private cmp_mode m_mode;
        /// <summary>
        /// Maps each listed tag to its position, counted from 1, so that 0 can mean "not listed".
        /// It is filled only by the array constructor, and nothing changes it afterwards.
        /// </summary>
        private Dictionary<int, int> m_groupOrder;

        public message_order(cmp_mode mode)
        {
            m_mode = mode;
        }

        public message_order(int[] order)
        {
            m_mode = cmp_mode.group;
            m_groupOrder = new Dictionary<int, int>();
            // When a tag is listed twice, its first position wins. For example, {55, 54, 55} gives
            // 55→1 and 54→2.
            for (int i = 0; i < order.Length; i++)
                if (!m_groupOrder.ContainsKey(order[i]))
                    m_groupOrder.Add(order[i], i + 1);
        }

        public int Compare(int x, int y)
        {
            switch (m_mode)
            {
                case cmp_mode.header:
                    return compareOrdered(headerPosition(x), headerPosition(y), x, y);
                case cmp_mode.trailer:
                    // Equal tags must compare as 0 before the CheckSum tests run. Otherwise
                    // CheckSum compared with itself would return 1, and the sorted dictionary
                    // could never find or replace that key.
                    if (x == y) return 0;
                    if (x == Tags.CheckSum) return 1;
                    if (y == Tags.CheckSum) return -1;
                    return x.CompareTo(y);
                case cmp_mode.group:
                    int px, py;
                    // TryGetValue leaves the position at 0 for a tag that is not listed, so that
                    // tag falls back to ascending order in compareOrdered.
                    m_groupOrder.TryGetValue(x, out px);
                    m_groupOrder.TryGetValue(y, out py);
                    return compareOrdered(px, py, x, y);
                default:
                    return x.CompareTo(y);
            }
        }

        /// <summary>
        /// Gives BeginString, BodyLength and MsgType positions 1 to 3 and every other tag 0. A
        /// header therefore starts with those three in that order, and the rest follow by tag.
        /// </summary>
        private static int headerPosition(int tag)
        {
            switch (tag)
            {
                case Tags.BeginString: return 1;
                case Tags.BodyLength: return 2;
                case Tags.MsgType: return 3;
            }
            return 0;
        }

        /// <summary>
        /// Positioned tags (position above 0) come first, by position; the rest by tag.
        /// </summary>
        private static int compareOrdered(int px, int py, int x, int y)
        {
            // Example with group order {55, 54}: 54 against 100 returns -1 because only 54 is
            // positioned, 55 against 54 compares positions 1 and 2, and 100 against 38 falls
            // through to ascending tag order.
            if (px > 0 && py > 0) return px.CompareTo(py);
            if (px > 0) return -1;
            if (py > 0) return 1;
            return x.CompareTo(y);
        }
    }

    public class FieldMap
    {
        private message_order<int> m_order;
        /// <summary>
        /// Fields by tag, in the comparer's order; the values are copies made by setField or
        /// copyFrom.
        /// </summary>
        private SortedDictionary<int, FieldBase> m_fields;
        /// <summary>
        /// Group entries keyed by their count tag, sorted by the same comparer; each collection
        /// holds the entries in the order they were added.
        /// </summary>
        private SortedDictionary<int, Collection<FieldMap>> m_groups;

        public FieldMap() : this(new message_order<int>(message_order<int>.cmp_mode.normal)) { }

        public FieldMap(message_order<int> order)
        {
            m_order = order;
            // Both dictionaries share one comparer, so calculateString can look up a field's
            // groups by the same key it iterates.
            m_fields = new SortedDictionary<int, FieldBase>(order);
            m_groups = new SortedDictionary<int, Collection<FieldMap>>(order);
        }

        public FieldMap(List<int> order) : this(order.ToArray()) { }

        public FieldMap(int[] order) : this(new message_order<int>(order)) { }

        /// <summary>
        /// The copy shares the source's comparer object and gets its own deep copy of the fields
        /// and groups.
        /// </summary>
        public FieldMap(FieldMap copy) : this(copy.m_order)
        {
            copyFrom(copy);
        }

        public IDictionary<int, FieldBase> FieldsDictionary
        {
            // The live dictionary is returned, so writes through it skip the copying that setField
            // and addGroup do.
            get { return m_fields; }
        }

        public IDictionary<int, Collection<FieldMap>> GroupsDictionary
        {
            get { return m_groups; }
        }

        /// <summary>
        /// Each field is rebuilt as a plain FieldBase from its string, so a typed field object is
        /// not kept. Group entries are copied one by one, recursing through copyOf. Keys already in
        /// this map that the source lacks are left in place, which is why getGroup clears first.
        /// </summary>
        private void copyFrom(FieldMap source)
        {
            foreach (KeyValuePair<int, FieldBase> i in source.m_fields)
                m_fields[i.Key] = new FieldBase(i.Key, i.Value.getString());
            foreach (KeyValuePair<int, Collection<FieldMap>> i in source.m_groups)
            {
                Collection<FieldMap> entries = new Collection<FieldMap>();
                foreach (FieldMap entry in i.Value)
                    entries.Add(copyOf(entry));
                m_groups[i.Key] = entries;
            }
        }

        private static FieldMap copyOf(FieldMap map)
        {
            Group group = map as Group;
            // An entry that is a Group is copied through the Group copy constructor, so it stays a
            // Group; any other entry becomes a plain FieldMap.
            return group != null ? new Group(group) : new FieldMap(map);
        }

        /// <summary>
        /// With overwrite false, a tag that is already set keeps its first value.
        /// </summary>
        public void setField(FieldBase field, bool overwrite)
        {
            if (!overwrite && m_fields.ContainsKey(field.getField()))
                return;
            // A new FieldBase holding only the tag and the string value is stored, so the caller's
            // field object is neither kept nor shared.
            m_fields[field.getField()] = new FieldBase(field.getField(), field.getString());
        }

        public void setField(FieldBase field)
        {
            setField(field, true);
        }

        public void setField(int field, string value)
        {
            setField(new FieldBase(field, value));
        }

        public void setString(int field, string value)
        {
            setField(new StringField(field, value));
        }

        public void setDouble(int field, double value)
        {
            setField(new DoubleField(field, value));
        }

        public string getField(int field)
        {
            FieldBase result;
            // A missing tag throws FieldNotFound rather than returning null or an empty string.
            if (!m_fields.TryGetValue(field, out result))
                throw new FieldNotFound(field, "");
            return result.getString();
        }

        /// <summary>
        /// Each typed getter fills the field object it was given with the stored string and returns
        /// that same object. It throws FieldNotFound when the tag is not set.
        /// </summary>
        public StringField getField(StringField field) { field.setString(getField(field.getField())); return field; }
        public IntField getField(IntField field) { field.setString(getField(field.getField())); return field; }
        public DoubleField getField(DoubleField field) { field.setString(getField(field.getField())); return field; }
        public CharField getField(CharField field) { field.setString(getField(field.getField())); return field; }
        public BooleanField getField(BooleanField field) { field.setString(getField(field.getField())); return field; }
        public UtcTimeStampField getField(UtcTimeStampField field) { field.setString(getField(field.getField())); return field; }

        public string getString(int field)
        {
            return getField(field);
        }

        public int getInt(int field)
        {
            return IntConvertor.convert(getField(field));
        }

        public double getDouble(int field)
        {
            return DoubleField.convert(getField(field));
        }

        public DateTime getUtcTimeStamp(int field)
        {
            return UtcTimeStampConvertor.convertDateTime(getField(field));
        }

        /// <summary>
        /// The day of a date or timestamp field, read from its first eight characters.
        /// </summary>
        public DateTime getUtcDateOnly(int field)
        {
            string value = getField(field);
            // A value longer than eight characters is cut to its first eight before conversion; a
            // value of eight or fewer characters is converted whole.
            return UtcTimeStampConvertor.convertDateTime(value.Length > 8 ? value.Substring(0, 8) : value);
        }

        public bool isSetField(int field)
        {
            return m_fields.ContainsKey(field);
        }

        public bool isSetField(FieldBase field)
        {
            return isSetField(field.getField());
        }

        public void removeField(int field)
        {
            m_fields.Remove(field);
        }

        public bool isEmpty()
        {
            // Only fields are counted, so a map whose groups were added with setCount false and no
            // other fields still reports empty.
            return m_fields.Count == 0;
        }

        public void clear()
        {
            m_fields.Clear();
            m_groups.Clear();
        }

        public void addGroup(int field, FieldMap group)
        {
            addGroup(field, group, true);
        }

        /// <summary>
        /// Appends a copy of group as the next entry under field; with setCount the count field is
        /// set to the new number of entries.
        /// </summary>
        public void addGroup(int field, FieldMap group, bool setCount)
        {
            Collection<FieldMap> entries;
            // The first entry under a count tag creates its collection.
            if (!m_groups.TryGetValue(field, out entries))
            {
                entries = new Collection<FieldMap>();
                m_groups[field] = entries;
            }
            entries.Add(copyOf(group));
            // The count follows the entry total: after a third addGroup under the same tag, the
            // count field is set to 3. With setCount false, the count field is left as it is.
            if (setCount)
                setField(new IntField(field, entries.Count));
        }

        public void replaceGroup(int num, int field, FieldMap group)
        {
            // num counts from 1. The count field is not touched, and a num outside 1 to the entry
            // total throws FieldNotFound through entriesOf.
            entriesOf(num, field)[num - 1] = copyOf(group);
        }

        /// <summary>
        /// Entry num, counted from 1, replaces the contents of group; group is returned.
        /// </summary>
        public FieldMap getGroup(int num, int field, FieldMap group)
        {
            // The caller's group is cleared and then filled with a copy, so later changes to it do
            // not reach the stored entry.
            FieldMap entry = entriesOf(num, field)[num - 1];
            group.clear();
            group.copyFrom(entry);
            return group;
        }

        public FieldMap getGroup(int num, int field)
        {
            // The stored entry itself is returned, so changes to it change this map.
            return entriesOf(num, field)[num - 1];
        }

        public void removeGroup(int num, int field)
        {
            Collection<FieldMap> entries = entriesOf(num, field);
            // Example: removing entry 2 of 3 leaves two entries and sets the count field to 2.
            // Removing the last entry drops both the collection and the count field.
            entries.RemoveAt(num - 1);
            if (entries.Count == 0)
                removeGroup(field);
            else
                setField(new IntField(field, entries.Count));
        }

        public void removeGroup(int field)
        {
            m_groups.Remove(field);
            removeField(field);
        }

        public bool hasGroup(int field)
        {
            return m_groups.ContainsKey(field);
        }

        public bool hasGroup(int num, int field)
        {
            Collection<FieldMap> entries;
            // True only when the count tag has entries and num lies from 1 to the entry total.
            return m_groups.TryGetValue(field, out entries) && num >= 1 && num <= entries.Count;
        }

        private Collection<FieldMap> entriesOf(int num, int field)
        {
            Collection<FieldMap> entries;
            if (!m_groups.TryGetValue(field, out entries) || num < 1 || num > entries.Count)
                throw new FieldNotFound(field, "group entry " + num);
            return entries;
        }

        /// <summary>
        /// Characters of every field, group entries included, except the three framing fields.
        /// </summary>
        public int calculateLength(int beginStringField, int bodyLengthField, int checkSumField)
        {
            // Each field contributes the length of its toStringField text, count fields included.
            // Group entries add their own lengths, recursively, with the same three tags left out.
            int result = 0;
            foreach (KeyValuePair<int, FieldBase> i in m_fields)
            {
                if (i.Key != beginStringField && i.Key != bodyLengthField && i.Key != checkSumField)
                    result += i.Value.toStringField().Length;
            }
            foreach (Collection<FieldMap> entries in m_groups.Values)
                foreach (FieldMap entry in entries)
                    result += entry.calculateLength(beginStringField, bodyLengthField, checkSumField);
            return result;
        }

        /// <summary>
        /// Sum of the character codes of every field, group entries included, except CheckSum.
        /// </summary>
        public int calculateTotal(int checkSumField)
        {
            // The plain sum of the character values; it is not reduced here.
            int result = 0;
            foreach (KeyValuePair<int, FieldBase> i in m_fields)
            {
                if (i.Key == checkSumField)
                    continue;
                foreach (char c in i.Value.toStringField())
                    result += c;
            }
            foreach (Collection<FieldMap> entries in m_groups.Values)
                foreach (FieldMap entry in entries)
                    result += entry.calculateTotal(checkSumField);
            return result;
        }

        /// <summary>
        /// Appends the fields in order, each count field followed by its group entries; with clear
        /// the builder is emptied first. Returns the builder's whole text.
        /// </summary>
        public string calculateString(StringBuilder sb, bool clear)
        {
            if (clear)
                sb.Clear();
            // Fields come out in comparer order. Entries are written only right after their count
            // field, so a group whose count tag is not set as a field is left out of the text.
            foreach (KeyValuePair<int, FieldBase> i in m_fields)
            {
                sb.Append(i.Value.toStringField());
                Collection<FieldMap> entries;
                if (m_groups.TryGetValue(i.Key, out entries))
                    foreach (FieldMap entry in entries)
                        entry.calculateString(sb, false);
            }
            // The whole builder is returned, including any text it held before when clear was
            // false.
            return sb.ToString();
        }
    }
}
