/*
 * An ObservableCollection that also reports edits to its items. It subscribes to each item's
 * PropertyChanged on insert or replace and unsubscribes on remove, replace or clear. Any item
 * property change then raises a Reset CollectionChanged, so a listener watching only the
 * collection still sees edits inside items. Clone deep-copies every item.
 */
using System;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.ComponentModel;

namespace PRIRADEX.helpMe.Admin.Models
{
    public class NotifyPropertyChangedObservableCollection<T> : ObservableCollection<T>, ICloneable
        where T : BaseNotifyProperty, ICloneable
    {
        public virtual object Clone()
        {
            var target = new NotifyPropertyChangedObservableCollection<T>();
            // Each item is cloned and added through Add, so the new collection subscribes to its
            // own copies.
            foreach (T item in Items)
            {
                target.Add((T)item.Clone());
            }

            return target;
        }

        protected override void InsertItem(int index, T item)
        {
            item.PropertyChanged += ItemOnPropertyChanged;
            base.InsertItem(index, item);
        }


        /// <summary>
        /// This is virtual so that NotifySpecificPropertyChangedObservableCollection can filter
        /// which property names cause a Reset.
        /// </summary>
        public virtual void ItemOnPropertyChanged(object sender, PropertyChangedEventArgs propertyChangedEventArgs)
        {
            OnCollectionChanged(new NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Reset));
        }

        protected override void RemoveItem(int index)
        {
            this[index].PropertyChanged -= ItemOnPropertyChanged;
            base.RemoveItem(index);
        }

        /// <summary>
        /// Every item is detached before the base clears the list. Without this, the cleared items
        /// would keep raising resets on this collection.
        /// </summary>
        protected override void ClearItems()
        {
            foreach (T item in Items)
            {
                item.PropertyChanged -= ItemOnPropertyChanged;
            }

            base.ClearItems();
        }

        /// <summary>
        /// The outgoing item is detached and the incoming one attached before the base replaces it,
        /// so only the current occupant of each index is watched.
        /// </summary>
        protected override void SetItem(int index, T item)
        {
            this[index].PropertyChanged -= ItemOnPropertyChanged;
            item.PropertyChanged += ItemOnPropertyChanged;
            base.SetItem(index, item);
        }
    }
}
