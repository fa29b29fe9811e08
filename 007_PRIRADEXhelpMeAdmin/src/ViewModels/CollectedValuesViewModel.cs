/*
 * Exposes a collection of CollectedValue items and turns each CollectionChanged event of that
 * collection into a change notification for the CollectedValues property. That way, bindings to
 * the property refresh when items are added or removed. The constructor attaches the handler, the
 * setter moves it to a replacement collection, and GetErrorMessage reports no error for any
 * property.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class CollectedValuesViewModel : BaseSelectableAndValidatableViewModel
    {
        private NotifySpecificPropertyChangedObservableCollection<CollectedValue> _collectedValues;

        public NotifySpecificPropertyChangedObservableCollection<CollectedValue> CollectedValues
        {
            get => _collectedValues;
            set => NotifyIf(_collectedValues != value, () =>
            {
                // Detaching before the swap keeps later changes in the replaced collection from
                // still raising CollectedValues notifications here.
                _collectedValues.CollectionChanged -= CollectedValuesOnCollectionChanged;
                _collectedValues = value;
                _collectedValues.CollectionChanged += CollectedValuesOnCollectionChanged;
            });
        }

        public CollectedValuesViewModel(NotifySpecificPropertyChangedObservableCollection<CollectedValue> collectedValues)
        {
            _collectedValues = collectedValues;
            _collectedValues.CollectionChanged += CollectedValuesOnCollectionChanged;
        }

        private void CollectedValuesOnCollectionChanged(object sender, System.Collections.Specialized.NotifyCollectionChangedEventArgs notifyCollectionChangedEventArgs)
        {
            OnPropertyChanged(nameof(CollectedValues));
        }

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            return null;
        }
    }
}
