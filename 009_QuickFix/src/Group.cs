/*
 * Represents one entry of a repeating group as an ordered field map that also remembers two tags:
 * the key tag used when the group is stored in or fetched from a parent map, and the delimiter tag
 * that starts each entry. The constructors differ only in how the field order is handed to the
 * base map. The helper methods turn a Group argument into its key tag and forward to the FieldMap
 * versions.
 */
using System.Collections.Generic;

namespace QuickFix
{
    public class Group : FieldMap
    {
        /// <summary>
        /// Key tag that the overloads below pass to the FieldMap group methods; groups built by
        /// Message.setGroup set it to the tag of the entry's first field, which is normally the
        /// delimiter.
        /// </summary>
        private int m_field;
        private int m_delim;

        public Group(int field, int delim)
        {
            m_field = field;
            m_delim = delim;
        }

        public Group(int field, int delim, List<int> order)
            : base(order)
        {
            m_field = field;
            m_delim = delim;
        }

        public Group(int field, int delim, int[] order)
            : base(order)
        {
            m_field = field;
            m_delim = delim;
        }

        public Group(int field, int delim, message_order<int> order)
            : base(order)
        {
            m_field = field;
            m_delim = delim;
        }

        /// <summary>
        /// Copies both tags along with whatever the base copy constructor takes from the source.
        /// </summary>
        public Group(Group copy)
            : base(copy)
        {
            m_field = copy.m_field;
            m_delim = copy.m_delim;
        }

        public int field()
        {
            return m_field;
        }

        public int delim()
        {
            return m_delim;
        }

        private void addGroup(ref Group group)
        {
            addGroup(group.field(), group);
        }

        private void replaceGroup(int num, ref Group group)
        {
            replaceGroup(num, group.field(), group);
        }

        /// <summary>
        /// Fills the caller's group from entry num under the group's own key tag and returns it
        /// cast back to Group.
        /// </summary>
        public Group getGroup(int num, Group group)
        {
            return (Group)getGroup(num, group.field(), group);
        }

        public new Group getGroup(int num, int field)
        {
            return (Group)base.getGroup(num, field);
        }

        private void removeGroup(int num, ref Group group)
        {
            removeGroup(num, group.field());
        }

        private void removeGroup(ref Group group)
        {
            removeGroup(group.field());
        }

        private bool hasGroup(int num, ref Group group)
        {
            return hasGroup(num, group.field());
        }

        private bool hasGroup(Group group)
        {
            return hasGroup(group.field());
        }
    }
}
