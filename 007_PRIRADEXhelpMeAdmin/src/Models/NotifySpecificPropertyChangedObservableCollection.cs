/*
 * Narrows the parent collection's item-change relay. A set of UI and validation property names
 * does not raise a Reset, while any other item change still does. Clone is overridden so that
 * copies keep this filtering.
 */
using System;
using System.Collections.Specialized;
using System.ComponentModel;

namespace PRIRADEX.helpMe.Admin.Models
{
    public class NotifySpecificPropertyChangedObservableCollection<T> : NotifyPropertyChangedObservableCollection<T>
        where T : BaseNotifyProperty, ICloneable
    {
        public override void ItemOnPropertyChanged(object sender, PropertyChangedEventArgs propertyChangedEventArgs)
        {
            // When the event args are null, the name passed on is null. Null is not in the filter
            // list, so a Reset still fires.
            if (ShouldFireCollectionChanged(propertyChangedEventArgs?.PropertyName))
            {
                OnCollectionChanged(new NotifyCollectionChangedEventArgs(NotifyCollectionChangedAction.Reset));
            }
        }

        protected virtual bool ShouldFireCollectionChanged(string propName)
        {
            // Matching is exact and case-sensitive. For example, "HasValidationError" is filtered
            // out, while "Caption" raises a Reset.
            if (propName == "IsExpandedInTreeView"
                || propName == "IsSelectedInTreeView"
                || propName == "IsAutomaticlyRenamed"
                || propName == "IsBottomAdornerVisible"
                || propName == "IsTopAdornerVisible"
                || propName == "HasChildError"
                || propName == "HasValidationError")
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// The base Clone would create the parent type and lose the filter, which is why this
        /// creates the derived type before deep-copying each item.
        /// </summary>
        public override object Clone()
        {
            var target = new NotifySpecificPropertyChangedObservableCollection<T>();
            foreach (T item in Items)
            {
                target.Add((T)item.Clone());
            }

            return target;
        }
    }
}
