/*
 * Generic contract for a collection of views of type T. It supports adding from any object,
 * removing, counting, and looking a view up by position or by key.
 */
using System;

namespace Views
{
    public interface IBaseContainerView<T>
    {
        /// <summary>
        /// Takes an untyped object but returns a T, which is the form Remove expects back.
        /// </summary>
        T Add(object v);

        void Remove(T v);

        int Count
        {
            get;
        }

        bool Contains(object v);

        void RemoveAll();

        T ItemAt(int pos);

        /// <summary>
        /// This method returns a view based on its key value. If no match was found an ArgumentException is thrown. 
        /// </summary>
        /// <exception cref="ArgumentException"/>
        T Find(object key);
    }
}
