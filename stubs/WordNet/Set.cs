// Stand-in for the maker's collections library (LAIR.Collections.Generic): a set that keeps its items' order.
using System.Collections;
using System.Collections.Generic;

namespace LAIR.Collections.Generic
{
    public class Set<T> : IEnumerable<T>
    {
        private readonly List<T> items = new List<T>();

        /// <summary>A set of the distinct items, in their first order.</summary>
        public Set(IEnumerable<T> items)
        {
            foreach (var item in items)
                if (!this.items.Contains(item)) this.items.Add(item);
        }

        public IEnumerator<T> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
}
