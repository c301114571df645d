/*
 * An ObservableCollection with a Key. The constructor copies the given items into Items in order,
 * so no change events are raised.
 */
using System.Collections.ObjectModel;
using System.Collections.Generic;

namespace JalbeRa.ViewModels
{
    public class Grouping<K, T> : ObservableCollection<T>
    {
        public K Key { get; private set; }

        public Grouping(K key, IEnumerable<T> items)
        {
            Key = key;
            foreach (var item in items)
                this.Items.Add(item);
        }
    }
}
