/*
 * The items of a JList, kept in order. Once a list is attached with SetList, every change is
 * made to the list's native ListBox items too, so the list shows the model.
 */
using System.Collections;
using ILOG.J2CsMapping.Collections;

namespace net.swing
{
    public class DefaultListModel : ListModel
    {
        private readonly ArrayList items = new ArrayList();
        private JList list;

        internal void SetList(JList list)
        {
            this.list = list;
            list.netList.Items.Clear();
            foreach (object o in items)
                list.netList.Items.Add(o);
        }

        public void AddElement(object o)
        {
            items.Add(o);
            if (list != null)
                list.netList.Items.Add(o);
        }

        /// <summary>Removes the first equal item; false when there is none.</summary>
        public bool RemoveElement(object o)
        {
            int i = items.IndexOf(o);
            if (i < 0)
                return false;
            items.RemoveAt(i);
            if (list != null)
                list.netList.Items.RemoveAt(i);
            return true;
        }

        public void RemoveAllElements()
        {
            items.Clear();
            if (list != null)
                list.netList.Items.Clear();
        }

        public object Get(int index)
        {
            return items[index];
        }

        public int Size()
        {
            return items.Count;
        }

        public int GetSize()
        {
            return items.Count;
        }

        public IIterator Elements()
        {
            return new IteratorAdapter(items.GetEnumerator());
        }
    }
}
