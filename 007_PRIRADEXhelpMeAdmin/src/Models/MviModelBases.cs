using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Interfaces;
using PRIRADEX.helpMe.Admin.Properties;
using PRIRADEX.helpMe.Admin.Types;

namespace PRIRADEX.helpMe.Admin.Models;

/// <summary>
/// Abstract model class extension of <see cref="BaseDialogNotifyAndValidation"/>, which also
/// itself extends <see cref="BaseNotifyAndValidation"/>.
/// </summary>
public abstract class BaseDialogNotifyAndValidation<T> : BaseDialogNotifyAndValidation
{
    /// <summary>
    /// Takes the target by reference so an implementation can replace the caller's instance, not
    /// just modify it.
    /// </summary>
    public abstract bool Save(ref T saveItem);
}

/// <summary>
/// Abstract model class extension of <see cref="BaseNotifyAndValidation"/>. This class provides
/// switchable validation and a <see cref="HasChanges"/> flag from <see cref="IChangeDetectable"/>.
/// </summary>
public abstract class BaseDialogNotifyAndValidation : BaseNotifyAndValidation, IChangeDetectable
{
    private bool _isValidationActive;

    protected abstract void ValidateAll();

    protected abstract ErrorInfo GenerateErrorMessage(string propName);

    /// <summary>
    /// Used to signal the validation trigger to execute.
    /// </summary>
    public bool IsValidationActive
    {
        get => _isValidationActive;
        // ValidateAll runs inside the change callback, so validation runs only when the flag
        // actually flips; setting it true twice validates once.
        set => NotifyIf(_isValidationActive != value, () =>
        {
            _isValidationActive = value;
            ValidateAll();
        }, nameof(IsValidationActive));
    }

    /// <summary>
    /// Optional flag that instances can use to track changes in data during their lifetime, this
    /// is separate from the validation for <see cref="INotifyDataErrorInfo.HasErrors"/>.
    /// </summary>
    public bool HasChanges { get; set; }

    /// <summary>
    /// More convenient invocation.
    /// </summary>
    public bool Save()
    {
        return TryToSave(this);
    }

    /// <summary>
    /// Activates validation and checks whether the view model is valid. Errors are shown in an error dialog.
    /// </summary>
    protected bool TryToSave(BaseDialogNotifyAndValidation viewModel)
    {
        try
        {
            // Turning validation on makes GetErrorMessage stop returning null and starts
            // validation of every property.
            viewModel.IsValidationActive = true;
            // HasErrors blocks on a spin-wait until all background validations started by
            // ValidateAll have finished.
            if (!IsValid(viewModel))
            {
                return false;
            }
            return true;
        }
        catch (Exception exception)
        {
            // Any exception during validation is shown to the user and reported as a failed save
            // rather than thrown.
            ErrorDialog.ShowError(exception, "00A0", false);
            return false;
        }
    }

        
    protected virtual bool IsValid(BaseDialogNotifyAndValidation viewModel)
    {
        if (!viewModel.HasErrors)
        {
            return true;
        }

        // Hand shows the stop icon on the dialog.
        MessageBox.Show(
            Resources.ErrorMessageInvalidFieldsInUiDescription,
            Resources.ErrorMessageInvalidFieldsinUiCaption,
            MessageBoxButton.OK,
            MessageBoxImage.Hand);

        return false;
    }

    protected override ErrorInfo GetErrorMessage(string propName)
    {
        // While validation is inactive, every property reports no error, so fields are not flagged
        // before the first save attempt.
        if (IsValidationActive)
        {
            return GenerateErrorMessage(propName);
        }
        return null;
    }
}

/// <summary>
/// Extensions <see cref="BaseNotifyProperty"/>, which implements <see cref="INotifyDataErrorInfo" />
/// </summary>
public abstract class BaseNotifyAndValidation : BaseNotifyProperty, INotifyDataErrorInfo
{
    /// <summary>
    /// Holds all errors (each property can have multiple errors).
    /// </summary>
    private readonly Dictionary<string, List<ErrorInfo>> _propErrors = new Dictionary<string, List<ErrorInfo>>();

    /// <summary>
    /// This object is used as lock for _propErrors.
    /// </summary>
    private readonly object _lockObject = new object();

    /// <summary>
    /// This Dictionary holds a list of identifiers (one for each property) with validation process execution.
    /// </summary>
    private readonly Dictionary<string, List<Guid>> _lastValidationProcesses = new Dictionary<string, List<Guid>>();

    /// <summary>
    /// Returns the error for the given property, or null if there is no error.
    /// </summary>
    protected abstract ErrorInfo GetErrorMessage(string propName);

    /// <summary>
    /// Returns all errors for property "propertyName"
    /// </summary>
    /// <param name="propertyName">
    /// Property name to get errors from
    /// </param>
    /// <returns>List of errors</returns>
    public IEnumerable GetErrors(string propertyName)
    {
        // The Binding-Engine asks for errors of a given property, 
        // or for all properties if propertyName is null.
        if (propertyName == null) return Enumerable.Empty<string>();

        // The errors are copied into a new list under the lock so the binding engine never
        // enumerates the list a background validation is clearing.
        lock (_lockObject)
        {
            var errors = new List<ErrorInfo>();

            if (_propErrors.TryGetValue(propertyName, out var value) && value.Any())
            {
                foreach (var item in value)
                {
                    errors.Add(item);
                }
            }
            return errors;
        }
    }

    /// <summary>
    /// Gets/sets if the ViewModel has any errors.
    /// </summary>
    public bool HasErrors
    {
        get
        {
            // SpinWait-Delay to wait for validation process(es) (because async validation)
            SpinWait.SpinUntil(() => !IsValidating);

            lock (_lockObject)
            {
                // True when any property has at least one error; properties with empty lists do
                // not count.
                return _propErrors.Values.Any(r => r.Any());
            }
        }
    }


    /// <summary>
    /// This is used as a flag for asynchronous process execution.
    /// </summary>
    public bool IsValidating { get; set; }

    /// <summary>
    /// Is event that is raised if a property has errors or the errors
    /// should be checked again for a property.
    /// </summary>
    public event EventHandler<DataErrorsChangedEventArgs> ErrorsChanged;

    /// <summary>
    /// Method is called by asynchronous validation process.
    /// </summary>
    /// <param name="propName">The property to validate.</param>
    /// <param name="errorText">The error or null if there is no error.</param>
    /// <param name="validationId">Unique Identifier For Process</param>
    private void DataValidation(string propName, ErrorInfo errorText, Guid validationId)
    {
        List<ErrorInfo> propertyErrors;
        lock (_lockObject)
        {
            // add new or clear _propErrors entry
            if (_propErrors.TryGetValue(propName, out propertyErrors))
            {
                propertyErrors.Clear();

            }
            else
            {
                propertyErrors = new List<ErrorInfo>();
            }

            //if validation has found error add this error to the error-list of the property
            if (errorText != null)
            {
                propertyErrors.Add(errorText);
            }

            //set _propErrors entry;
            _propErrors[propName] = propertyErrors;
        }

        //remove the current validation process Identifier and signal finish of validation process

        // (only one (last) validation process is active per property,
        // so there can only be signaled ready if this is the last (active) process (all others are removed)

        lock (_lockObject)
        {
            if (_lastValidationProcesses.ContainsKey(propName))
            {
                // Only this run's ID is removed; other runs for the same property keep it listed
                // as in progress.
                _lastValidationProcesses[propName].Remove(validationId);

                if (!_lastValidationProcesses[propName].Any())
                {
                    _lastValidationProcesses.Remove(propName);
                }
            }

            // Cleared only when no property has a validation run left, which is what releases the
            // spin-wait in HasErrors.
            IsValidating = _lastValidationProcesses.Any();
        }

        // Raised on the thread-pool thread that ran the validation, not on the UI thread.
        OnPropertyErrorsChanged(propName);
    }



    /// <summary>
    /// This method gets called by the runtime. Use this method to add 
    /// properties to the errors-list or to remove them.
    /// </summary>
    /// <param name="propName">
    /// The property to validate.
    /// The parameter is optional - because it is set by [CallerMemberName] automatically.
    /// </param>
    protected async void Validate([CallerMemberName] string propName ="")
    {
        // An empty name passes this check and is validated like any other key.
        if (propName == null) return;

        var validationId = Guid.NewGuid();
        // The run is registered before the error is computed so HasErrors already waits for it.
        lock (_lockObject)
        {
            if (_lastValidationProcesses.ContainsKey(propName))
            {
                _lastValidationProcesses[propName].Add(validationId);
            }
            else
            {
                _lastValidationProcesses.Add(propName, new List<Guid> { validationId });
            }

            IsValidating = true;
        }

        // The error message is computed on the calling thread; only storing it and raising
        // ErrorsChanged moves to the thread pool.
        var errorText = GetErrorMessage(propName);

        // Use a ThreadPool-Thread to run the validation
        await Task.Run(() => DataValidation(propName, errorText, validationId));
    }

    /// <summary>
    /// This Raises the event ErrorsChanged
    /// </summary>
    private void OnPropertyErrorsChanged(string info)
    {
        // Copied to a local so a handler removed concurrently cannot leave a null between the
        // check and the call.
        var handler = ErrorsChanged;
        handler?.Invoke(this, new DataErrorsChangedEventArgs(info));
    }
}

/// <summary>
/// Provide required overrides to use in viewmodel container item implementing
/// this extension.
/// </summary>
public abstract class BaseSelectableAndValidatableViewModel : BaseNotifyAndValidation
{
    private bool _isSelectedInNavigation;

    /// <summary>
    /// Redeclared abstract so each derived view model must supply its own error lookup.
    /// </summary>
    protected abstract override ErrorInfo GetErrorMessage(string propName);

    /// <summary>
    /// Whether the ViewModel is selected in navigations tree
    /// </summary>
    public bool IsSelectedInNavigation
    {
        get => _isSelectedInNavigation;
        set => NotifyIf(_isSelectedInNavigation != value, () => _isSelectedInNavigation = value, nameof(IsSelectedInNavigation));
    }
}
