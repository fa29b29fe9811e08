/*
 * Dialog that defines a collected value read from an Active Directory attribute of users or
 * computers. On setup it finds the domain, binds over LDAP on a background task, reads the
 * schema's attribute type descriptions and fills the attribute list. The refresh button runs a
 * second background search that lists each matching object's name with the attribute's first value
 * turned into readable text. Exceptions on the background tasks are caught there, rethrown on the
 * UI thread, and become a connection error status or an error dialog. Save writes the view model
 * into the collected value, and closing with unsaved changes asks whether to save, discard or
 * stay.
 */
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.DirectoryServices.ActiveDirectory;
using System.DirectoryServices.Protocols;
using System.Globalization;
using System.Linq;
using System.Security.Principal;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Data;
using System.Windows.Input;

namespace PRIRADEX.helpMe.Admin.Windows
{
    public partial class wndCollectedValueTypeActiveDirectory
    {
        #region Private Constants

        /// <summary>
        /// Standard LDAP port, used for every connection opened by GetConnection.
        /// </summary>
        private const int LDAP_DEFAULT_PORT = 389;
        /// <summary>
        /// Equals long.MaxValue; a large integer attribute holding it is shown as the localized
        /// never text instead of a number or date.
        /// </summary>
        private const long ACTIVE_DIRECTORY_DATE_NEVER_VALUE = 9223372036854775807;

        #endregion Private Constants

        #region Private Variables

        /// <summary>
        /// Null when creating a new value; set by the editing constructor and possibly replaced by
        /// ViewModel.Save through its ref parameter.
        /// </summary>
        private ActiveDirectoryCollectedValue _collectedValue;

        #endregion Private Variables

        #region Public Static Dependency Properties

        public static readonly DependencyProperty ViewModelProperty =
            DependencyProperty.Register(
                nameof(ViewModel),
                typeof(wndCollectedValueTypeActiveDirectoryViewModel),
                typeof(wndCollectedValueTypeActiveDirectory));

        /// <summary>
        /// True only when the window was opened with an existing collected value.
        /// </summary>
        public static readonly DependencyProperty IsEditingProperty =
            DependencyProperty.Register(
                nameof(IsEditing),
                typeof(bool),
                typeof(wndCollectedValueTypeActiveDirectory),
                new PropertyMetadata(false));

        /// <summary>
        /// Set by RefreshPreview to whether the last preview was run for users.
        /// </summary>
        public static readonly DependencyProperty IsUserProperty =
            DependencyProperty.Register(
                nameof(IsUser),
                typeof(bool),
                typeof(wndCollectedValueTypeActiveDirectory),
                new PropertyMetadata(false));

        /// <summary>
        /// Moves from Connecting to Connected or Error as SetUpAttributesViewSource runs.
        /// </summary>
        public static readonly DependencyProperty ConnectionStatusProperty =
            DependencyProperty.Register(
                nameof(ConnectionStatus),
                typeof(LdapConnectionStatus),
                typeof(wndCollectedValueTypeActiveDirectory),
                new PropertyMetadata(LdapConnectionStatus.NotConnected));

        /// <summary>
        /// Holds the failure from loading attributes so the error link can show it later.
        /// </summary>
        public static readonly DependencyProperty LastLdapExceptionProperty =
            DependencyProperty.Register(
                nameof(LastLdapException),
                typeof(Exception),
                typeof(wndCollectedValueTypeActiveDirectory));

        /// <summary>
        /// Cached by SetUpAttributesViewSource so RefreshPreview reuses it without looking the
        /// domain up again.
        /// </summary>
        public static readonly DependencyProperty DomainNameProperty =
            DependencyProperty.Register(
                nameof(DomainName),
                typeof(string),
                typeof(wndCollectedValueTypeActiveDirectory));

        #endregion Public Static Dependency Properties

        #region Public Properties

        public wndCollectedValueTypeActiveDirectoryViewModel ViewModel
        {
            get => (wndCollectedValueTypeActiveDirectoryViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }

        public bool IsEditing
        {
            get => (bool)GetValue(IsEditingProperty);
            set => SetValue(IsEditingProperty, value);
        }

        public bool IsUser
        {
            get => (bool)GetValue(IsUserProperty);
            set => SetValue(IsUserProperty, value);
        }

        public LdapConnectionStatus ConnectionStatus
        {
            get => (LdapConnectionStatus)GetValue(ConnectionStatusProperty);
            set => SetValue(ConnectionStatusProperty, value);
        }

        public Exception LastLdapException
        {
            get => (Exception)GetValue(LastLdapExceptionProperty);
            set => SetValue(LastLdapExceptionProperty, value);
        }

        public string DomainName
        {
            get => (string)GetValue(DomainNameProperty);
            set => SetValue(DomainNameProperty, value);
        }

        public ActiveDirectoryCollectedValue CollectedValue => _collectedValue;

        #endregion Public Properties

        #region Private Readonly Fields

        /// <summary>
        /// Large integer attributes whose value is a file time
        /// and should be shown as a date
        /// </summary>
        private readonly HashSet<string> LARGE_INTEGER_AS_DATETIME_ATTRIBUTES = new()
        {
            "accountExpires",
            "badPasswordTime",
            "lastLogoff",
            "lastLogon",
            "lastLogonTimestamp",
            "lockoutTime"
        };

        #endregion Private Readonly Fields

        #region Public Constructor

        /// <summary>
        /// Creates the dialog for a new collected value; IsEditing stays false and the view model
        /// starts without an existing value.
        /// </summary>
        public wndCollectedValueTypeActiveDirectory(bool showDisplayName)
        {
            InitializeComponent();

            _collectedValue = null;
            SetUp(showDisplayName);
        }

        /// <summary>
        /// Opens an existing collected value for editing; the field is assigned before SetUp
        /// because SetUp builds the view model from CollectedValue.
        /// </summary>
        public wndCollectedValueTypeActiveDirectory(
            ActiveDirectoryCollectedValue collectedValue,
            bool showDisplayName)
        {
            InitializeComponent();

            IsEditing = true;
            _collectedValue = collectedValue;

            SetUp(showDisplayName);
        }

        #endregion Public Constructor

        #region Private Methods

        private void SetUp(bool showDisplayName)
        {
            try
            {
                // Shows the preview size limit, the same constant used as SizeLimit in
                // FindAdEntriesBySelectedAttribute.
                txtMaximumPreviewItems.Text = string.Format(Properties.Resources.PreviewMaximumEntries, Constants.ATTRIBUTE_SEARCH_SIZE_LIMIT);

                ConnectionStatus = LdapConnectionStatus.NotConnected;

                // Validation starts switched off; the source list below maps localized display
                // text to the enum value, with a null entry serving as the prompt to choose.
                ViewModel = new(CollectedValue)
                {
                    IsValidationActive = false,
                    ShowDisplayName = showDisplayName
                };

                ((CollectionViewSource)FindResource("SourceViewSource")).Source = new Dictionary<string, object>
                {
                    [Properties.Resources.ViewDefaultChooseOption] = null,
                    [ActiveDirectorySource.User.Localize()] = ActiveDirectorySource.User,
                    [ActiveDirectorySource.Computer.Localize()] = ActiveDirectorySource.Computer
                };

                // This method is async void, so SetUp continues without waiting; its failures are
                // handled inside it and never reach the catch below.
                SetUpAttributesViewSource();
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "C388", true);
            }
        }

        /// <summary>
        /// On success DialogResult true closes the dialog. Returns false when Save refuses or
        /// throws, so AskForSaveOrCancel keeps the window open in those cases.
        /// </summary>
        private bool TryToSave()
        {
            try
            {
                if (!ViewModel.Save(ref _collectedValue))
                    return false;

                DialogResult = true;
                return true;
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "E2F1", false);
                return false;
            }
        }

        /// <summary>
        /// Checks if the port contains unsaved changes
        /// If so, the user has to save or cancel before exiting the port
        /// </summary>
        /// <returns>True if closing is allowed, else false</returns>
        private bool AskForSaveOrCancel()
        {
            //if the user has clicked save, just close it
            //the viewmodel has already been saved
            if (DialogResult.GetValueOrDefault())
                return true;

            var confirmation = new CheckForUnsavedChanges();
            switch (confirmation.AskForSaveOrCancel(ViewModel, false))
            {
                case SaveBeforExitResults.Save:
                    return TryToSave();
                case SaveBeforExitResults.DontSave:
                    return true;
                case SaveBeforExitResults.Cancel:
                    return false;
                default:
                    throw new ArgumentOutOfRangeException();
            }
        }

        /// <summary>
        /// Loads schema attributes, binds their names to the attribute combo box and updates
        /// ConnectionStatus along the way. The selected attribute name is read first and written
        /// back after the items source is set, so an attribute from an existing value is selected
        /// again.
        /// </summary>
        private async void SetUpAttributesViewSource()
        {
            try
            {
                ConnectionStatus = LdapConnectionStatus.Connecting;
                var savedAttribute = ViewModel.AttributeName;

                //get the domain name on which the current pc works and cache it
                //e.g. adexample.com
                var domainName = GetDomainName();
                DomainName = domainName;

                //if we have already subscribed to AD data from a form that has been opened before, reuse that data
                if (ViewModel.AllActiveDirectoryAttributes == null ||
                    !ViewModel.AllActiveDirectoryAttributes.Any())
                {
                    // Exceptions thrown on the background task are stored here and rethrown after
                    // the await, so the catch below runs on the UI thread, where it can set
                    // dependency properties.
                    Exception exception = null;
                    var attributes = await Task.Run(() =>
                    {
                        try
                        {
                            // Only the domainName local is used inside the task, because
                            // dependency properties can't be read from a background thread.
                            var connection = GetConnection(domainName);
                            return connection is not null
                                ? GetActiveDirectoryAttributes(connection)
                                : null;
                        }
                        catch (Exception ex)
                        {
                            exception = ex;
                            return null;
                        }
                    });
                    if (exception is not null)
                        throw exception;
                    ViewModel.AllActiveDirectoryAttributes = attributes;
                }

                ((CollectionViewSource)FindResource("AttributViewSource")).Source = ViewModel.AllActiveDirectoryAttributes.Keys;
                // Restores the selection read before loading; a blank saved name leaves the
                // current selection as it is.
                if (!string.IsNullOrWhiteSpace(savedAttribute))
                    ViewModel.AttributeName = savedAttribute;

                ConnectionStatus = LdapConnectionStatus.Connected;

                //some things might have changed while we were waiting, so set it to false again, to be safe
                ViewModel.HasChanges = false;
            }
            catch (Exception ex)
            {
                // Any failure ends here, including one from GetDomainName; the window stays open
                // and the error link shows LastLdapException.
                ConnectionStatus = LdapConnectionStatus.Error;
                LastLdapException = ex;
            }
        }

        /// <summary>
        /// Gets the domain name of the workstation the program is currently working on
        /// e.g.: adexample.com
        /// </summary>
        /// <returns></returns>
        private string GetDomainName()
        {
            //get the environment variable that holds the domain name
            var domainName = Environment.GetEnvironmentVariable("USERDNSDOMAIN");

            //if the domain name is still not set, try the .NET DLL method
            //sometimes this works, sometimes not, depending on the domain
            if (string.IsNullOrWhiteSpace(domainName))
                //interesting: if this is not working, we will get
                //an [SecurityException: Unknown error (0x80005000)] exception
                domainName = Domain.GetCurrentDomain().Name;

            // The environment variable wins when it has text; otherwise Domain.GetCurrentDomain
            // supplies the name, and its failure propagates to the caller.
            return domainName;
        }

        /// <summary>
        /// Parses all attribute types form the given domain
        /// </summary>
        /// <param name="connection">The current ldap connection</param>
        /// <returns>A dictionary with the attribute name as key and the type as value</returns>
        private SortedDictionary<string, ActiveDirectoryAttribute>
            GetActiveDirectoryAttributes(LdapConnection connection)
        {
            // A base search on the subschema entry, whose DN is read from the root entry, returns
            // the attributetypes values, one description per attribute type.
            var request = new SearchRequest();
            request.Attributes.Add("attributetypes");
            request.DistinguishedName = QueryEntry(connection, "subschemasubentry");
            request.Filter = "objectclass=subSchema";
            request.Scope = SearchScope.Base;

            var response = (SearchResponse)connection.SendRequest(request);
            var nameGroup = "name";
            var syntaxGroup = "syntax";
            var dictionary = new SortedDictionary<string, ActiveDirectoryAttribute>();

            // A null response gives an empty dictionary, which the caller binds as an empty
            // attribute list.
            if (response is null)
                return dictionary;

            // NAME is matched either as a parenthesised group of quoted names or as one quoted
            // name whose quotes stay outside the capture. Example: NAME 'mail' captures mail,
            // while NAME ( 'a' 'b' ) captures 'a' 'b' with its quotes.
            var findNameRegex = new Regex(@"\s+NAME\s+\((?<name>.*?)\)|\s+NAME\s+'(?<name>.*?)'", RegexOptions.IgnoreCase | RegexOptions.Compiled);
            // SYNTAX captures the shortest text up to the next run of whitespace, commas or
            // braces; quotes and spaces are trimmed from it afterwards.
            var syntaxRegex = new Regex(@"\s+SYNTAX\s+(?<syntax>.*?)[\s, {{]+", RegexOptions.IgnoreCase | RegexOptions.Compiled);

            foreach (SearchResultEntry entry in response.Entries)
                //Attribute 'attributetypes' contains all info about the attributes
                if (entry.Attributes.Contains(request.Attributes[0]))
                    if (entry.Attributes[request.Attributes[0]].Count > 0)
                        foreach (var attributeString in entry.Attributes[request.Attributes[0]])
                        {
                            // Values come back as raw bytes and are decoded as UTF-8 before
                            // matching.
                            var attributeValue = Encoding.UTF8.GetString((byte[])attributeString);
                            var nameMatch = findNameRegex.Match(attributeValue);

                            if (nameMatch.Success)
                            {
                                var name = nameMatch.Groups[nameGroup].Value.Trim();
                                // Stays null when a description has no SYNTAX part; the attribute
                                // is still added, with a null syntax.
                                string syntax = null;

                                //the syntax ... we need it
                                var attrSyntaxMatch = syntaxRegex.Match(attributeValue);
                                if (attrSyntaxMatch.Success)
                                    syntax = attrSyntaxMatch.Groups[syntaxGroup].Value.Trim('\'', ' ');

                                //if multiple names are present, take the first one
                                //and make them dictionary keys
                                if (name.StartsWith("'"))
                                    foreach (var nam in name.Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries))
                                    {
                                        name = nam.Trim('\'');
                                        // When a name appears again, the first entry stays and
                                        // later ones are ignored.
                                        if (!dictionary.ContainsKey(name))
                                            dictionary.Add(name, new ActiveDirectoryAttribute(syntax));
                                    }
                                else
                                    if (!dictionary.ContainsKey(name))
                                    dictionary.Add(name, new ActiveDirectoryAttribute(syntax));
                            }
                        }

            return dictionary;
        }

        /// <summary>
        /// DirectoryEntry wrapper with a fixed signature
        /// </summary>
        /// <param name="connection">The current ldap connection</param>
        /// <param name="attribute">The attribute that should be returned</param>
        /// <returns>The value of the requested attribute</returns>
        private static string QueryEntry(LdapConnection connection, string attribute)
        {
            // A base search with a null DN and the filter objectClass=* reads the root entry,
            // which is where subschemasubentry and defaultNamingContext are found.
            string[] attributesToReturn = new string[] { attribute };
            var request = new SearchRequest(
                null,
                "(objectClass=*)",
                SearchScope.Base,
                attributesToReturn);

            var response = (SearchResponse)connection.SendRequest(request);

            var returnValue = default(string);
            // Returns null when the response is missing or empty or lacks the attribute; otherwise
            // the first value of the attribute as a string.
            if (response?.Entries.Count > 0)
                if (response.Entries[0].Attributes.Contains(attributesToReturn[0]))
                    returnValue = (string)response.Entries[0].Attributes[attributesToReturn[0]][0];

            return returnValue;
        }

        /// <summary>
        /// Creates and binds an active directory connection
        /// </summary>
        /// <returns>The bound LDAP connection</returns>
        private LdapConnection GetConnection(string domainName)
        {
            // A failed bind throws from Bind, so this method never hands out an unbound
            // connection.
            var connection = new LdapConnection(
                new LdapDirectoryIdentifier(domainName, LDAP_DEFAULT_PORT));

            connection.Bind();
            return connection;
        }

        /// <summary>
        /// Finds ad items with the selected attribut
        /// </summary>
        /// <param name="source"></param>
        /// <param name="selectedAttribute"></param>
        /// <param name="attributeType"></param>
        private Dictionary<string, string> FindAdEntriesBySelectedAttribute(
            ActiveDirectorySource source,
            string selectedAttribute,
            AttributeType attributeType,
            string domainName)
        {
            // Runs on a background task; each call opens and binds a new connection to domainName.
            var connection = GetConnection(domainName);
            var returnValue = new SortedDictionary<string, string>();

            var builder = new StringBuilder();
            builder.Append("(&");

            // Builds an AND filter: users match the person category and user class, computers
            // match the computer category, and every search requires the attribute to be present.
            // Example: User with attribute mail gives
            // (&(objectCategory=person)(objectClass=user)(mail=*)).
            switch (source)
            {
                case ActiveDirectorySource.User:
                    builder.Append("(objectCategory=person)");
                    builder.Append("(objectClass=user)");
                    break;

                case ActiveDirectorySource.Computer:
                    builder.Append("(objectCategory=computer)");
                    break;
            }

            //with asterisk means => has value and has not value
            //there is no issue with no value, as LDAP handles it
            builder.AppendFormat("({0}=*)", selectedAttribute);
            builder.Append(")");

            // Searches the whole subtree under the domain's defaultNamingContext, capped at the
            // preview size limit.
            var request = new SearchRequest
            {
                Scope = SearchScope.Subtree,
                DistinguishedName = QueryEntry(connection, "defaultNamingContext"),
                Filter = builder.ToString(),
                SizeLimit = Constants.ATTRIBUTE_SEARCH_SIZE_LIMIT
            };
            var response = (SearchResponse)connection.SendRequest(request);

            if (response != null)
                foreach (SearchResultEntry entry in response.Entries)
                    if (entry.Attributes.Contains(selectedAttribute) &&
                        entry.Attributes.Contains("name"))
                    {
                        // Objects missing the attribute or a name are skipped, and only the first
                        // value of a multi-valued attribute is shown.
                        var values = entry.Attributes[selectedAttribute].GetValues(typeof(byte[]));
                        var name = (string)entry.Attributes["name"].GetValues(typeof(string))[0];
                        var byteValue = (byte[])values[0];

                        //there is and issue with utf8 strings and special chars...
                        //so at the end, I choose this...
                        var encoding = Encoding.GetEncoding(
                            Encoding.UTF8.CodePage,
                            new EncoderExceptionFallback(),
                            new DecoderExceptionFallback());
                        // The strict encoding throws on bytes that aren't valid UTF-8 instead of
                        // substituting characters, and the error is shown by RefreshPreview. Octet
                        // strings skip decoding and keep an empty string, as ParseValue converts
                        // them from the bytes.
                        var stringValue = string.Empty;
                        if (attributeType != AttributeType.OctetString)
                            stringValue = encoding.GetString(byteValue);
                        var parsedValue = ParseValue(attributeType, stringValue, byteValue, selectedAttribute);
                        // Keyed by object name in sorted order; a second object with the same name
                        // makes Add throw.
                        returnValue.Add(name, parsedValue);
                    }

            Thread.Sleep(150);
            return new Dictionary<string, string>(returnValue);
        }

        /// <summary>
        /// Parses the value to a given attribute type
        /// This is necessary, as all is returned as string and int
        /// </summary>
        /// <param name="attributeType">The type to which the value should be parsed</param>
        /// <param name="stringValue">The value that should be parsed as string</param>
        /// <param name="byteValue">The value that should be parsed as byte</param>
        /// <returns>The parsed value as string, or an empty string in failuer cases</returns>
        private string ParseValue(
            AttributeType attributeType,
            string stringValue,
            byte[] byteValue,
            string selectedAttribute)
        {
            // Text passes through unchanged for types without a case below, and for large integers
            // that are neither the never value nor a listed date attribute.
            var returnValue = stringValue;

            //getting value depending on type ... special handling for octet strings and integers
            switch (attributeType)
            {
                case AttributeType.Boolean:
                    // bool.Parse accepts TRUE or FALSE in any letter case, so the result comes out
                    // as True or False; any other text throws.
                    returnValue = bool.Parse(stringValue).ToString();
                    break;

                case AttributeType.GeneralizedTime:
                    // The format expects fourteen digits, a dot, one fractional digit and a
                    // literal Z. The literal Z leaves the kind unspecified, which ToLocalTime
                    // treats as UTC before converting to local time.
                    var date = DateTime
                        .ParseExact(stringValue, "yyyyMMddHHmmss.f'Z'", CultureInfo.InvariantCulture)
                        .ToLocalTime();
                    returnValue = date.ToString(CultureInfo.InvariantCulture);
                    break;

                case AttributeType.LargeInteger:
                    //https://learn.microsoft.com/en-us/openspecs/windows_protocols/ms-wsp/0b76a96d-f751-4fa4-8462-c4906b39bfa5

                    var dateValue = long.Parse(stringValue);
                    if (dateValue == ACTIVE_DIRECTORY_DATE_NEVER_VALUE)
                        returnValue = Properties.Resources.DefaultNever;
                    //assuming everything different than 0 is "used", and no micro seconds are used...
                    else if (stringValue != "0" && LARGE_INTEGER_AS_DATETIME_ATTRIBUTES.Contains(selectedAttribute))
                    {
                        // FromFileTime reads the value as a Windows file time and returns local
                        // time; the millisecond part is then removed before formatting.
                        var fileTimeDate = DateTime.FromFileTime(dateValue);
                        if (fileTimeDate.Millisecond > 0)
                            fileTimeDate = fileTimeDate.AddMilliseconds(-fileTimeDate.Millisecond);

                        returnValue = fileTimeDate.ToString(CultureInfo.InvariantCulture);
                    }
                    break;

                case AttributeType.OctetString:
                    // Sixteen bytes are read as a GUID and 28 bytes as a binary security
                    // identifier shown in its string form; any other length keeps the empty string
                    // passed in.
                    switch (byteValue.Length)
                    {
                        case 16:
                            returnValue = new Guid(byteValue).ToString();
                            break;

                        case 28:
                            returnValue = new SecurityIdentifier(byteValue, 0).Value;
                            break;
                    }

                    break;
            }

            return returnValue;
        }

        /// <summary>
        /// Loads the preview for the chosen source and attribute on a background task and binds the
        /// name-to-value pairs to PreviewViewSource.
        /// </summary>
        private async void RefreshPreview()
        {
            ViewModel.HasLoadedPreviewOnce = true;
            try
            {
                ViewModel.IsLoading = true;

                var source = ViewModel.Source;
                // With no source chosen the method returns early; the finally block still clears
                // IsLoading.
                if (!source.HasValue)
                    return;
                IsUser = source is ActiveDirectorySource.User;

                // View model values and DomainName are copied into locals before Task.Run, because
                // dependency properties can only be read on the UI thread. The type lookup throws
                // when the attribute name isn't a key of the loaded attributes, which leads to the
                // error dialog.
                string selected = ViewModel.AttributeName;
                AttributeType type = ViewModel.AllActiveDirectoryAttributes[ViewModel.AttributeName].Type;
                string domainName = DomainName;
                Exception exception = null;
                var values = await Task.Run(() =>
                {
                    try
                    {
                        return FindAdEntriesBySelectedAttribute(source.Value, selected, type, domainName);
                    }
                    catch (Exception ex)
                    {
                        exception = ex;
                        return null;
                    }
                });
                if (exception is not null)
                    throw exception;

                ((CollectionViewSource)FindResource("PreviewViewSource")).Source = values;
                // Reaching the search size limit means the server may have returned only part of
                // the matches; objects without a name or value are dropped, so the count can be
                // lower than what the server sent.
                ViewModel.HasPreviewMaximumEntries = values.Count >= Constants.ATTRIBUTE_SEARCH_SIZE_LIMIT;
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "0393", false);
            }
            finally { ViewModel.IsLoading = false; }
        }

        #endregion Private Methods

        #region Event Handling Methods

        private void root_Loaded(object sender, RoutedEventArgs e)
        {
            if (ViewModel.ShowDisplayName)
                txtDisplayName.FocusTextbox();
            else
                cmbSource.Focus();
        }

        private void btnRefresh_Click(object sender, RoutedEventArgs e)
        {
            RefreshPreview();
        }

        //doesn't work for backspace and delete... jsut key pressed and key up is not handled
        private void cmbAttributes_PreviewTextInput(object sender, TextCompositionEventArgs e)
        {
            // Typing opens the drop-down only once attributes have been loaded.
            if (ViewModel.AllActiveDirectoryAttributes != null &&
                ViewModel.AllActiveDirectoryAttributes.Any())
                cmbAttributes.IsDropDownOpen = true;
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            TryToSave();
        }

        private void root_Closing(object sender, CancelEventArgs e)
        {
            // After a successful save, AskForSaveOrCancel returns true at once, because setting
            // DialogResult in TryToSave raises this closing event itself.
            if (!AskForSaveOrCancel())
                e.Cancel = true;
        }

        private void hlLdapErrorLink_Click(object sender, RoutedEventArgs e)
        {
            // Shows the exception stored when loading attributes failed; does nothing when none
            // was stored.
            if (LastLdapException != null)
                ErrorDialog.ShowError(LastLdapException, "D7E4", false, Properties.Resources.Error);
        }

        #endregion Event Handling Methods
    }
}
