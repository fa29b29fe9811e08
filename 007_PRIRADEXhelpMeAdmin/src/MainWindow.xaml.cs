/*
 * Hosts the configuration editor: it finds or asks for a configuration XML file and loads it with
 * ConfigurationReader. It opens the XML data source that supplies the signing certificates, wraps
 * the loaded Configuration in a ViewModel, and writes changes back through ConfigurationWriter.
 * Loading runs in order: open the data source, which fills the static certificate collection, then
 * verify and load the file, then build the ViewModel from both. The static fields for the data
 * source, the certificates and the failover flag are shared by load, create, save and close. Load
 * and save problems are shown in the LoadingController or through ErrorDialog rather than thrown.
 * The window title tracks the loading state, the file name, unsaved changes and the licence.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;
using System.Xml;
using System.Xml.Linq;
using Security;
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Data;
using PRIRADEX.helpMe.Admin.Data.EventArgs;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Interfaces.InterfaceClasses;
using PRIRADEX.helpMe.Admin.Localization;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Models.HtmlCreateSupportCaseModel;
using PRIRADEX.helpMe.Admin.Properties;
using PRIRADEX.helpMe.Admin.Security;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;
using PRIRADEX.helpMe.Admin.Windows;
using Microsoft.Win32;
using Application = System.Windows.Application;
using MessageBox = System.Windows.MessageBox;
using Path = System.IO.Path;

namespace PRIRADEX.helpMe.Admin
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow
    {
        #region " Class Constants "

        #endregion

        #region " Class Properties "

        /// <summary>
        /// Model being edited. LoadConfiguration and CreateNewConfiguration replace it, and
        /// InitializeViewModels reads it, so it must be assigned before a ViewModel is built.
        /// </summary>
        public Configuration Configuration
        {
            get { return (Configuration)GetValue(ConfigurationProperty); }
            set { SetValue(ConfigurationProperty, value); }
        }
        public static readonly DependencyProperty ConfigurationProperty = DependencyProperty.Register("Configuration", typeof(Configuration), typeof(MainWindow));
        /// <summary>
        /// Wraps Configuration for the UI. It is rebuilt on every load or new configuration, and
        /// its HasChanges flag drives the title marker and the save prompts.
        /// </summary>
        public ViewModel ViewModel
        {
            get { return (ViewModel)GetValue(ViewModelProperty); }
            set { SetValue(ViewModelProperty, value); }
        }
        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register("ViewModel", typeof(ViewModel), typeof(MainWindow));
        /// <summary>
        /// True while no usable configuration is shown (startup, load errors, no file found). The
        /// title is refreshed only when the value is set through this CLR setter; a binding or a
        /// direct SetValue skips it.
        /// </summary>
        public bool ShowLoadingController
        {
            get { return (bool)GetValue(ShowLoadingControllerProperty); }
            set
            {
                SetValue(ShowLoadingControllerProperty, value);
                UpdateWindowTitle();
            }
        }
        public static readonly DependencyProperty ShowLoadingControllerProperty = DependencyProperty.Register("ShowLoadingController", typeof(bool), typeof(MainWindow), new PropertyMetadata(false));
        /// <summary>
        /// Full path of the configuration file. Null means a new, never-saved configuration, so the
        /// title shows the unsaved caption and saving opens a file dialog.
        /// </summary>
        public string Path
        {
            get { return (string)GetValue(PathProperty); }
            set
            {
                SetValue(PathProperty, value);
                UpdateWindowTitle();
            }
        }
        public static readonly DependencyProperty PathProperty = DependencyProperty.Register("Path", typeof(string), typeof(MainWindow));


        #endregion

        #region " Class Variables "
        /// <summary>
        /// Set after loading an old-format file that the reader updated. The next save then offers
        /// to write a separate failover file. It is cleared on a new configuration and once that
        /// offer has been answered.
        /// </summary>
        private static bool _configurationUpdateNeedsFailover = false;
        private readonly GetConfigurationPath _getConfigurationPath = new GetConfigurationPath(new DialogShower());
        /// <summary>
        /// Static and opened by OpenDataSource. It is reused by CreateNewConfiguration when already
        /// set and closed when the window closes.
        /// </summary>
        private static DataSource _dataSource;
        /// <summary>
        /// Filled from the data provider after the data source opens and replaced in
        /// btnSaveOptions_Click. LoadConfiguration uses it to verify and read the file and marks
        /// which pair is active.
        /// </summary>
        private static CertificatePairCollection _certificates;
        /// <summary>
        /// Set from the resource entry creator's own thread while that window is open, and reset to
        /// null when it closes. root_Closing uses it to stop that thread's dispatcher.
        /// </summary>
        private wndResourceEntryCreator _resourceEntryCreator = null;
        #endregion

        #region " Constructors "
        /// <summary>
        /// Starts in the loading state, so the title shows only product, version and licence until
        /// root_Loaded has found and loaded a configuration.
        /// </summary>
        public MainWindow()
        {
            InitializeComponent();

            //indicates the Loading of the application
            ShowLoadingController = true;
        }

        #endregion

        #region " Class functions "
        /// <summary>
        /// Builds the title from parts, e.g. with unsaved changes to C:\cfg\app.xml: "● app.xml -
        /// &lt;title&gt; 2.4.1 - &lt;registered caption&gt; &lt;licensee&gt;". While loading, the
        /// file part and the marker are left out.
        /// </summary>
        public void UpdateWindowTitle()
        {
            var version = Assembly.GetExecutingAssembly().GetName().Version;

            var titleString = new StringBuilder();

            if (!ShowLoadingController)
            {
                var fileName = Path != null
                    ? System.IO.Path.GetFileName(Path)
                    : Properties.Resources.MainWindowUnsavedFileCaption;

                if (ViewModel != null && ViewModel.HasChanges)
                {
                    titleString.Append("● ");
                }

                titleString.Append(fileName + " - ");
            }
            titleString.Append(Properties.Resources.MainWindowTitle + @" " + version.ToString(3));

            string licence = Licence.CommonLicencee;
            titleString.Append(" - ");
            // A licensee equal to "Demo" shows the unregistered caption; any other value is shown
            // after the registered-for caption.
            titleString.Append(licence.Equals("Demo") ? Properties.Resources.UnregisteredVersion : Properties.Resources.RegisteredFor + " " + licence);

            Title = titleString.ToString();
        }

        /// <summary>
        /// Startup path. The file is looked up from the application settings through the file
        /// finder; if one is found it is loaded with isNonStandardPath false, so no offer to store
        /// the path is made. Otherwise the loading controller stays visible.
        /// </summary>
        private void FindAndLoadConfiguration()
        {
            try
            {
                var fileFinder = new FileFinder();
                Path = _getConfigurationPath.SearchForConfigurationFilePath(new SettingsReader(), fileFinder);
                if (Path != null)
                {
                    LoadConfiguration(false);
                }
                else
                {
                    ShowLoadingController = true;
                }
            }
            catch (Exception ex)
            {
                // On failure, Path falls back to the path read from the settings, so the error and
                // the title still refer to the configured file.
                Path = _getConfigurationPath.ReadConfig(new SettingsReader());
                LoadingController.ErrorList = new List<NodeErrorInfo>
                {
                    new NodeErrorInfo
                    {
                        ErrorMessage = ex.Message,
                        Exception = ex,
                        ErrorId = "B84F"
                    }
                };
                LoadingController.ShowError = true;
                ShowLoadingController = true;
            }
        }
        /// <summary>
        /// Returns true only if the chosen file loaded completely. If the user cancels the file
        /// dialog, the current configuration stays and false is returned.
        /// </summary>
        internal bool AskAndLoadConfiguration(string baseDirectory = null)
        {
            try
            {
                var fileFinder = new FileFinder();
                var path = _getConfigurationPath.AskForConfigurationFilePath(fileFinder, baseDirectory);
                if (path == null)
                {
                    return false;
                }
                if (ViewModel != null)
                {
                    // The callers have already handled unsaved changes, so the old model's flag is
                    // cleared before it is replaced; this happens even if the new load then fails.
                    ViewModel.HasChanges = false;
                }
                LoadingController.ShowError = false;
                Path = path;
                // True marks the file as chosen by the user, so a successful load offers to store
                // it as the standard configuration path.
                return LoadConfiguration(true);
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "B8EC", false);
            }
            return false;
        }
        /// <summary>
        /// The ViewModel takes the Configuration, the static certificate pairs and the provider's
        /// Azure AD certificates, so OpenDataSource must already have run. The PropertyChanged
        /// subscription keeps the title's change marker current.
        /// </summary>
        private void InitializeViewModels()
        {
            try
            {
                ViewModel = new ViewModel(Configuration, _certificates, Data.Provider.GetCurrentProvider().GetAzureActiveDirectoryAuthenticationCertificates());
                UpdateWindowTitle();
                ViewModel.PropertyChanged += ViewModelOnPropertyChanged;
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "DCA1", true);
            }
        }
        /// <summary>
        /// Starts an empty configuration. The data source is opened only if no earlier load opened
        /// it, e.g. on a first run with no file found. The ids tracked by the current ViewModel are
        /// reset before it is replaced.
        /// </summary>
        internal void CreateNewConfiguration()
        {
            Path = null;
            _configurationUpdateNeedsFailover = false;
            if (_dataSource == null)
            {
                OpenDataSource(false);
            }
            ViewModel.ResetUsedIds();
            // Default configuration: no delivery, window settings with the ids SupportCase,
            // ServicePortal and ServicePortalIntegratedBrowser sized from DefaultValues, no
            // encryption, and empty collections for replacements, HTML items, profiles and
            // connection settings.
            Configuration = new Configuration(
                new Delivery(DeliveryTypes.None, null),
                null,
                null,
                30,
                DefaultValues.CREATE_SUPPORT_CASE_HOTKEY,
                new WindowSetting
                {
                    Id = "SupportCase",
                    CanMaximize = true,
                    IsMaximized = false,
                    CanResize = true,
                    Height = DefaultValues.WINDOW_SETTING_HEIGHT_SUPPORT_CASE,
                    Width = DefaultValues.WINDOW_SETTING_WIDTH_SUPPORT_CASE
                },
                new WindowSetting
                {
                    Id = "ServicePortal",
                    CanMaximize = true,
                    IsMaximized = false,
                    CanResize = true,
                    Height = DefaultValues.WINDOW_SETTING_HEIGHT_SERVICE_PORTAL,
                    Width = DefaultValues.WINDOW_SETTING_WIDTH_SERVICE_PORTAL
                },
                new WindowSetting()
                {
                    Id = "ServicePortalIntegratedBrowser",
                    CanMaximize = true,
                    IsMaximized = false,
                    CanResize = true,
                    Height = DefaultValues.WINDOW_SETTING_HEIGHT_SERVICE_PORTAL_INTEGRATED,
                    Width = DefaultValues.WINDOW_SETTING_WIDTH_SERVICE_PORTAL_INTEGRATED
                },
                AutomaticScreenshotCreationBehaviour.Ask,
                AutomaticScreenshotCreationBehaviour.Yes,
                BrowserEngine.IE11,
                true,
                true,
                DefaultValues.COLLECTED_VALUES,
                new CustomContent(BrowserType.Default, new NotifyPropertyChangedObservableCollection<CustomReplacement>()),
                new HtmlSupportCase(new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem>()),
                new NotifyPropertyChangedObservableCollection<DistributionProfile>(),
                true,
                null,
                null,
                null,
                false,
                0,
                EncryptionOption.None,
                null,
                new NotifyPropertyChangedObservableCollection<BaseConnectionSetting>(),
                new LicenceInfo(),
                new AzureActiveDirectorySettings());

            // Marked as changed so the title shows the marker and closing asks to save. With Path
            // null, that save opens the file dialog.
            InitializeViewModels();
            ViewModel.HasChanges = true;
        }

        /// <summary>
        /// Loads the file at Path into Configuration and the ViewModel. It returns true on success;
        /// on any failure it shows the errors in the loading controller and returns false.
        /// isNonStandardPath decides whether the user is offered to store Path as the standard
        /// path.
        /// </summary>
        private bool LoadConfiguration(bool isNonStandardPath)
        {
            try
            {
                var configReader = new ConfigurationReader(Path);
                configReader.LoadData();

                // Files written by a newer format than the newest known version are rejected
                // before anything else is read.
                if (configReader.Version.CompareWith(Data.Configuration.ConfigurationXmlFileVersionHistory.Instance.LatestVersion, true) == VersionComparison.GreaterThan)
                {
                    throw new Exception(Properties.Resources.ErrorMessageConfigurationFileVersionOutOfRange);
                }

                // A data source is expected only for files at or above FirstDataXmlVersion. Older
                // files predate it, so UnavailableDataSourceHander creates a missing data source
                // without asking.
                bool isDataSourceExpected = configReader.Version.CompareWith(Data.Configuration.ConfigurationXmlFileVersionHistory.FirstDataXmlVersion, true) == VersionComparison.Equal || configReader.Version.CompareWith(Data.Configuration.ConfigurationXmlFileVersionHistory.FirstDataXmlVersion, true) == VersionComparison.GreaterThan;
                OpenDataSource(isDataSourceExpected);

                if (configReader.RequiresUpdate)
                {
                    var result = MessageBox.Show(Properties.Resources.WarningMessageLoadingOldConfigDescription, Properties.Resources.WarningMessageLoadingOldConfigCaption, MessageBoxButton.YesNo, MessageBoxImage.Asterisk);

                    // Declining the upgrade throws, which ends in the catch below and shows the
                    // message as a load error.
                    if (result == MessageBoxResult.No)
                    {
                        throw new Exception(Properties.Resources.ErrorMessageOldFile);
                    }
                }

                var ignoredWrongChecksum = false;
                Guid? configExpectedCertificate = null;
                // Old-format files are loaded without signature verification or certificate
                // matching.
                if (configReader.IsOldConfiguration)
                {
                    Configuration = configReader.LoadOldConfiguration();
                }
                else
                {
                    try
                    {
                        configReader.VerifyConfiguration(_certificates);
                        configExpectedCertificate = configReader.GetCurrentlyUsedCertificateId();
                    }
                    catch (InvalidSignatureException ex)
                    {
                        if (MessageBoxHelper.ShowCentered(ex.Message + Environment.NewLine + Properties.Resources.IgnoreWrongCheckSumDescription, Properties.Resources.IgnoreWrongCheckSumCaption, MessageBoxButton.YesNo, MessageBoxImage.Warning, Application.Current.Windows.OfType<MainWindow>().FirstOrDefault()) == MessageBoxResult.No)
                        {
                            throw;
                        }

                        ignoredWrongChecksum = true;
                    }
                    Configuration = configReader.LoadConfiguration(_certificates);
                    // Exactly the pair whose ID equals the certificate id read from the file
                    // becomes active and is used as the encryption certificate. All others are
                    // deactivated, including every pair when no id was read.
                    foreach (var certificate in _certificates)
                    {
                        if (configExpectedCertificate.HasValue && certificate.Value.ID == configExpectedCertificate.Value)
                        {
                            certificate.Value.IsActive = true;
                            Configuration.EncryptionCertificate = certificate.Value;
                            continue;
                        }
                        certificate.Value.IsActive = false;
                    }
                }

                _configurationUpdateNeedsFailover = configReader.IsUpdated && configReader.IsOldConfiguration;

                // Only a non-null, empty WrongNodes list counts as success. A null list goes to
                // the error branch, like a list with entries.
                if (configReader.WrongNodes != null && !configReader.WrongNodes.Any())
                {
                    if (isNonStandardPath)
                    {
                        AskAndSaveAsStandardPath(Path);
                    }
                    InitializeViewModels();
                    // Updated content, an accepted bad signature or outdated licence info all mark
                    // the configuration as needing a save.
                    ViewModel.HasChanges = configReader.IsUpdated || ignoredWrongChecksum || !Configuration.LicenceInfo.IsUpToDate();

                    // If ids were renamed during loading, the user is warned, the input-field page
                    // is selected so the renamed items can be checked, and the model is marked as
                    // changed.
                    if (ViewModel.HtmlSupportCaseViewModel.IsSomethingRenamed)
                    {
                        MessageBoxHelper.ShowCentered(Properties.Resources.WarningMessageRenamedIdDescription, Properties.Resources.WarningMessageRenamedIdCaption, MessageBoxButton.OK, MessageBoxImage.Warning, this);
                        ViewModel.HtmlSupportCaseViewModel.IsSelectedInNavigation = true;
                        ViewModel.HasChanges = true;
                    }

                    ShowLoadingController = false;
                    return true;
                }
                else
                {
                    LoadingController.ErrorList = configReader.WrongNodes;
                    LoadingController.ShowError = true;
                    ShowLoadingController = true;
                }
            }
            catch (Exception ex)
            {
                // Catches every failure above, including the rethrown signature error and a
                // declined upgrade, and shows it with the path in the loading controller.
                LoadingController.ErrorList = new List<NodeErrorInfo>
                {
                    new NodeErrorInfo
                    {
                        ErrorMessage = ex.Message,
                        Exception = ex,
                        Path = Path,
                        ErrorId = "214E"
                    }
                };
                LoadingController.ShowError = true;
                ShowLoadingController = true;
            }

            return false;
        }

        /// <summary>
        /// On Yes, stores newPath under the app setting ConfigurationPath. Any failure is shown as
        /// an error and not passed on, so loading or saving continues.
        /// </summary>
        private void AskAndSaveAsStandardPath(string newPath)
        {
            try
            {
                if (MessageBoxHelper.ShowCentered(string.Format(Properties.Resources.WindowAskForSavingAsStandardPathDescription, newPath), Properties.Resources.WindowAskForSavingAsStandardPathTitle, MessageBoxButton.YesNo, MessageBoxImage.Question, this) == MessageBoxResult.Yes)
                {
                    UpdateAppSetting("ConfigurationPath", newPath);
                }
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "6900", false, Properties.Resources.ExceptionSavingOfStandardPathFailed);
            }
        }

        /// <summary>
        /// Edits the application's .exe.config next to the executable, creating appSettings and an
        /// add element with the given key when missing, then setting its value attribute. It throws
        /// FileNotFoundException when the file is absent.
        /// </summary>
        private static void UpdateAppSetting(string key, string value)
        {
            var configFile = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PRIRADEX.helpMe.Admin.exe.config");
            if (!System.IO.File.Exists(configFile))
            {
                throw new System.IO.FileNotFoundException(string.Empty, configFile);
            }

            string configText;
            using (var fs = new System.IO.StreamReader(configFile, Encoding.UTF8))
            {
                configText = fs.ReadToEnd();
            }
            // The text is parsed with whitespace kept and then loaded into an XmlDocument, so the
            // XmlHelper calls can work on XmlNode while the file's formatting survives the
            // rewrite.
            var xDocument = XDocument.Parse(configText, LoadOptions.PreserveWhitespace);

            var xmlDocument = new XmlDocument();
            using (var xmlReader = xDocument.CreateReader())
            {
                xmlDocument.Load(xmlReader);
            }

            var existingElement = xmlDocument.SelectSingleNode("configuration");

            var appSettingsNode = XmlHelper.CheckAndCreateNode(xmlDocument, existingElement, "appSettings");

            var addNode = XmlHelper.CheckAndCreateNode(xmlDocument, appSettingsNode, "add", "key", key);

            XmlHelper.CheckAndSetAttribute(xmlDocument, addNode, "value", value);

            // The whole file is overwritten with the edited document.
            using (var sw = new System.IO.StreamWriter(configFile))
            {
                xmlDocument.Save(sw);
                sw.Flush();
            }
        }

        /// <summary>
        /// Returns true when the caller may go on: the user chose not to save, or chose to save and
        /// the save succeeded. Cancel, a failed or aborted save, or any other answer returns false.
        /// </summary>
        private bool AskForSaveOrCancel()
        {
            var checkForUnsavedChanges = new CheckForUnsavedChanges();
            switch (checkForUnsavedChanges.AskForSaveOrCancel(ViewModel, true))
            {
                case SaveBeforExitResults.Save:
                    return TryToSave(false);
                case SaveBeforExitResults.DontSave:
                    return true;
                case SaveBeforExitResults.Cancel:
                    return false;
            }

            return false;
        }

        /// <summary>
        /// No ViewModel or no validation errors counts as valid. Otherwise the first view with an
        /// error is selected and a warning is shown, so the save stops with the problem visible.
        /// </summary>
        private bool IsValid()
        {
            if (ViewModel == null || !ViewModel.HasErrors)
            {
                return true;
            }

            ViewModel.SelectFirstViewWithError();
            MessageBoxHelper.ShowCentered(Properties.Resources.ErrorMessageInvalidFieldsInUiDescription, Properties.Resources.ErrorMessageInvalidFieldsinUiCaption, MessageBoxButton.OK, MessageBoxImage.Warning, this);

            return false;
        }

        /// <summary>
        /// Opens the save dialog preset to the current file's name and folder; with a null path,
        /// both are left unset. It returns null when the dialog is not confirmed.
        /// </summary>
        private static string GetSavePath(string path)
        {
            var saveFileDialog = new System.Windows.Forms.SaveFileDialog
            {
                Filter = @"Xml files (*.xml)|*.xml|All files (*.*)|*.*",
                FileName = System.IO.Path.GetFileName(path),
                InitialDirectory = System.IO.Path.GetDirectoryName(path),
                RestoreDirectory = true
            };

            if (saveFileDialog.ShowDialog() != System.Windows.Forms.DialogResult.OK)
            {
                return null;
            }
            return saveFileDialog.FileName;
        }

        /// <summary>
        /// Save steps in order: validate, pick a path if needed, apply the UI to Configuration,
        /// back up the existing file, maybe switch to a failover file, write, save the Azure AD
        /// certificates, then clear the flags. It returns true only after the write; each early
        /// exit or exception returns false with the file untouched.
        /// </summary>
        private bool TryToSave(bool isSaveAt)
        {
            try
            {
                ViewModel.ValidateAll();
                if (!IsValid())
                {
                    return false;
                }

                // Save-as, or a configuration that has never been saved, needs a path from the
                // dialog. Cancelling stops the save, and a chosen path is offered as the standard
                // path.
                if (isSaveAt || string.IsNullOrWhiteSpace(Path))
                {
                    var path = GetSavePath(Path);
                    if (string.IsNullOrWhiteSpace(path))
                    {
                        return false;
                    }
                    Path = path;
                    AskAndSaveAsStandardPath(Path);
                }

                // The ViewModel copies its values into Configuration here; if it refuses, nothing
                // is written.
                if (!ViewModel.ApplyChanges(Configuration))
                {
                    return false;
                }

                var createBackup = new CreateBackup();
                // A backup is attempted only when the target file exists. If it fails, OK
                // continues without a backup and Cancel aborts the save.
                if (System.IO.File.Exists(Path) && !createBackup.CreateBackUp(Path))
                {
                    var result = MessageBoxHelper.ShowCentered(Properties.Resources.BackupErrorMessage, Properties.Resources.BackupErrorMessageCaption, MessageBoxButton.OKCancel, MessageBoxImage.Warning, this);
                    if (result == MessageBoxResult.Cancel)
                    {
                        return false;
                    }
                }

                // Asked only once after loading an updated old file. Closing the dialog or Cancel
                // aborts the save and keeps the flag, so the next save asks again. Yes redirects
                // the write, e.g. app.xml becomes app.failover.xml in the same folder, and offers
                // that as the standard path. Any other answer keeps Path.
                if (_configurationUpdateNeedsFailover)
                {
                    var wndCreateFailOver = new wndCreateFailOver { Owner = this };
                    wndCreateFailOver.ShowDialog();
                    switch (wndCreateFailOver.Result)
                    {
                        case MessageBoxResult.None:
                        case MessageBoxResult.Cancel:
                            return false;
                        case MessageBoxResult.Yes:
                            Path = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Path), System.IO.Path.GetFileNameWithoutExtension(Path) + ".failover.xml");
                            AskAndSaveAsStandardPath(Path);
                            break;
                    }
                    _configurationUpdateNeedsFailover = false;
                }

                var configWriter = new ConfigurationWriter();
                configWriter.SaveAllChanges(Path, Configuration, ViewModel);
                // The Azure AD certificates are stored in the data provider, apart from the XML
                // file, and only after the file was written.
                Configuration.AzureActiveDirectorySettings.Certificates.Save(Data.Provider.GetCurrentProvider());
                ViewModel.SaveOptionsViewModel.RestartClients = false;
                ViewModel.HasChanges = false;

                return true;
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "04D1", false, Properties.Resources.ErrorDialogFailedToSave);
                return false;
            }
        }
        /// <summary>
        /// Selects a navigation page. Overview nodes are selected on their tree items directly,
        /// while detail pages are selected through their view models' IsSelectedInNavigation. Those
        /// cases need a loaded ViewModel, and unknown targets are ignored.
        /// </summary>
        public void NavigateTo(TreeViewNavigationTarget target)
        {
            switch (target)
            {
                case TreeViewNavigationTarget.CreateSupportCaseOverview:
                    tviCreateSupportCaseOverview.IsSelected = true;
                    break;
                case TreeViewNavigationTarget.CreateSupportCaseGeneral:
                    ViewModel.CreateSupportCaseGeneralViewModel.IsSelectedInNavigation = true;
                    break;
                case TreeViewNavigationTarget.CreateSupportCaseInputFields:
                    ViewModel.HtmlSupportCaseViewModel.IsSelectedInNavigation = true;
                    break;
                case TreeViewNavigationTarget.CreateSupportCaseWindowSettings:
                    ViewModel.CreateSupportCaseWindowSettingsViewModel.IsSelectedInNavigation = true;
                    break;

                case TreeViewNavigationTarget.ServicePortalOverView:
                    tviServicePortalOverview.IsSelected = true;
                    break;
                case TreeViewNavigationTarget.ServicePortalGeneral:
                    ViewModel.ServicePortalGeneralViewModel.IsSelectedInNavigation = true;
                    break;
                case TreeViewNavigationTarget.ServicePortalWindowSettingOverview:
                    tviServicePortalWindowSettingsOverview.IsSelected = true;
                    break;
                case TreeViewNavigationTarget.ServicePortalCommunicationClientService:
                    tviServicePortalCommunicationClientService.IsSelected = true;
                    break;
                    
                case TreeViewNavigationTarget.CustomReplacements:
                    ViewModel.ServicePortalCustomReplacementsViewModel.IsSelectedInNavigation = true;
                    break;
                case TreeViewNavigationTarget.WindowSettingsServicePortal:
                    ViewModel.ServicePortalWindowSettingsViewModel.IsSelectedInNavigation = true;
                    break;
                case TreeViewNavigationTarget.WindowSettingsIntegratedBrowser:
                    ViewModel.IntegratedServicePortalBrowserWindowSettingsViewModel.IsSelectedInNavigation = true;
                    break;
                case TreeViewNavigationTarget.WindowSettingsGeneral:
                    ViewModel.WindowSettingsGeneralViewModel.IsSelectedInNavigation = true;
                    break;
                    
                case TreeViewNavigationTarget.DistributionGeneral:
                    ViewModel.DistributionGeneralViewModel.IsSelectedInNavigation = true;
                    break;
                case TreeViewNavigationTarget.DistributionProfiles:
                    ViewModel.DistributionProfilesViewModel.IsSelectedInNavigation = true;
                    break;
                case TreeViewNavigationTarget.DistributionConnectionSetting:
                    ViewModel.ConnectionSettingsViewModel.IsSelectedInNavigation = true;
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Walks up the logical parents, expanding each TreeViewItem, and stops at the first parent
        /// that is not one (the TreeView itself). Selecting a third-level item expands both of its
        /// ancestors.
        /// </summary>
        private static void ExpandParent(TreeViewItem item)
        {
            try
            {
                var parentItem = item.Parent as TreeViewItem;
                if (parentItem != null)
                {
                    parentItem.IsExpanded = true;
                    ExpandParent(parentItem);
                }
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "4BE1", false);
            }
        }
        /// <summary>
        /// Opens the XML data source. Problems found while opening are passed to the five handlers
        /// below, in the order given. If Open returns false the application is asked to shut down.
        /// The certificate pairs are read from the provider afterwards, and any exception is shown
        /// without being passed on.
        /// </summary>
        private void OpenDataSource(bool isDataSourceExpected)
        {
            _dataSource = DataSource.GetDataSource(Data.Provider.ProviderType.Xml);
            try
            {
                if (!_dataSource.Open(UnavailableDataSourceHander, LockedDataSourceHandler, CorruptDataSourceHandler, ObsoleteDataSourceHandler, InaccessibleDataSourceHandler, isDataSourceExpected))
                {
                    Application.Current.Shutdown();
                }
                _certificates = Data.Provider.GetCurrentProvider().GetCertificates();
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "B5CF", false);
            }
        }
        private void CloseDataSource()
        {
            // Safe when no data source was ever opened.
            _dataSource?.Close();
        }
        #endregion

        #region " Window event handlers "
        /// <summary>
        /// The selected item is cast to TreeViewItem and its ancestors are expanded, so a page
        /// selected from code, e.g. by NavigateTo, is visible in the tree.
        /// </summary>
        private void TvwNavigation_OnSelectedItemChanged(object sender, RoutedPropertyChangedEventArgs<object> e)
        {
            try
            {
                if (e == null)
                {
                    return;
                }
                ExpandParent((TreeViewItem)e.NewValue);
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "E9AA", false);
            }
        }
        /// <summary>
        /// Startup order: localization first, then the desktop client licence, falling back to a
        /// demo licence if loading failed or returned false. The title is refreshed once the
        /// licence is known, and only then is the configuration searched and loaded.
        /// </summary>
        private void root_Loaded(object sender, RoutedEventArgs e)
        {
            try
            {
                Localizator.Initialize();

                var licenceWasLoaded = false;
                try
                {
                    licenceWasLoaded = Licence.LoadDesktopClientsLicence();
                }
                catch (Exception ex)
                {
                    ErrorDialog.ShowError(ex, "4824", false);
                }

                if (!licenceWasLoaded)
                {
                    try
                    {
                        Licence.CreateDesktopClientsDemoLicence();
                    }
                    catch (Exception ex)
                    {
                        ErrorDialog.ShowError(ex, "A767", true);
                    }
                }

                UpdateWindowTitle();

                FindAndLoadConfiguration();

            }
            catch (Exception ex)
            {
                // An unexpected startup failure stops the loading animation but keeps the loading
                // controller visible.
                ErrorDialog.ShowError(ex, "92D6", false);
                LoadingController.IsLoading = false;
                ShowLoadingController = true;
            }
        }

        /// <summary>
        /// Save-as always asks for a path, even when one is set.
        /// </summary>
        private void btnSaveTo_Click(object sender, RoutedEventArgs e)
        {
            TryToSave(true);
        }
        /// <summary>
        /// Only after unsaved changes are saved or discarded is the current model replaced by a
        /// new, empty configuration.
        /// </summary>
        private void btnCreateNewConfiguration_Click(object sender, RoutedEventArgs e)
        {
            if (!AskForSaveOrCancel())
            {
                return;
            }
            Path = null;
            CreateNewConfiguration();
        }
        /// <summary>
        /// The file dialog starts from the current file's location, after unsaved changes have been
        /// handled.
        /// </summary>
        private void btnOpenConfiguration_Click(object sender, RoutedEventArgs e)
        {
            if (!AskForSaveOrCancel())
            {
                return;
            }
            AskAndLoadConfiguration(Path);
        }
        
        /// <summary>
        /// Closing is cancelled when the user cancels or the save fails. Otherwise the data source
        /// is closed and the resource entry creator's dispatcher is stopped, which ends that
        /// window's thread.
        /// </summary>
        private void root_Closing(object sender, CancelEventArgs e)
        {
            if (!AskForSaveOrCancel())
            {
                e.Cancel = true;
            }
            if (!e.Cancel)
            {
                CloseDataSource();
                _resourceEntryCreator?.Dispatcher.InvokeShutdown();
            }
        }

        private void btnSaveAllChanges_Click(object sender, RoutedEventArgs e)
        {
            TryToSave(false);
        }

        private void btnAbout_Click(object sender, RoutedEventArgs e)
        {
            var wndAbout = new wndAbout { Owner = this };
            wndAbout.ShowDialog();
        }

        /// <summary>
        /// Shows the resource entry creator on its own STA thread with its own dispatcher loop, so
        /// it stays responsive independently of this window. The main window's position is read
        /// first on the UI thread, because its properties cannot be read from the new thread.
        /// </summary>
        private void btnResourceEntryCreator_Click(object sender, RoutedEventArgs e)
        {
            var mainWindowTop = Top;
            var mainWindowLeft = Left;
            var mainWindowHeight = Height;
            var mainWindowWidth = Width;
            var thread = new Thread(delegate ()
            {
                var wnd = new wndResourceEntryCreator();
                // Centres on the main window: with Top 100, Height 800 and a window height 400,
                // Top becomes 100 + (800 - 400) / 2 = 300.
                wnd.Top = mainWindowTop + (mainWindowHeight - wnd.Height) / 2;
                wnd.Left = mainWindowLeft + (mainWindowWidth - wnd.Width) / 2;

                wnd.Show();
                _resourceEntryCreator = wnd;
                // When the window closes, the field is cleared and its dispatcher shut down, so
                // Dispatcher.Run returns and the thread ends.
                wnd.Closed += delegate (object sender2, EventArgs e2)
                {
                    _resourceEntryCreator = null;
                    wnd.Dispatcher.InvokeShutdown();
                };
                Dispatcher.Run();
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
        }

        private void btnShowWebsite_Click(object sender, RoutedEventArgs e)
        {
            LinkExtension.OpenProductWebsiteWithCurrentLanguage();
        }

        private void btnShowDocumentation_Click(object sender, RoutedEventArgs e)
        {
            Help.ShowHelp(Help.HelpLinkType.Documentation);
        }

        private void btnChangeLanguage_Click(object sender, RoutedEventArgs e)
        {
            var wndLanguage = new wndLanguage { Owner = GetWindow(this) };
            wndLanguage.ShowDialog();
        }
        /// <summary>
        /// The dialog edits a clone, so Cancel or closing leaves the current options unchanged. On
        /// OK the edited options replace the old ones. A new collection of cloned certificates is
        /// then stored in the data provider and becomes the static set used for later loads.
        /// </summary>
        private void btnSaveOptions_Click(object sender, RoutedEventArgs e)
        {
            var wndSaveOptions = new wndSaveOptions(ViewModel.SaveOptionsViewModel.Clone()) { Owner = GetWindow(this) };
            var result = wndSaveOptions.ShowDialog();

            if (!result.HasValue || !result.Value)
            {
                return;
            }

            ViewModel.SaveOptionsViewModel = wndSaveOptions.ViewModel;

            var newCertificatePairs = new CertificatePairCollection();
            newCertificatePairs.AddOrUpdate(ViewModel.SaveOptionsViewModel.CertificatePairs.Select(certificate => certificate.Certificate.Clone()).ToList());
            newCertificatePairs.Save(Data.Provider.GetCurrentProvider());
            _certificates = newCertificatePairs;
        }

        /// <summary>
        /// Keeps the title's unsaved marker in step with the ViewModel's HasChanges.
        /// </summary>
        private void ViewModelOnPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName == "HasChanges")
            {
                UpdateWindowTitle();
            }
        }
        #endregion

        #region DataSource Events
        /// <summary>
        /// If the configuration predates the data source, a missing one is created silently, e.g.
        /// on a first run; a creation failure cancels. If it is expected, a dialog appears only
        /// when it is missing and can be created, and a false result cancels. A null result, or any
        /// other case, leaves Cancel unset.
        /// </summary>
        private void UnavailableDataSourceHander(UnavailableDataSourceEventArgs e)
        {
            if (!e.IsDataSourceExpected)
            {
                // assume may be first run, thus create
                try
                {
                    e.DataSource.Create();
                }
                catch (Exception ex)
                {
                    ErrorDialog.ShowError(ex, "8BA3", false);
                    e.Cancel = true;
                }
            }
            else
            {
                if (e.DataSourceDoesNotExist && e.CanCreateDataSource)
                {
                    var result = new wndDataSourceUnavailable(e) { Owner = GetWindow(this) }.ShowDialog();
                    if (result.HasValue && !result.Value)
                    {
                        e.Cancel = true;
                    }
                }
            }
        }

        private void LockedDataSourceHandler(LockedDataSourceEventArgs e)
        {
            // A lock held by an admin process gets its own dialog; any other lock is reported as
            // an error with the exception. Neither branch sets Cancel here.
            if (e.IsLockedByAdminProcess)
            {
                new wndDataSourceLocked(e) { Owner = GetWindow(this) }.ShowDialog();
            }
            else
            {
                ErrorDialog.ShowError(e.Exception, "4DB8", false, Properties.Resources.DataSourceLocked_UnkownProcess);
            }
        }

        /// <summary>
        /// Zeigt einen Dialog an, falls das data source beschädigt ist.
        /// </summary>
        private void CorruptDataSourceHandler(CorruptDataSourceEventArgs e)
        {
            // When a restore is possible, the dialog decides and a false result cancels. When it
            // is not, the open is always cancelled.
            if (e.CanRestore)
            {
                var result = new wndDataSourceCorrupt(e) { Owner = GetWindow(this) }.ShowDialog();
                if (result.HasValue && !result.Value)
                {
                    e.Cancel = true;
                }
            }
            else
            {
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Zeigt einen Dialog an, falls das data source veraltet ist
        /// </summary>
        private void ObsoleteDataSourceHandler(ObsoleteDataSourceEventArgs e)
        {
            // When an update is possible, the dialog decides and a false result cancels. Otherwise
            // the data source needs a newer admin version, so that notice is shown and the open is
            // always cancelled.
            if (e.IsUpdatePossible)
            {
                var result = new wndDataSourceUpdate(e) { Owner = GetWindow(this) }.ShowDialog();
                if (result.HasValue && !result.Value)
                {
                    e.Cancel = true;
                }

                return;
            }

            new wndObsoleteAdminVersion(e) { Owner = GetWindow(this) }.ShowDialog();
            e.Cancel = true;
        }

        private void InaccessibleDataSourceHandler(InaccessibleDataSourceEventArgs e)
        {
            // Only informs the user; this handler does not set Cancel.
            new wndDataSourceInaccessible(e) { Owner = GetWindow(this) }.ShowDialog();
        }
        #endregion
    }
}
