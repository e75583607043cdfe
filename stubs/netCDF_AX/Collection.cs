// Stand-in for the outside netCDF_AX library: its 1-based, VB6-style collection.
using System;
using System.Collections.Generic;

namespace netCDF_AX
{
    public class Collection
    {
        private readonly List<object> _items = new List<object>();

        public int Count => _items.Count;
        public dynamic this[int index] => _items[index - 1];

        public int Get_Count() => _items.Count;
        public dynamic Get_Item(int index) => _items[index - 1];

        /// <summary>before/after are 1-based positions; the key is not kept.</summary>
        public void Add(object item, string key = null, object before = null, object after = null)
        {
            if (before != null) _items.Insert(Convert.ToInt32(before) - 1, item);
            else if (after != null) _items.Insert(Convert.ToInt32(after), item);
            else _items.Add(item);
        }

        public void Remove(int index) => _items.RemoveAt(index - 1);
    }
}
