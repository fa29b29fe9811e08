/*
 * Edits one Azure Active Directory collected value, made of a source, an attribute name and an
 * optional display name, and previews live directory entries for the chosen attribute. The
 * constructor fills the source and join pickers from enums. It starts a background download of the
 * Microsoft Graph metadata document, and the user and device attribute pickers are filled from it
 * on the UI thread. The parsed schema, the attempt counter and the schema loading error are
 * static, so every dialog instance shares them. Changes to Source or AttributeName revalidate and
 * recompute whether the preview button is enabled. RefreshPreview then fetches entries through
 * AzureDataProvider and fills PreviewViewSource.
 */
using PRIRADEX.helpMe.Admin.Azure;
using PRIRADEX.helpMe.Admin.Exceptions;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Properties;
using PRIRADEX.helpMe.Admin.Types;
using RestSharp;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.Linq;
using System.Net;
using System.Threading.Tasks;
using System.Windows;
using System.Xml;
using System.Xml.Linq;
using System.Xml.XPath;

namespace PRIRADEX.helpMe.Admin.ViewModels.wndCollectedValueTypeAzureActiveDirectory;

/// <summary>
/// One row of the preview list: the source it was read from, a title and the value.
/// SetPreviewEntries keeps only rows with a non-blank Value.
/// </summary>
public class AzurePreviewEntryViewModel {

    public AzureActiveDirectorySource SourceType {
        get => this._sourceType;
        set => this._sourceType = value;
    }


    public string Title {
        get => this._title;
        set => this._title = value;
    }


    public string Value {
        get => this._value;
        set => this._value = value;
    }


    public AzurePreviewEntryViewModel(AzureActiveDirectorySource sourceType, string title, string value) {
        this.SourceType = sourceType;
        this.Title = title;
        this.Value = value;
    }

    #region Data fields

    private AzureActiveDirectorySource _sourceType;
    private string _title;
    private string _value;

    #endregion

}

public class wndCollectedValueTypeAzureActiveDirectoryViewModel
    : BaseDialogNotifyAndValidation<AzureActiveDirectoryCollectedValue> {

    /// <summary>
    /// Switching to or from Join resets AttributeName, because the join attributes and the user or
    /// device attributes come from different lists.
    /// </summary>
    public AzureActiveDirectorySource? Source {
        get => this._source;
        set {
            AzureActiveDirectorySource? originalSourceValue = this._source;

            NotifyIf(originalSourceValue != value,
                () => {
                    // Leaving Join after the schema failed to load sets AttributeName to null
                    // rather than the placeholder, since the user and device lists are then empty
                    // and hold no placeholder entry. Leaving Join otherwise, or entering it,
                    // selects the placeholder.
                    if (originalSourceValue == AzureActiveDirectorySource.Join &&
                        AzureAttributesLoadingException != null) {
                        this.AttributeName = null;
                    } else if (originalSourceValue == AzureActiveDirectorySource.Join) {
                        this.AttributeName = Resources.ViewDefaultChooseOption;
                    } else if (value == AzureActiveDirectorySource.Join) {
                        this.AttributeName = Resources.ViewDefaultChooseOption;
                    }

                    // _source changes only after AttributeName is set, so the AttributeName setter
                    // still sees the old source. The second UpdatePreviewButtonState below
                    // recomputes the button state with the new one.
                    this._source = value;

                    this.HasChanges = true;

                    this.Validate();

                    this.UpdatePreviewButtonState();

                    // The preview is never enabled for Join, so old rows are cleared and the
                    // "loaded once" flag is reset.
                    if (this._source == AzureActiveDirectorySource.Join) {
                        this.PreviewViewSource.Clear();
                        this.HasLoadedAzureEntriesOnce = false;
                    }
                });
        }
    }

    public string DisplayName {
        get => this._displayName;
        set {
            NotifyIf(this._displayName != value, () => {
                this._displayName = value;

                this.HasChanges = true;

                this.Validate();
            });
        }
    }

    public string AttributeName {
        get => this._attributeName;
        set {
            NotifyIf(this._attributeName != value, () => {
                // The first assignment from null does not mark the dialog dirty. This covers
                // SetAzureAttributes selecting the placeholder for a new value.
                if (this._attributeName is not null) {
                    this.HasChanges = true;
                }

                this._attributeName = value;

                this.Validate();
                this.UpdatePreviewButtonState();
            });
        }
    }

    public bool IsLoadingAzureAttributes {
        get => this._isLoadingAzureAttributes;
        set {
            NotifyIf(this._isLoadingAzureAttributes != value, () => {
                this._isLoadingAzureAttributes = value;
            });
        }
    }

    /// <summary>
    /// The backing field is static, so an error stored by one dialog is still reported by dialogs
    /// opened later, until a new loading attempt clears it.
    /// </summary>
    public Exception AzureAttributesLoadingException {
        get => _azureAttributesLoadingException;
        
        set {
            NotifyIf(_azureAttributesLoadingException != value,
                () => {
                    _azureAttributesLoadingException = value;
                });
        }
    }
    
    public Exception AzureEntriesLoadingException {
        get => this._azureEntriesLoadingException;
        
        set {
            NotifyIf(this._azureEntriesLoadingException != value, () => {
                this._azureEntriesLoadingException = value;
            });
        }
    }

    public bool IsPreviewEnabled {
        get => this._isPreviewEnabled;
        set {
            NotifyIf(this._isPreviewEnabled != value, () => {
                this._isPreviewEnabled = value;
            });
        }
    }

    public bool IsLoadingAzureEntries {
        get => this._isLoadingAzureEntries;
        set {
            NotifyIf(this._isLoadingAzureEntries != value, () => {
                this._isLoadingAzureEntries = value;
            });
        }
    }

    public bool HasAzureActiveDirectoryConnectionSettings {
        get => this._hasAzureActiveDirectoryConnectionSettings;
        set {
            NotifyIf(this._hasAzureActiveDirectoryConnectionSettings != value, () => {
                this._hasAzureActiveDirectoryConnectionSettings = value;
            });
        }
    }


    /// <summary>
    /// Set by RefreshPreview before it loads, and reset when Join is chosen, so the view can tell
    /// "never loaded" apart from "loaded but empty".
    /// </summary>
    public bool HasLoadedAzureEntriesOnce {
        get => this._hasLoadedAzureEntriesOnce;
        set {
            NotifyIf(this._hasLoadedAzureEntriesOnce != value, () => {
                this._hasLoadedAzureEntriesOnce = value;
            });
        }
    }

    public bool HasPreviewMaximumEntries {
        get => this._hasPreviewMaximumEntries;
        set {
            NotifyIf(this._hasPreviewMaximumEntries != value, () => {
                this._hasPreviewMaximumEntries = value;
            });
        }
    }

    public bool ShowDisplayName { get; set; }

    public ObservableCollection<KeyValuePair<string, object>> AvailableSources { get; }

    public ObservableCollection<KeyValuePair<string, string>> AvailableJoinAttributes { get; }

    public ObservableCollection<KeyValuePair<string, string>> AvailableUserAttributes { get; }

    public ObservableCollection<KeyValuePair<string, string>>
        AvailableDeviceAttributes { get; }

    public ObservableCollection<AzurePreviewEntryViewModel> PreviewViewSource { get; }

    /// <summary>
    /// A null model means a new collected value is being created. Otherwise the model's values are
    /// copied in.
    /// </summary>
    public wndCollectedValueTypeAzureActiveDirectoryViewModel(AzureActiveDirectoryCollectedValue model) {
        this.HasAzureActiveDirectoryConnectionSettings =
            ViewModel.CurrentInstance.AzureActiveDirectorySettingsViewModel.IsComplete;

        this.PreviewViewSource =
            new ObservableCollection<AzurePreviewEntryViewModel>();
        
        this.AvailableUserAttributes =
            new ObservableCollection<KeyValuePair<string, string>>();
        this.AvailableDeviceAttributes =
            new ObservableCollection<KeyValuePair<string, string>>();

        // LoadAzureAttributes catches its own exceptions, so Result yields either the schema or
        // null. The continuation runs on the synchronization context of the thread that built the
        // view model, so the observable collections are filled there.
        Task.Run(async () => await LoadAzureAttributes(MICROSOFT_GRAPH_API_ATTRIBUTES_SCHEMA))
            .ContinueWith(
                attributesLoadingTask => {
                    this.SetAzureAttributes(attributesLoadingTask.Result);
                },
                TaskScheduler.FromCurrentSynchronizationContext());

        // The first entry pairs the placeholder text with a null value, so selecting it leaves
        // Source null, which GenerateErrorMessage reports as missing.
        this.AvailableSources = new ObservableCollection<KeyValuePair<string, object>>() {
            new(Resources.ViewDefaultChooseOption, null)
        };

        foreach (AzureActiveDirectorySource enumValue in System.Enum.GetValues(typeof(AzureActiveDirectorySource))) {
            this.AvailableSources.Add(new KeyValuePair<string, object>(
                enumValue.Localize(), enumValue));
        }

        this.AvailableJoinAttributes = new ObservableCollection<KeyValuePair<string, string>>() {
            new(Resources.ViewDefaultChooseOption, null)
        };

        foreach (AzureActiveDirectoryJoinInformation enumValue in System.Enum.GetValues(
                     typeof(AzureActiveDirectoryJoinInformation))) {
            this.AvailableJoinAttributes.Add(
                new KeyValuePair<string, string>(enumValue.Localize(), enumValue.ToString()));
        }

        this.PreviewViewSource.CollectionChanged += this.PreviewViewSourceCollectionChanged;

        this._isNewCollectedValue = model is null;

        // Fields are written directly instead of through the setters, so loading an existing value
        // neither sets HasChanges nor triggers validation.
        if(!this._isNewCollectedValue) {
            this._source = model.Source;
            this._displayName = model.DisplayName;
            this._attributeName = model.AttributeName;
        }

        this.UpdatePreviewButtonState();
    }

    /// <summary>
    /// Raises the maximum flag on every change, for example to true once the 100th row is added and
    /// back to false when Clear leaves 0.
    /// </summary>
    private void PreviewViewSourceCollectionChanged(object sender, NotifyCollectionChangedEventArgs e) {
        this.HasPreviewMaximumEntries = this.PreviewViewSource.Count >= 100;
    }

    /// <summary>
    /// Returns an ErrorInfo holding a resource key, or null when the named property is valid. The
    /// placeholder text counts as an empty AttributeName, and DisplayName is only required while
    /// ShowDisplayName is true.
    /// </summary>
    protected override ErrorInfo GenerateErrorMessage(string propName) {
        ErrorInfo result = null;
        
        switch (propName) {
            case nameof(this.DisplayName) when (this.ShowDisplayName &&
                                                string.IsNullOrWhiteSpace(this._displayName)):
                result = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                
                break;
            case nameof(this.Source) when !this._source.HasValue:
                result = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
                
                break;
            case nameof(this.AttributeName) when Resources.ViewDefaultChooseOption == this.AttributeName ||
                                                 string.IsNullOrWhiteSpace(this.AttributeName):
                result = new ErrorInfo { ErrorMessage = "ErrorMessageMandatoryField" };
               
                break;
        }

        return result;
    }

    /// <summary>
    /// A null collectedValue is replaced by a new instance through the ref parameter; otherwise the
    /// existing object is updated in place. Source! assumes a value, and GenerateErrorMessage flags
    /// a missing Source.
    /// </summary>
    public override bool Save(ref AzureActiveDirectoryCollectedValue collectedValue) {
        if(!this.TryToSave(this)) {
            return false;
        }
        
        if(collectedValue == null) {
            collectedValue = new AzureActiveDirectoryCollectedValue(this.Source!.Value, 
                this.DisplayName, this.AttributeName);
        } else {
            collectedValue.Source = this.Source!.Value;
            collectedValue.AttributeName = this.AttributeName;
            collectedValue.DisplayName = this.DisplayName;
        }

        return true;
    }

    protected override void ValidateAll() {
        this.Validate(nameof(this.DisplayName));
        this.Validate(nameof(this.Source));
        this.Validate(nameof(this.AttributeName));
    }
    
    /// <summary>
    /// Loads preview rows for the current source and attribute. Any error ends up in
    /// AzureEntriesLoadingException instead of being thrown, which matters because the method is
    /// async void.
    /// </summary>
    public async void RefreshPreview() {
        this.HasLoadedAzureEntriesOnce = true;

        try {
            this.IsLoadingAzureEntries = true;
            this.PreviewViewSource.Clear();
            this.AzureEntriesLoadingException = null;
            
            // The selection is copied before the await, so edits made while the request runs do
            // not change what is requested.
            AzureActiveDirectorySource? selectedSource = this.Source;
            string selectedAttributeName = this.AttributeName;

            // Returning here still runs the finally block, which clears IsLoadingAzureEntries, and
            // it leaves the preview empty.
            if (selectedSource == null || string.IsNullOrWhiteSpace(selectedAttributeName) ||
                selectedAttributeName == Resources.ViewDefaultChooseOption) {
                return;
            }
            
            // Awaiting the continuation task lets an exception thrown inside it reach the catch
            // below. SetPreviewEntries runs on the UI context because the continuation is
            // scheduled there.
            await Task.Run(async () =>
                                 await AzureDataProvider.Instance.GetAzureDirectoryEntriesBySelectedAttribute(
                                     selectedAttributeName, selectedSource.Value))
                             .ContinueWith(
                                 azureDirectoryEntriesLoadingTask => {
                                     // Task.Exception is an AggregateException, so its first inner
                                     // exception is rethrown to show the provider's own error. An
                                     // aggregate without an inner exception is wrapped under the
                                     // generic unexpected-error caption.
                                     if (azureDirectoryEntriesLoadingTask.Exception?.InnerException is not null) {
                                         throw azureDirectoryEntriesLoadingTask.Exception.InnerException;
                                     }

                                     if (azureDirectoryEntriesLoadingTask.Exception is not null) {
                                         throw new Exception(Resources.ErrorDialogUnexpectedErrorCaption,
                                                             azureDirectoryEntriesLoadingTask.Exception);
                                     }

                                     this.SetPreviewEntries(azureDirectoryEntriesLoadingTask.Result);
                                 },
                                 TaskScheduler.FromCurrentSynchronizationContext());
        } catch (Exception exception) {
            this.AzureEntriesLoadingException = exception;
        } finally {
            this.IsLoadingAzureEntries = false;
        }
    }

    private void SetPreviewEntries(IEnumerable<AzurePreviewEntryViewModel> azureDirectoryEntries) {
        foreach (AzurePreviewEntryViewModel item in azureDirectoryEntries) {
            if (!string.IsNullOrWhiteSpace(item.Value)) {
                this.PreviewViewSource.Add(item);
            }
        }
    }

    /// <summary>
    /// The preview needs complete connection settings, a real attribute (not blank, not the
    /// placeholder) and a source of Device or User. A null source or Join gives false.
    /// </summary>
    public void UpdatePreviewButtonState() {
        this.IsPreviewEnabled = this.HasAzureActiveDirectoryConnectionSettings
                                && !string.IsNullOrWhiteSpace(this.AttributeName)
                                && this.AttributeName != Resources.ViewDefaultChooseOption
                                && this.Source is AzureActiveDirectorySource.Device or AzureActiveDirectorySource.User;
    }

    /// <summary>
    /// A null argument, meaning the schema could not be loaded, leaves both attribute lists empty.
    /// Otherwise each list starts with the placeholder paired with a null value, followed by the
    /// schema entries in key order.
    /// </summary>
    public void SetAzureAttributes(
        AzureAttributes azureSchemaAttributes) {
        if (azureSchemaAttributes is not null) {
            this.AvailableUserAttributes.Add(
                new KeyValuePair<string, string>(Resources.ViewDefaultChooseOption,
                    null));

            foreach (KeyValuePair<string, string> attribute in
                     azureSchemaAttributes.UserAttributes) {
                this.AvailableUserAttributes.Add(new KeyValuePair<string, string>(
                    attribute.Key, attribute.Value));
            }

            this.AvailableDeviceAttributes.Add(new KeyValuePair<string, string>(Resources.ViewDefaultChooseOption, null));

            foreach (KeyValuePair<string, string> attribute in azureSchemaAttributes.DeviceAttributes) {
                this.AvailableDeviceAttributes.Add(new KeyValuePair<string, string>(
                    attribute.Key, attribute.Value));
            }
            
            // Only a new value with no attribute chosen yet gets the placeholder preselected, so
            // an existing value keeps its stored attribute.
            if (this._isNewCollectedValue && string.IsNullOrWhiteSpace(this._attributeName)) {
                this.AttributeName = Resources.ViewDefaultChooseOption;
            }
        }
    }

    /// <summary>
    /// Downloads and parses the Graph metadata once per process and returns the static cache, or
    /// null if every attempt failed.
    /// </summary>
    private async Task<AzureAttributes> LoadAzureAttributes(string schemePath) {
        try {
            // The counter allows two attempts in total across all instances (counter 0 and then
            // 1). After that, or after a success, the cached value is returned without a request.
            if (_azureAttributes is null && _azureAttributesLoadingAttemptsCounter <= 1) {
                IsLoadingAzureAttributes = true;
                this.AzureAttributesLoadingException = null;
                _azureAttributesLoadingAttemptsCounter++;
                
                RestClient azureSchemaClient = new RestClient(schemePath);
                
                RestRequest attributeSchemaRequest = new RestRequest(schemePath, Method.Get);
                
                RestResponse response = await azureSchemaClient.ExecuteAsync(attributeSchemaRequest);

                if(response.IsSuccessful == false) {
                    throw new WebException(string.Format(Resources.ErrorMessageLoadingAzureSchemaFailed, 
                            MICROSOFT_GRAPH_API_ATTRIBUTES_SCHEMA)); 
                }
                
                // The metadata is an OData CSDL document, so the edmx and edm prefixes used in the
                // XPath in GetAttributesForType are bound to the OData namespaces.
                XDocument xmlDoc = XDocument.Parse(response.Content);
                XmlNamespaceManager namespaceManager = new XmlNamespaceManager(new NameTable());

                namespaceManager
                    .AddNamespace("edmx", "http://docs.oasis-open.org/odata/ns/edmx");
                namespaceManager
                    .AddNamespace("edm", "http://docs.oasis-open.org/odata/ns/edm");
                
                _azureAttributes = new AzureAttributes(
                    GetAttributesForType(xmlDoc, "user", namespaceManager),
                    GetAttributesForType(xmlDoc, "device", namespaceManager));
            }
        } catch (WebException exception) {
            // A failed response arrives here as WebException and is stored unchanged. Parsing or
            // other errors are wrapped under the attribute-suggestion error message.
            this.AzureAttributesLoadingException = exception;
        } catch (Exception exception) {
            this.AzureAttributesLoadingException = new Exception(
                Properties.Resources.ErrorMessageParsingAzureAttributeSuggestionsFailed, exception);
        } finally {
            IsLoadingAzureAttributes = false;
        }
        
        return _azureAttributes;
    }
    
    /// <summary>
    /// Collects property and navigation property names with their Type strings for one entity type
    /// and then for each of its base types. For example, if user declares BaseType
    /// "graph.directoryObject", the next pass looks up directoryObject. The loop stops at a type
    /// with no BaseType or one that is not found.
    /// </summary>
    private SortedDictionary<string, string> GetAttributesForType(XDocument azureSchemaXmlDoc,
                                                                  string type,
                                                                  XmlNamespaceManager namespaceManager) {
        SortedDictionary<string, string> resultList = new SortedDictionary<string, string>();
        
        do {
            XElement entitySchemaRoot =
                azureSchemaXmlDoc.XPathSelectElement(
                    $"edmx:Edmx/edmx:DataServices/edm:Schema[@Namespace='microsoft.graph']/edm:EntityType[@Name='{type}']", namespaceManager);

            if (entitySchemaRoot is null) {
                // Inside the do-while, continue jumps to the loop condition, and the null type
                // ends the loop.
                type = null;
                continue;
            }

            type = entitySchemaRoot.Attribute("BaseType")?.Value;

            if (!string.IsNullOrWhiteSpace(type)) {
                // BaseType carries the "graph." prefix, while the Name attribute being matched
                // does not, so the prefix is removed.
                type = type.Replace("graph.", "");
            }

            IEnumerable<XElement> attributeNodeList =
                entitySchemaRoot.XPathSelectElements("edm:Property | edm:NavigationProperty", namespaceManager);

            foreach (XElement attributeNode in attributeNodeList) {
                string name = attributeNode.Attribute("Name").Value;
                string jsonType = attributeNode.Attribute("Type").Value;
                
                // SortedDictionary.Add throws if a derived type and a base type declare the same
                // name. LoadAzureAttributes then records a parsing error.
                resultList.Add(name, jsonType);
            }
        } while (type is not null);

        return resultList;
    }

    #region Data fields

    private AzureActiveDirectorySource? _source;
    private string _displayName;
    private string _attributeName;
    
    private bool _isLoadingAzureAttributes;
    private static Exception _azureAttributesLoadingException;
    private Exception _azureEntriesLoadingException;

    private bool _isPreviewEnabled;
    private bool _isLoadingAzureEntries;

    private bool _hasAzureActiveDirectoryConnectionSettings;
    private bool _hasLoadedAzureEntriesOnce;
    private bool _hasPreviewMaximumEntries;
    
    /// <summary>
    /// Static cache of the parsed schema, shared by every dialog instance together with the attempt
    /// counter below.
    /// </summary>
    private static AzureAttributes _azureAttributes;
    private static short _azureAttributesLoadingAttemptsCounter;
    private readonly bool _isNewCollectedValue;
    
    private const string MICROSOFT_GRAPH_API_ATTRIBUTES_SCHEMA = "https://graph.microsoft.com/v1.0/$metadata";
    #endregion

}
