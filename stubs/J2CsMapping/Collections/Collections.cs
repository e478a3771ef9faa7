/*
 * Stand-in for the ILOG.J2CsMapping run-time of the Java-to-C# translator (not available from any
 * registry), written from its callers in valrinex, valrinex.prochart.control and the VB parts.
 * Java collection calls on .NET collections: add/remove/put/get on lists and dictionaries, the
 * Java-style iterator over a .NET enumerator, and jagged array creation.
 */
using System;
using System.Collections;

namespace ILOG.J2CsMapping.Collections
{
    /// <summary>Java-style cursor: separate test and fetch calls, and Remove on the cursor.</summary>
    public interface IIterator
    {
        bool HasNext();
        object Next();
        void Remove();
    }

    /// <summary>Marks an iterator whose Remove takes out the element last returned.</summary>
    public interface IRemoveableIterator
    {
    }

    /// <summary>
    /// Walks a .NET enumerator with HasNext/Next. The enumerator is read one step ahead, so
    /// HasNext can answer without moving the caller's position. Remove is not supported on a
    /// plain enumerator.
    /// </summary>
    public class IteratorAdapter : IIterator
    {
        private readonly IEnumerator enumerator;
        private bool peeked;
        private bool hasNext;

        public IteratorAdapter(IEnumerator enumerator)
        {
            this.enumerator = enumerator;
        }

        public bool HasNext()
        {
            if (!peeked)
            {
                hasNext = enumerator.MoveNext();
                peeked = true;
            }
            return hasNext;
        }

        public object Next()
        {
            if (!HasNext())
                throw new InvalidOperationException("no more elements");
            peeked = false;
            return enumerator.Current;
        }

        public void Remove()
        {
            throw new NotSupportedException("Remove is not supported on an enumerator");
        }
    }

    /// <summary>
    /// Java collection operations applied to .NET lists and dictionaries. Remove on a dictionary
    /// removes the key; Remove on a list removes the first equal element.
    /// </summary>
    public static class Collections
    {
        public static bool Add(ICollection c, object o)
        {
            ((IList)c).Add(o);
            return true;
        }

        /// <summary>Appends every element of the source to the target list (source first, as the callers pass them).</summary>
        public static bool AddAll(ICollection source, IList target)
        {
            foreach (object o in source)
                target.Add(o);
            return source.Count > 0;
        }

        public static void Clear(ICollection c)
        {
            if (c is IDictionary)
                ((IDictionary)c).Clear();
            else
                ((IList)c).Clear();
        }

        public static bool Remove(ICollection c, object o)
        {
            if (c is IDictionary)
            {
                IDictionary d = (IDictionary)c;
                bool had = d.Contains(o);
                d.Remove(o);
                return had;
            }
            IList list = (IList)c;
            int i = list.IndexOf(o);
            if (i < 0)
                return false;
            list.RemoveAt(i);
            return true;
        }

        public static object RemoveAt(IList list, int index)
        {
            object o = list[index];
            list.RemoveAt(index);
            return o;
        }

        /// <summary>Returns the value the key had before, or null.</summary>
        public static object Put(IDictionary d, object key, object value)
        {
            object old = d.Contains(key) ? d[key] : null;
            d[key] = value;
            return old;
        }

        public static object[] ToArray(ICollection c)
        {
            object[] result = new object[c.Count];
            c.CopyTo(result, 0);
            return result;
        }

        /// <summary>
        /// Fills the given array when it is large enough (with null after the last element, as
        /// Java does), otherwise returns a new array of the same element type.
        /// </summary>
        public static object[] ToArray(ICollection c, object[] arr)
        {
            if (arr.Length < c.Count)
                arr = (object[])Array.CreateInstance(arr.GetType().GetElementType(), c.Count);
            c.CopyTo(arr, 0);
            if (arr.Length > c.Count)
                arr[c.Count] = null;
            return arr;
        }
    }

    public static class Arrays
    {
        /// <summary>Creates type[d0][d1], every row allocated, as Java's new type[d0][d1] does.</summary>
        public static Array CreateJaggedArray(Type type, int d0, int d1)
        {
            Array outer = Array.CreateInstance(type.MakeArrayType(), d0);
            for (int i = 0; i < d0; i++)
                outer.SetValue(Array.CreateInstance(type, d1), i);
            return outer;
        }
    }
}

namespace ILOG.J2CsMapping.Collections.Generics
{
    using System.Collections.Generic;

    public interface IIterator<T>
    {
        bool HasNext();
        T Next();
        void Remove();
    }

    /// <summary>Generic form of the Java-style iterator over a .NET enumerator.</summary>
    public class IteratorAdapter<T> : IIterator<T>
    {
        private readonly IEnumerator<T> enumerator;
        private bool peeked;
        private bool hasNext;

        public IteratorAdapter(IEnumerator<T> enumerator)
        {
            this.enumerator = enumerator;
        }

        public bool HasNext()
        {
            if (!peeked)
            {
                hasNext = enumerator.MoveNext();
                peeked = true;
            }
            return hasNext;
        }

        public T Next()
        {
            if (!HasNext())
                throw new InvalidOperationException("no more elements");
            peeked = false;
            return enumerator.Current;
        }

        public void Remove()
        {
            throw new NotSupportedException("Remove is not supported on an enumerator");
        }
    }

    public static class Collections
    {
        public static bool Add<T, U>(ICollection<T> c, U item) where U : T
        {
            c.Add(item);
            return true;
        }

        public static bool Remove<T>(ICollection<T> c, T item)
        {
            return c.Remove(item);
        }

        /// <summary>Returns the value the key had before, or the default.</summary>
        public static V Put<K, V>(IDictionary<K, V> d, K key, V value)
        {
            V old;
            d.TryGetValue(key, out old);
            d[key] = value;
            return old;
        }

        public static V Get<K, V>(IDictionary<K, V> d, K key)
        {
            V value;
            d.TryGetValue(key, out value);
            return value;
        }
    }
}
