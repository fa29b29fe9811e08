/*
 * Base class for models that raise property-change notifications and report validation errors
 * through INotifyDataErrorInfo. Validate asks the derived class for a property's error on the
 * calling thread, then records it on a thread-pool task and raises ErrorsChanged from there. Each
 * started validation registers a Guid under its property name; IsValidating stays true while any
 * Guid is pending. HasErrors and HasPropertyErrors spin until no validation is pending, so they
 * report stored results only after all in-flight runs finish. All shared dictionaries are accessed
 * under a single lock object.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Threading.Tasks;

namespace PRIRADEX.aws.SkinDesigner.CustomClasses
{
    public abstract class PropertyChangedNotifyBase : INotifyPropertyChanged, INotifyDataErrorInfo
    {
        /// <summary>
        /// Errors per property name; after a validation run, each list holds at most one entry.
        /// </summary>
        private readonly Dictionary<string, List<ErrorInfo>> _propErrors = new Dictionary<string, List<ErrorInfo>>();
        private readonly object _lockObject = new object();
        /// <summary>
        /// Ids of validations that started but have not finished, per property; a key is removed
        /// when its list empties, so a non-empty dictionary means some validation is pending.
        /// </summary>
        private readonly Dictionary<string, List<Guid>> _lastValidationProcesses = new Dictionary<string, List<Guid>>();


        //*******************************************************************************************************
        #region Events

        //Property Changed
        public event PropertyChangedEventHandler PropertyChanged;
        /// <summary>
        /// Runs the action and raises PropertyChanged only when the caller reports a change; the
        /// event follows the action so handlers see the updated state.
        /// </summary>
        protected void FirePropertyChangedIfChanged(bool shouldNotify, Action action, [CallerMemberName] string propertyName = null)
        {
            if (!shouldNotify)
                return;
            action();
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
        protected void FirePropertyChanged([CallerMemberName] string propertyName = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        //Property Errors Changed handler
        protected abstract ErrorInfo GetErrorMessage(string propName);

        public event EventHandler<DataErrorsChangedEventArgs> ErrorsChanged;

        /// <summary>
        /// A null name asks for entity-level errors, which this class never records, so it gets an
        /// empty sequence.
        /// </summary>
        public IEnumerable GetErrors(string propertyName)
        {
            if (propertyName == null)
                return Enumerable.Empty<string>();

            lock (_lockObject)
            {
                // Errors are copied into a new list so callers can enumerate them after the lock
                // is released while background validations modify the stored list.
                var results = new List<ErrorInfo>();
                if (_propErrors.TryGetValue(propertyName, out var errors) && errors.Any())
                {
                    foreach (var m in errors)
                        results.Add(m);
                }

                return results;
            }
        }
        /// <summary>
        /// The wait covers pending validations of every property, not only propName, and it has no
        /// timeout.
        /// </summary>
        public bool HasPropertyErrors([CallerMemberName] string propName = "")
        {
            SpinWait.SpinUntil(() =>
            {
                return !IsValidating;
            });

            // The null check runs only after the wait, so even a null name blocks until validation
            // ends.
            if (propName == null) return false;
            lock (_lockObject)
            {
                if (_propErrors.TryGetValue(propName, out var errors) && errors.Any())
                {
                    return true;
                }
            }
            return false;
        }
        public bool HasErrors
        {
            get
            {
                SpinWait.SpinUntil(() =>
                {
                    return !IsValidating;
                });
                // True when any property has at least one stored error.
                lock (_lockObject) return _propErrors.Values.Any(r => r.Any());
            }
        }
        public bool IsValidating { get; set; }
        /// <summary>
        /// The Guid is registered and IsValidating is set under the lock before the background task
        /// starts, so a HasErrors call right after Validate waits for this run.
        /// </summary>
        protected async void Validate([CallerMemberName] string propName = "")
        {
            if (propName == null) return;

            var validationId = Guid.NewGuid();
            lock (_lockObject)
            {
                if (_lastValidationProcesses.ContainsKey(propName))
                    _lastValidationProcesses[propName].Add(validationId);
                else
                    _lastValidationProcesses.Add(propName, new List<Guid> { validationId });

                IsValidating = true;
            }
            // GetErrorMessage runs synchronously on the caller's thread, so it reads the
            // property's value at the moment Validate was called; only the bookkeeping moves to
            // the thread pool.
            var errorText = GetErrorMessage(propName);
            await Task.Run(() =>
            {
                DataValidation(propName, errorText, validationId);
            });
        }
        /// <summary>
        /// Replaces the property's errors with the single new result, or with none when errorText
        /// is null, then retires this validation's id.
        /// </summary>
        private void DataValidation(string propName, ErrorInfo errorText, Guid validationId)
        {
            List<ErrorInfo> propertyErrors;
            lock (_lockObject)
            {
                // The existing list is cleared in place, and that same list object is stored back
                // below.
                if (!_propErrors.TryGetValue(propName, out propertyErrors))
                    propertyErrors = new List<ErrorInfo>();
                else
                    propertyErrors.Clear();

                if (errorText != null)
                {
                    propertyErrors.Add(errorText);
                }
                _propErrors[propName] = propertyErrors;
            }

            lock (_lockObject)
            {
                // Example: two quick edits of one property register ids A and B; when A finishes,
                // B remains, so IsValidating stays true; when B finishes, the key is removed and
                // IsValidating becomes false unless other properties still have pending ids.
                if (_lastValidationProcesses.ContainsKey(propName))
                {
                    _lastValidationProcesses[propName].Remove(validationId);
                    if (!_lastValidationProcesses[propName].Any())
                        _lastValidationProcesses.Remove(propName);
                }
                IsValidating = _lastValidationProcesses.Any();
            }
            // Raised outside the lock and on the thread-pool thread, so ErrorsChanged handlers run
            // off the thread that called Validate.
            OnPropertyErrorsChanged(propName);
        }
        private void OnPropertyErrorsChanged(string info)
        {
            ErrorsChanged?.Invoke(this, new DataErrorsChangedEventArgs(info));
        }

        #endregion
        //*******************************************************************************************************

    }
}
