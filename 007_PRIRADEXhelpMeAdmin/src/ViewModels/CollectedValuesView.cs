/*
 * Wraps a shared collection of collected values so that adding, removing or replacing items in it
 * is reported as a change of the CollectedValues property itself. The constructor and the setter
 * keep one CollectionChanged handler on whichever collection is current. Validation reports no
 * error for any property.
 */
using System.Collections.Specialized;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class CollectedValuesView : BaseSelectableAndValidatableViewModel
    {
        private NotifySpecificPropertyChangedObservableCollection<CollectedValue> _collectedValues;

        public NotifySpecificPropertyChangedObservableCollection<CollectedValue> CollectedValues
        {
            get { return _collectedValues; }
            set
            {
                NotifyIf(_collectedValues != value, () =>
                {
                    // The handler moves from the old collection to the new one, so edits to a
                    // collection that has been replaced no longer raise notifications here.
                    _collectedValues.CollectionChanged  -= CollectedValuesOnCollectionChanged;
                    _collectedValues = value;
                    _collectedValues.CollectionChanged  += CollectedValuesOnCollectionChanged;
                }, nameof(CollectedValues));
            }
        }


        public CollectedValuesView(NotifySpecificPropertyChangedObservableCollection<CollectedValue> collectedValues)
        {
            _collectedValues = collectedValues;
            _collectedValues.CollectionChanged  += CollectedValuesOnCollectionChanged;
        }

        private void CollectedValuesOnCollectionChanged(object sender, NotifyCollectionChangedEventArgs notifyCollectionChangedEventArgs)
        {
            OnPropertyChanged(nameof(CollectedValues));
        }

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            return null;
        }
    }
}
