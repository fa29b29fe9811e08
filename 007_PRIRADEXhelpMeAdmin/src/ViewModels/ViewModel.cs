/*
 * Gathers the per-page settings view models of an admin configuration editor into one object that
 * loads from, tracks edits to, validates and writes back to a Configuration. The constructor
 * builds each child view model from the configuration, working on Clone results for the
 * collections, and subscribes every child's PropertyChanged to one shared handler. That handler
 * turns most child changes into a Validate call and a raised HasChanges flag, while
 * GetErrorMessage maps a failing child to an ErrorInfo that names the page by resource key.
 * ApplyChanges then runs one writer per page to copy the edited values back into a Configuration.
 * A static CurrentInstance points at the most recently constructed object, and ResetUsedIds clears
 * static id registries held by four child view model types.
 */
namespace PRIRADEX.helpMe.Admin.ViewModels
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Linq;
    using HtmlCreateSupportCaseModel;
    using Controls;
    using Interfaces;
    using Models;
    using Models.ConnectionSettings;
    using Models.HtmlCreateSupportCaseModel;
    using Types;
    using Properties;

    /// <summary>
    /// Root view model that owns one child view model per settings page and rolls up their change
    /// notifications and validation state into HasChanges and its own errors.
    /// </summary>
    public class ViewModel : BaseNotifyAndValidation, IChangeDetectable
    {
        /// <summary>
        /// Each child field below is subscribed to OnPropertyChanged in the constructor, and its
        /// property setter moves that subscription when the child is replaced.
        /// </summary>
        private HtmlSupportCaseViewModel _htmlSupportCaseViewModel;
        private GeneralViewModel _generalViewModel;
        private HotkeysViewModel _hotkeysViewModel;
        /// <summary>
        /// These three fields share the WindowSettingViewModel type but each wraps a different
        /// WindowSetting of the configuration, and ApplyChanges writes each back to its own
        /// setting.
        /// </summary>
        private WindowSettingViewModel _integratedServicePortalBrowserWindowSettingsViewModel;
        private WindowSettingViewModel _servicePortalWindowSettingsViewModel;
        private WindowSettingViewModel _createSupportCaseWindowSettingsViewModel;
        private ServicePortalGeneralViewModel _servicePortalGeneralViewModel;
        private TrayMenuSettingsViewModel _trayMenuSettingsViewModel;
        private CollectedValuesViewModel _collectedValuesViewModel;
        private ServicePortalCustomReplacementsViewModel _servicePortalCustomReplacementsViewModel;
        private CreateSupportCaseGeneralViewModel _createSupportCaseGeneralViewModel;
        private DistributionGeneralViewModel _distributionGeneralViewModel;
        private DistributionProfilesViewModel _distributionProfilesViewModel;
        private WindowSettingsGeneralViewModel _windowSettingsGeneralViewModel;
        private ConnectionSettingsViewModel _connectionSettingsViewModel;
        private AzureActiveDirectorySettingsViewModel _azureActiveDirectorySettingsViewModel;
        private wndSaveOptionsViewModel _saveOptionsViewModel;
        /// <summary>
        /// Within this class the flag is only ever raised: OnPropertyChanged sets it to true, and
        /// the SaveOptionsViewModel setter computes it only while it is still false.
        /// </summary>
        private bool _hasChanges;

        /// <summary>
        /// Ordered list that SelectFirstViewWithError walks; the order decides which page is
        /// selected when several have errors, and it matches the order used by ValidateAll.
        /// </summary>
        private readonly List<BaseSelectableAndValidatableViewModel> _viewsWithValidation;
        /// <summary>
        /// Static, so it is overwritten at the end of every constructor run and refers to the last
        /// ViewModel built.
        /// </summary>
        private static ViewModel _currentInstance;

        /// <summary>
        /// NotifyIf raises the notification only when the value actually differs, so setting true
        /// twice notifies once; the Validate call finds no matching case in GetErrorMessage and so
        /// produces no error.
        /// </summary>
        public bool HasChanges
        {
            get => _hasChanges;
            set => NotifyIf(_hasChanges != value, () =>
            {
                _hasChanges = value;
                Validate(nameof(HasChanges));
            });
        }

        /// <summary>
        /// Replacing the child moves the PropertyChanged subscription from the old instance to the
        /// new one, and then re-validates because GetErrorMessage has a case for this page.
        /// </summary>
        public HtmlSupportCaseViewModel HtmlSupportCaseViewModel
        {
            get => _htmlSupportCaseViewModel;
            set => NotifyIf(!ReferenceEquals(_htmlSupportCaseViewModel, value), () =>
            {
                // Unsubscribing before the swap keeps the replaced child from still driving
                // Validate and HasChanges through OnPropertyChanged.
                _htmlSupportCaseViewModel.PropertyChanged -= OnPropertyChanged;
                _htmlSupportCaseViewModel = value;
                _htmlSupportCaseViewModel.PropertyChanged += OnPropertyChanged;
                Validate(nameof(HtmlSupportCaseViewModel));
            });
        }

        /// <summary>
        /// Same swap pattern as HtmlSupportCaseViewModel but without a Validate call, so a replaced
        /// GeneralViewModel is only re-checked by the next ValidateAll or by its own change
        /// notifications.
        /// </summary>
        public GeneralViewModel GeneralViewModel
        {
            get => _generalViewModel;
            set => NotifyIf(!ReferenceEquals(_generalViewModel, value), () =>
            {
                _generalViewModel.PropertyChanged -= OnPropertyChanged;
                _generalViewModel = value;
                _generalViewModel.PropertyChanged += OnPropertyChanged;
            });
        }

        public HotkeysViewModel HotkeysViewModel
        {
            get => _hotkeysViewModel;
            set => NotifyIf(!ReferenceEquals(_hotkeysViewModel, value), () =>
            {
                _hotkeysViewModel.PropertyChanged -= OnPropertyChanged;
                _hotkeysViewModel = value;
                _hotkeysViewModel.PropertyChanged += OnPropertyChanged;
            });
        }

        /// <summary>
        /// The three window-setting properties follow the same swap pattern and do not re-validate
        /// on replacement.
        /// </summary>
        public WindowSettingViewModel IntegratedServicePortalBrowserWindowSettingsViewModel
        {
            get => _integratedServicePortalBrowserWindowSettingsViewModel;
            set => NotifyIf(!ReferenceEquals(_integratedServicePortalBrowserWindowSettingsViewModel, value), () =>
            {
                _integratedServicePortalBrowserWindowSettingsViewModel.PropertyChanged -= OnPropertyChanged;
                _integratedServicePortalBrowserWindowSettingsViewModel = value;
                _integratedServicePortalBrowserWindowSettingsViewModel.PropertyChanged += OnPropertyChanged;
            });
        }

        public WindowSettingViewModel ServicePortalWindowSettingsViewModel
        {
            get => _servicePortalWindowSettingsViewModel;
            set => NotifyIf(!ReferenceEquals(_servicePortalWindowSettingsViewModel, value), () =>
            {
                _servicePortalWindowSettingsViewModel.PropertyChanged -= OnPropertyChanged;
                _servicePortalWindowSettingsViewModel = value;
                _servicePortalWindowSettingsViewModel.PropertyChanged += OnPropertyChanged;
            });
        }

        public WindowSettingViewModel CreateSupportCaseWindowSettingsViewModel
        {
            get => _createSupportCaseWindowSettingsViewModel;
            set => NotifyIf(!ReferenceEquals(_createSupportCaseWindowSettingsViewModel, value), () =>
            {
                _createSupportCaseWindowSettingsViewModel.PropertyChanged -= OnPropertyChanged;
                _createSupportCaseWindowSettingsViewModel = value;
                _createSupportCaseWindowSettingsViewModel.PropertyChanged += OnPropertyChanged;
            });
        }
 
        public ServicePortalGeneralViewModel ServicePortalGeneralViewModel
        {
            get => _servicePortalGeneralViewModel;
            set => NotifyIf(!ReferenceEquals(_servicePortalGeneralViewModel, value), () =>
            {
                _servicePortalGeneralViewModel.PropertyChanged -= OnPropertyChanged;
                _servicePortalGeneralViewModel = value;
                _servicePortalGeneralViewModel.PropertyChanged += OnPropertyChanged;
            });
        }

        public TrayMenuSettingsViewModel TrayMenuSettingsViewModel
        {
            get => _trayMenuSettingsViewModel;
            set => NotifyIf(!ReferenceEquals(_trayMenuSettingsViewModel, value), () =>
            {
                _trayMenuSettingsViewModel.PropertyChanged -= OnPropertyChanged;
                _trayMenuSettingsViewModel = value;
                _trayMenuSettingsViewModel.PropertyChanged += OnPropertyChanged;
            });
        }

        public CollectedValuesViewModel CollectedValuesViewModel
        {
            get => _collectedValuesViewModel;
            set => NotifyIf(!ReferenceEquals(_collectedValuesViewModel, value), () =>
            {
                _collectedValuesViewModel.PropertyChanged -= OnPropertyChanged;
                _collectedValuesViewModel = value;
                _collectedValuesViewModel.PropertyChanged += OnPropertyChanged;
            });
        }

        public ServicePortalCustomReplacementsViewModel ServicePortalCustomReplacementsViewModel
        {
            get => _servicePortalCustomReplacementsViewModel;
            set => NotifyIf(!ReferenceEquals(_servicePortalCustomReplacementsViewModel, value), () =>
            {
                _servicePortalCustomReplacementsViewModel.PropertyChanged -= OnPropertyChanged;
                _servicePortalCustomReplacementsViewModel = value;
                _servicePortalCustomReplacementsViewModel.PropertyChanged += OnPropertyChanged;
            });
        }

        public CreateSupportCaseGeneralViewModel CreateSupportCaseGeneralViewModel
        {
            get => _createSupportCaseGeneralViewModel;
            set => NotifyIf(!ReferenceEquals(_createSupportCaseGeneralViewModel, value), () =>
            {
                _createSupportCaseGeneralViewModel.PropertyChanged -= OnPropertyChanged;
                _createSupportCaseGeneralViewModel = value;
                _createSupportCaseGeneralViewModel.PropertyChanged += OnPropertyChanged;
            });
        }

        public DistributionGeneralViewModel DistributionGeneralViewModel
        {
            get => _distributionGeneralViewModel;
            set => NotifyIf(!ReferenceEquals(_distributionGeneralViewModel, value), () =>
            {
                _distributionGeneralViewModel.PropertyChanged -= OnPropertyChanged;
                _distributionGeneralViewModel = value;
                _distributionGeneralViewModel.PropertyChanged += OnPropertyChanged;
                // Re-validates so errors of the newly assigned distribution view show up
                // immediately; GetErrorMessage has a case for this name.
                Validate(nameof(DistributionGeneralViewModel));
            });
        }

        public DistributionProfilesViewModel DistributionProfilesViewModel
        {
            get => _distributionProfilesViewModel;
            set => NotifyIf(!ReferenceEquals(_distributionProfilesViewModel, value), () =>
            {
                _distributionProfilesViewModel.PropertyChanged -= OnPropertyChanged;
                _distributionProfilesViewModel = value;
                _distributionProfilesViewModel.PropertyChanged += OnPropertyChanged;
            });
        }
        
        public WindowSettingsGeneralViewModel WindowSettingsGeneralViewModel
        {
            get => _windowSettingsGeneralViewModel;
            set => NotifyIf(!ReferenceEquals(_windowSettingsGeneralViewModel, value), () =>
            {
                _windowSettingsGeneralViewModel.PropertyChanged -= OnPropertyChanged;
                _windowSettingsGeneralViewModel = value;
                _windowSettingsGeneralViewModel.PropertyChanged += OnPropertyChanged;
            });
        }

        public ConnectionSettingsViewModel ConnectionSettingsViewModel
        {
            get => _connectionSettingsViewModel;
            set => NotifyIf(!ReferenceEquals(_connectionSettingsViewModel, value), () =>
            {
                _connectionSettingsViewModel.PropertyChanged -= OnPropertyChanged;
                _connectionSettingsViewModel = value;
                _connectionSettingsViewModel.PropertyChanged += OnPropertyChanged;
            });
        }

        public AzureActiveDirectorySettingsViewModel AzureActiveDirectorySettingsViewModel
        {
            get => _azureActiveDirectorySettingsViewModel;
            set => NotifyIf(!ReferenceEquals(_azureActiveDirectorySettingsViewModel, value), () =>
            {
                _azureActiveDirectorySettingsViewModel.PropertyChanged -= OnPropertyChanged;
                _azureActiveDirectorySettingsViewModel = value;
                _azureActiveDirectorySettingsViewModel.PropertyChanged += OnPropertyChanged;
            });
        }

        /// <summary>
        /// Unlike the other setters, this one compares with Equals instead of ReferenceEquals, so a
        /// different instance that Equals treats as equal does not replace the current one or move
        /// the subscription.
        /// </summary>
        public wndSaveOptionsViewModel SaveOptionsViewModel
        {
            get => _saveOptionsViewModel;
            set => NotifyIf(!_saveOptionsViewModel.Equals(value), () =>
            {
                _saveOptionsViewModel.PropertyChanged -= OnPropertyChanged;

                // Only computed while nothing has changed yet; once HasChanges is true the
                // comparison is skipped because the result could not lower the flag.
                if (!HasChanges)
                {
                    // Since && binds tighter than ||, this is "other options differ" OR ("new
                    // option is Encrypt" AND "active certificates differ"). Example: both Encrypt,
                    // old active certificate A, new active certificate B, other options equal
                    // gives true; an identical pair of options with no active certificate change
                    // gives false.
                    HasChanges = _saveOptionsViewModel.HasChangesIgnoringCertificates(value)
                        || value.EncryptionOption == EncryptionOption.Encrypt
                        && !CertificatePair.Equals(
                            value.CertificatePairs.FirstOrDefault(certificate => certificate.IsActive)?.Certificate,
                            _saveOptionsViewModel.CertificatePairs.FirstOrDefault(certificate => certificate.IsActive)?.Certificate);
                }
                
                // The assignment must come after the comparison above, which reads the old
                // instance's certificates.
                _saveOptionsViewModel = value;
                _saveOptionsViewModel.PropertyChanged += OnPropertyChanged;
            });
        }

        /// <summary>
        /// Exposes the last constructed instance to code that has no reference to it.
        /// </summary>
        public static ViewModel CurrentInstance => _currentInstance;

        /// <summary>
        /// Builds every child view model from the configuration, then runs initial validation,
        /// subscribes to the children and records the validatable pages; the passed configuration
        /// is also modified in its first step.
        /// </summary>
        public ViewModel(Configuration configuration, CertificatePairCollection certificates, AzureActiveDirectoryAuthenticationCertificateCollection azureActiveDirectoryAuthenticationCertificates)
        {
            // Adds the separately supplied directory authentication certificates into the
            // configuration's own settings before the settings view model is built from them on a
            // later line.
            configuration.AzureActiveDirectorySettings.Certificates.AddOrUpdate(azureActiveDirectoryAuthenticationCertificates.Values, false);
            
            // SyncInterval is handed to the view as text; WriteVmAllgemeinToConfig turns it back
            // into an int with Convert.ToInt32.
            _generalViewModel = new GeneralViewModel(configuration.SyncInterval.ToString());
            _hotkeysViewModel = new HotkeysViewModel(configuration.GenerateSupportMessageHotKey);
            _integratedServicePortalBrowserWindowSettingsViewModel =  new WindowSettingViewModel(configuration.ServicePortalIntegratedBrowserWindowSetting);
            _servicePortalWindowSettingsViewModel =  new WindowSettingViewModel(configuration.ServicePortalWindowSetting);
            _createSupportCaseWindowSettingsViewModel =  new WindowSettingViewModel(configuration.SupportCaseWindowSetting);
            _servicePortalGeneralViewModel = new ServicePortalGeneralViewModel(configuration.SupportCaseCreateScreenshotServicePortalGeneralSetting, configuration.CustomContent.NewWindowBrowserType);
            // Collections are passed as the result of Clone, cast back to the concrete collection
            // type, so the view edits that result and not the configuration's own collection; the
            // writers assign a Clone result back in ApplyChanges.
            _servicePortalCustomReplacementsViewModel = new ServicePortalCustomReplacementsViewModel((NotifyPropertyChangedObservableCollection<CustomReplacement>)configuration.CustomContent.CustomReplacements.Clone());
            _trayMenuSettingsViewModel = new TrayMenuSettingsViewModel(configuration.CreateSupportCaseTrayMenuItemSetting, configuration.ShowServicePortalTrayMenuItemSetting);
            _collectedValuesViewModel = new CollectedValuesViewModel((NotifySpecificPropertyChangedObservableCollection<CollectedValue>)configuration.CollectedValues.Clone());
            _createSupportCaseGeneralViewModel = new CreateSupportCaseGeneralViewModel(configuration.SupportCaseCreateScreenshotDirectGeneralSetting, configuration.SupportCaseMapiShowOutlookNotRunningWarning);
            // The connection settings view must exist before the next lines, because the
            // distribution profiles view and the distribution general view receive it.
            _connectionSettingsViewModel = new ConnectionSettingsViewModel((NotifyPropertyChangedObservableCollection<BaseConnectionSetting>)configuration.ConnectionSettings.Clone());
            _distributionProfilesViewModel = new DistributionProfilesViewModel(configuration.DistributionProfiles, _connectionSettingsViewModel);
            // Depends on _distributionProfilesViewModel built just above, so these two lines
            // cannot be swapped.
            _htmlSupportCaseViewModel = new HtmlSupportCaseViewModel((NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem>)configuration.HtmlSupportCase.HtmlItems.Clone(), _distributionProfilesViewModel);
            _windowSettingsGeneralViewModel = new WindowSettingsGeneralViewModel(configuration.ApplicationIntegratedBrowserEngineGeneralSetting);
            // The configured delivery connection is stored as a name and resolved here to a
            // connection object via the connection settings view; WriteDistributionGeneralToConfig
            // passes that object back into a new Delivery.
            _distributionGeneralViewModel = new DistributionGeneralViewModel(configuration.Delivery.Type, _connectionSettingsViewModel.GetConnectionFromName(configuration.Delivery.Connection), configuration.EmailRecipient, configuration.EmailSubjectTemplate, configuration.EmailContentTemplatePath, configuration.SendCopyToSender, _connectionSettingsViewModel, configuration.AlternativeSenderAddress, configuration.SenderAddressTemplate);
            _azureActiveDirectorySettingsViewModel = new AzureActiveDirectorySettingsViewModel(configuration.AzureActiveDirectorySettings);
            
            // Each certificate pair is wrapped in its own view model around a Clone of the pair,
            // so activation changes in the save options act on those clones.
            var certificateViewModels = new NotifyPropertyChangedObservableCollection<CertificatePairViewModel>();

            foreach (var certificate in certificates)
            {
                certificateViewModels.Add(new CertificatePairViewModel(certificate.Value.Clone()));
            }
            
            _saveOptionsViewModel = new wndSaveOptionsViewModel(certificateViewModels, configuration.EncryptionOption, false);

            // Only these five pages are checked at construction; the HTML support case, tray menu
            // and directory settings pages are first checked when ValidateAll runs or when they
            // raise a change.
            Validate(nameof(GeneralViewModel));
            Validate(nameof(IntegratedServicePortalBrowserWindowSettingsViewModel));
            Validate(nameof(ServicePortalWindowSettingsViewModel));
            Validate(nameof(CreateSupportCaseWindowSettingsViewModel));
            Validate(nameof(DistributionGeneralViewModel));

            // Subscriptions are attached only after all seventeen children exist and the initial
            // validation has run; each child's later changes reach OnPropertyChanged.
            _generalViewModel.PropertyChanged += OnPropertyChanged;
            _hotkeysViewModel.PropertyChanged += OnPropertyChanged;
            _integratedServicePortalBrowserWindowSettingsViewModel.PropertyChanged += OnPropertyChanged;
            _servicePortalWindowSettingsViewModel.PropertyChanged += OnPropertyChanged;
            _createSupportCaseWindowSettingsViewModel.PropertyChanged += OnPropertyChanged;
            _servicePortalGeneralViewModel.PropertyChanged += OnPropertyChanged;
            _servicePortalCustomReplacementsViewModel.PropertyChanged += OnPropertyChanged;
            _trayMenuSettingsViewModel.PropertyChanged += OnPropertyChanged;
            _collectedValuesViewModel.PropertyChanged += OnPropertyChanged;
            _createSupportCaseGeneralViewModel.PropertyChanged += OnPropertyChanged;
            _htmlSupportCaseViewModel.PropertyChanged += OnPropertyChanged;
            _distributionProfilesViewModel.PropertyChanged += OnPropertyChanged;
            _distributionGeneralViewModel.PropertyChanged += OnPropertyChanged;
            _windowSettingsGeneralViewModel.PropertyChanged += OnPropertyChanged;
            _connectionSettingsViewModel.PropertyChanged += OnPropertyChanged;
            _azureActiveDirectorySettingsViewModel.PropertyChanged += OnPropertyChanged;
            _saveOptionsViewModel.PropertyChanged += OnPropertyChanged;

            // Eight of the children take part in error navigation; this order, which matches
            // ValidateAll, is the priority used by SelectFirstViewWithError.
            _viewsWithValidation = new List<BaseSelectableAndValidatableViewModel>
            {
                _generalViewModel,
                _createSupportCaseWindowSettingsViewModel,
                _servicePortalWindowSettingsViewModel,
                _integratedServicePortalBrowserWindowSettingsViewModel,
                _htmlSupportCaseViewModel,
                _distributionGeneralViewModel,
                _trayMenuSettingsViewModel,
                _azureActiveDirectorySettingsViewModel
            };
            
            // Published last, once construction has finished.
            _currentInstance = this;
        }

        /// <summary>
        /// Maps a child view model name to an error when that child reports HasErrors, otherwise
        /// returns null; any other property name, such as one bubbled up from a child by
        /// OnPropertyChanged, also yields null. The ErrorInfo carries resource key names produced
        /// by nameof, not resolved text: for example an invalid general page gives ErrorMessage
        /// "ErrorMessageViewHasErrors" with Parameters ["NavigationViewGeneral"].
        /// </summary>
        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo errorInfo = null;

            switch (propName)
            {
                case nameof(GeneralViewModel):
                    if (GeneralViewModel.HasErrors)
                    {
                        errorInfo = new ErrorInfo
                        {
                            ErrorMessage = $"{nameof(Resources.ErrorMessageViewHasErrors)}",
                            Parameters = new List<string> { $"{nameof(Resources.NavigationViewGeneral)}" }
                        };
                    }
                    break;

                case nameof(IntegratedServicePortalBrowserWindowSettingsViewModel):
                    if (IntegratedServicePortalBrowserWindowSettingsViewModel.HasErrors)
                    {
                        errorInfo = new ErrorInfo
                        {
                            ErrorMessage = $"{nameof(Resources.ErrorMessageViewHasErrors)}",
                            Parameters = new List<string> { $"{nameof(Resources.NavigationViewServicePortalWindowSettingsNewIntegratedWindow)}" }
                        };
                    }
                    break;
                case nameof(ServicePortalWindowSettingsViewModel):
                    if (ServicePortalWindowSettingsViewModel.HasErrors)
                    {
                        errorInfo = new ErrorInfo
                        {
                            ErrorMessage = $"{nameof(Resources.ErrorMessageViewHasErrors)}",
                            Parameters = new List<string> { $"{nameof(Resources.NavigationViewServicePortalWindowSettingsMainWindow)}" }
                        };
                    }
                    break;
                case nameof(CreateSupportCaseWindowSettingsViewModel):
                    if (CreateSupportCaseWindowSettingsViewModel.HasErrors)
                    {
                        errorInfo = new ErrorInfo
                        {
                            ErrorMessage = $"{nameof(Resources.ErrorMessageViewHasErrors)}",
                            Parameters = new List<string> { $"{nameof(Resources.NavigationViewCreateSupportCaseWindowSetting)}" }
                        };
                    }
                    break;
                case nameof(HtmlSupportCaseViewModel):
                    if (HtmlSupportCaseViewModel.HasErrors)
                    {
                        errorInfo = new ErrorInfo
                        {
                            ErrorMessage = $"{nameof(Resources.ErrorMessageViewHasErrors)}",
                            Parameters = new List<string> { $"{nameof(Resources.NavigationViewInputFields)}" }
                        };
                    }
                    break;
                case nameof(DistributionGeneralViewModel):
                    if (DistributionGeneralViewModel.HasErrors)
                    {
                        errorInfo = new ErrorInfo
                        {
                            ErrorMessage = $"{nameof(Resources.ErrorMessageViewHasErrors)}",
                            Parameters = new List<string> { $"{nameof(Resources.NavigationViewDistribution)}" }
                        };
                    }
                    break;
                case nameof(TrayMenuSettingsViewModel):
                    if (TrayMenuSettingsViewModel.HasErrors)
                    {
                        errorInfo = new ErrorInfo
                        {
                            ErrorMessage = $"{nameof(Resources.ErrorMessageViewHasErrors)}",
                            Parameters = new List<string> { $"{nameof(Resources.NavigationViewTrayMenu)}" }
                        };
                    }
                    break;

                // This page's parameter is the AzureActiveDirectoryCaption key rather than a
                // NavigationView key like the other pages.
                case nameof(AzureActiveDirectorySettingsViewModel):
                    if (AzureActiveDirectorySettingsViewModel.HasErrors)
                    {
                        errorInfo = new ErrorInfo
                        {
                            ErrorMessage = $"{nameof(Resources.ErrorMessageViewHasErrors)}",
                            Parameters = new List<string> { $"{nameof(Resources.AzureActiveDirectoryCaption)}" }
                        };
                    }
                    break;
            }

            return errorInfo;
        }

        /// <summary>
        /// Replaces the static id and name registries of four child view model types with empty
        /// ones; being static, entries left by an earlier instance stay in place until this is
        /// called.
        /// </summary>
        public static void ResetUsedIds()
        {
            ConnectionSettingsViewModel.UsedNames = new HashSet<string>();
            DistributionProfilesViewModel.UsedIds = new HashSet<string>();
            HtmlSupportCaseViewModel.UsedIds = new Dictionary<string, List<BaseHtmlItemViewModel>>();
            ServicePortalCustomReplacementsViewModel.UsedIds = new HashSet<string>();
        }


        /// <summary>
        /// validates all needed views
        /// </summary>
        public void ValidateAll()
        {
            // Re-checks the same eight pages held in _viewsWithValidation, in the same order.
            Validate(nameof(GeneralViewModel));
            Validate(nameof(CreateSupportCaseWindowSettingsViewModel));
            Validate(nameof(IntegratedServicePortalBrowserWindowSettingsViewModel));
            Validate(nameof(ServicePortalWindowSettingsViewModel));
            Validate(nameof(HtmlSupportCaseViewModel));
            Validate(nameof(DistributionGeneralViewModel));
            Validate(nameof(TrayMenuSettingsViewModel));
            Validate(nameof(AzureActiveDirectorySettingsViewModel));
        }
        
        /// <summary>
        /// Walks the pages in list order and selects the first one reporting errors in the
        /// navigation, then stops. Example: if the HTML support case and tray menu pages both have
        /// errors, the HTML page is selected because it comes first. With no errors nothing is
        /// selected; an exception is shown through ErrorDialog and not rethrown.
        /// </summary>
        public void SelectFirstViewWithError()
        {
            try
            {
                foreach (var element in _viewsWithValidation)
                {
                    if (element.HasErrors)
                    {
                        element.IsSelectedInNavigation = true;
                        return;
                    }
                }
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "96E6", false);
            }
        }

        #region Convert all Control-ViewModel-Data into config structure

        /// <summary>
        /// Write all modified data into the config structure
        /// </summary>
        public bool ApplyChanges(Configuration configuration)
        {
            try
            {
                // Runs first, so a SyncInterval that Convert.ToInt32 cannot parse stops
                // ApplyChanges before any other page is written.
                WriteVmAllgemeinToConfig(configuration);
                WriteVmAnsichtToConfig(configuration.ServicePortalWindowSetting, ServicePortalWindowSettingsViewModel);
                WriteVmAnsichtToConfig(configuration.ServicePortalIntegratedBrowserWindowSetting, IntegratedServicePortalBrowserWindowSettingsViewModel);
                WriteVmAnsichtToConfig(configuration.SupportCaseWindowSetting, CreateSupportCaseWindowSettingsViewModel);
                WriteVmHotkeysToConfig(configuration);
                WriteVmServicePortalAllgemeinToConfig(configuration);
                WriteVmServicePortalPlatzhalterToConfig(configuration);
                WriteVmSupportfallErstellenAllgemeinToConfig(configuration);
                WriteVmTaskleistensymbolToConfig(configuration);
                WriteVmCollectedValuesViewToConfig(configuration);
                WriteHtmlSupportCaseToConfig(configuration);
                WriteDistributionProfilesToConfig(configuration);
                WriteDistributionGeneralToConfig(configuration);
                WriteWindowSettingsGeneralToConfig(configuration);
                WriteConnectionSettingsToConfig(configuration);
                WriteAzureActiveDirectorySettingsToConfig(configuration);
                WriteSaveOptionsToConfig(configuration);

                return true;
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "2A3F", false);
                return false;
            }
        }

        /// <summary>
        /// Copies the browser engine setting object from the view into the configuration.
        /// </summary>
        private void WriteWindowSettingsGeneralToConfig(Configuration configuration)
        {
            configuration.ApplicationIntegratedBrowserEngineGeneralSetting = WindowSettingsGeneralViewModel.ApplicationIntegratedBrowserEngineGeneralSetting;
        }

        /// <summary>
        /// Rebuilds Delivery from the selected type and connection object and copies the remaining
        /// e-mail fields one by one.
        /// </summary>
        private void WriteDistributionGeneralToConfig(Configuration configuration)
        {
            configuration.Delivery = new Delivery(DistributionGeneralViewModel.DeliveryType, DistributionGeneralViewModel.DeliveryConnection);
            configuration.EmailRecipient = DistributionGeneralViewModel.EmailRecipient;
            configuration.EmailSubjectTemplate = DistributionGeneralViewModel.EmailSubjectTemplate;
            configuration.EmailContentTemplatePath = DistributionGeneralViewModel.EmailContentTemplatePath;
            configuration.AlternativeSenderAddress = DistributionGeneralViewModel.AlternativeSenderAddress;
            configuration.SenderAddressTemplate = DistributionGeneralViewModel.SenderAddressTemplate;
            configuration.SendCopyToSender = DistributionGeneralViewModel.SendCopyToSender;
        }

        /// <summary>
        /// Builds a new profile collection from the view instead of editing the configured one;
        /// each profile stores its delivery connection by name, which is null when no connection is
        /// chosen, and gets a Clone of its recipient list.
        /// </summary>
        private void WriteDistributionProfilesToConfig(Configuration configuration)
        {
            var distributionProfiles = new NotifyPropertyChangedObservableCollection<DistributionProfile>();

            foreach (var distributionProfile in DistributionProfilesViewModel.DistributionProfiles)
            {
                distributionProfiles.Add(new DistributionProfile(distributionProfile.Id,
                    new Delivery(distributionProfile.DeliveryType, distributionProfile.DeliveryConnection?.Name),
                    distributionProfile.EmailSubjectTemplate, distributionProfile.EmailContentTemplatePath,
                    distributionProfile.SendCopyToSender,
                    (NotifyPropertyChangedObservableCollection<EmailRecipient>)distributionProfile.EmailRecipients
                        .Clone()));
            }

            configuration.DistributionProfiles = distributionProfiles;
        }

        private void WriteHtmlSupportCaseToConfig(Configuration configuration)
        {
            // The HTML item tree is produced by the view's own ConvertToModel rather than cloned
            // like the other collections.
            configuration.HtmlSupportCase.HtmlItems = _htmlSupportCaseViewModel.ConvertToModel();
        }

        private void WriteVmCollectedValuesViewToConfig(Configuration configuration)
        {
            // Assigns a Clone of the view's collection, so further edits in the view do not reach
            // the configuration through this assignment.
            configuration.CollectedValues = (NotifySpecificPropertyChangedObservableCollection<CollectedValue>)CollectedValuesViewModel.CollectedValues.Clone();
        }

        private void WriteVmTaskleistensymbolToConfig(Configuration configuration)
        {
            configuration.CreateSupportCaseTrayMenuItemSetting = TrayMenuSettingsViewModel.CreateSupportCaseTrayMenuItemSetting;
            configuration.ShowServicePortalTrayMenuItemSetting = TrayMenuSettingsViewModel.ShowServicePortalTrayMenuItemSetting;
        }

        private void WriteVmSupportfallErstellenAllgemeinToConfig(Configuration configuration)
        {
            configuration.SupportCaseCreateScreenshotDirectGeneralSetting = CreateSupportCaseGeneralViewModel.SupportCaseCreateScreenshotDirectGeneralSetting;
            configuration.SupportCaseMapiShowOutlookNotRunningWarning = CreateSupportCaseGeneralViewModel.SupportCaseMapiShowOutlookNotRunningWarning;
        }

        private void WriteVmServicePortalPlatzhalterToConfig(Configuration configuration)
        {
            configuration.CustomContent.CustomReplacements = (NotifyPropertyChangedObservableCollection<CustomReplacement>)ServicePortalCustomReplacementsViewModel.CustomReplacements.Clone();
        }

        private void WriteVmServicePortalAllgemeinToConfig(Configuration configuration)
        {
            configuration.SupportCaseCreateScreenshotServicePortalGeneralSetting = ServicePortalGeneralViewModel.SupportCaseCreateScreenshotServicePortalGeneralSetting;
            configuration.CustomContent.NewWindowBrowserType = ServicePortalGeneralViewModel.NewWindowBrowserType;
        }

        private void WriteVmHotkeysToConfig(Configuration configuration)
        {
            // With no hotkey view or no hotkey set, the null-conditional operators store null;
            // otherwise the hotkey is stored in its hex string form.
            configuration.GenerateSupportMessageHotKey = HotkeysViewModel?.GenerateSupportMessageHotKey?.ToHexString();
        }

        /// <summary>
        /// Copies one window setting; Height and Width are text in the view and become null when
        /// int.TryParse fails. Example: "800" gives 800, while "", "80a" or "99999999999" (outside
        /// int range) give null.
        /// </summary>
        private void WriteVmAnsichtToConfig(WindowSetting setting, WindowSettingViewModel vmAnsicht)
        {
            setting.CanMaximize = vmAnsicht.CanMaximize;
            setting.CanResize = vmAnsicht.CanResize;
            int outInt;
            if (int.TryParse(vmAnsicht.Height, out outInt))
                setting.Height = outInt;
            else
                setting.Height = null;
            setting.IsMaximized = vmAnsicht.IsMaximized;
            setting.SizingMode = vmAnsicht.SizingMode;
            if (int.TryParse(vmAnsicht.Width, out outInt))
                setting.Width = outInt;
            else
                setting.Width = null;
        }

        private void WriteVmAllgemeinToConfig(Configuration configuration)
        {
            // Convert.ToInt32 throws on text that is not an integer; ApplyChanges catches that and
            // returns false.
            configuration.SyncInterval = Convert.ToInt32(GeneralViewModel.SyncInterval);
        }

        private void WriteConnectionSettingsToConfig(Configuration configuration)
        {
            // Like the other collection writers, assigns a Clone result cast back to the concrete
            // collection type.
            configuration.ConnectionSettings = (NotifyPropertyChangedObservableCollection<BaseConnectionSetting>)ConnectionSettingsViewModel.ConnectionSettings.Clone();
        }

        private void WriteAzureActiveDirectorySettingsToConfig(Configuration configuration)
        {
            // Assigns the settings object exposed by the directory settings view.
            configuration.AzureActiveDirectorySettings = AzureActiveDirectorySettingsViewModel.Settings;
        }

        /// <summary>
        /// Writes restart and encryption choices; runs last in ApplyChanges.
        /// </summary>
        private void WriteSaveOptionsToConfig(Configuration configuration)
        {
            // LastRestart goes up by one per ApplyChanges while RestartClients is set, for example
            // 4 becomes 5.
            if (SaveOptionsViewModel.RestartClients)
            {
                configuration.LastRestart++;
            }

            configuration.EncryptionOption = SaveOptionsViewModel.EncryptionOption;
            
            // With encryption chosen, the certificate of the first active pair is stored, or null
            // when no pair is active; any other option clears the certificate.
            if (configuration.EncryptionOption == EncryptionOption.Encrypt)
            {
                configuration.EncryptionCertificate = SaveOptionsViewModel.CertificatePairs.FirstOrDefault(certificate => certificate.IsActive)?.Certificate;
            }
            else
            {
                configuration.EncryptionCertificate = null;
            }
        }
        #endregion Convert all Control-ViewModel-Data into config structure

        /// <summary>
        /// Shared handler for all seventeen children; the sender is not used, only the property
        /// name. Names in the first group describe navigation, tree, adorner, button or
        /// connection-test state and are ignored; any other name is passed to Validate and marks
        /// the configuration as changed. Example: a child raising "Height" leads to
        /// Validate("Height"), for which GetErrorMessage returns null, and HasChanges becomes true.
        /// </summary>
        private void OnPropertyChanged(object sender, PropertyChangedEventArgs propertyChangedEventArgs)
        {
            switch (propertyChangedEventArgs.PropertyName)
            {
                // nameof yields only the member name, so a property with one of these names raised
                // by any child is ignored, not only by the type named here.
                case nameof(BaseSelectableAndValidatableViewModel.IsSelectedInNavigation):
                case nameof(HtmlSupportCaseViewModel.IsBottomAdornerVisible):
                case nameof(HtmlSupportCaseViewModel.IsTopAdornerVisible):
                case nameof(HtmlSupportCaseViewModel.IsDistributionProfileConflictOccurred):
                case nameof(HtmlSupportCaseViewModel.IsSelectedInTreeView):
                case nameof(HtmlSupportCaseViewModel.IsExpandedInTreeView):
                case nameof(HtmlSupportCaseViewModel.HasChildError):
                case nameof(AzureActiveDirectorySettingsViewModel.IsConnectionTested):
                case nameof(AzureActiveDirectorySettingsViewModel.IsConnectionSuccessful):
                case nameof(wndSaveOptionsViewModel.EnableCertificateActivation):
                case nameof(wndSaveOptionsViewModel.EnableCertificateDeactivation):
                case nameof(wndSaveOptionsViewModel.EnableCertificateExport):
                case nameof(wndSaveOptionsViewModel.EnableCertificateRemoval):
                case nameof(AzureActiveDirectorySettingsViewModel.AllowTestConnection):
                    break;
                default:
                    // Validate only finds an error when the name matches a case in
                    // GetErrorMessage, which happens when a child raises a property named after
                    // one of the child view model properties.
                    Validate(propertyChangedEventArgs.PropertyName);
                    HasChanges = true;
                    break;
            }
        }
    }
}
