// Stand-in for the Synetors UI toolkit (Synetors.Win): the keyed collections its controls expose.
namespace Synetors.Win
{
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;

    /// <summary>A list readable by index or by key; tells its owner when an item is added.</summary>
    public class KeyedList<T> : Collection<T>
    {
        private readonly Func<T, string> key;
        private readonly Action<T> added;

        internal KeyedList(Func<T, string> key, Action<T> added = null)
        {
            this.key = key;
            this.added = added;
        }

        public T this[string k]
        {
            get
            {
                foreach (T i in this)
                    if (key(i) == k) return i;
                throw new KeyNotFoundException(k);
            }
        }

        public bool Exists(string k)
        {
            foreach (T i in this)
                if (key(i) == k) return true;
            return false;
        }

        public void AddRange(IEnumerable<T> items)
        {
            foreach (T i in items) Add(i);
        }

        protected override void InsertItem(int index, T item)
        {
            base.InsertItem(index, item);
            added?.Invoke(item);
        }
    }

    /// <summary>Holds the appearance set for a state; kept, not drawn.</summary>
    public class AppearanceHolder
    {
        public AppearanceBase Appearance { get; set; }
    }
}
