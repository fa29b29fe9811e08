/*
 * Tests the edit dialogs' view models. The Jira, ServiceNow and TopDesk connection view models are
 * built around login and proxy objects, and their HasChanges must turn true when those objects are
 * edited afterwards. Edits go through the objects the test kept or through the view model's
 * LoginSetting. A second test checks that a cloned DistributionProfile has a recipient list and
 * recipients of its own: edits to the clone neither show in the source nor raise the source's
 * PropertyChanged.
 */
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.TopDesk;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;
using Xunit;

namespace PRIRADEX.helpMe.Admin.Tests
{
    /// <summary>
    /// The edit dialogs' view models, as the windows build them on copies of the edited settings.
    /// </summary>
    public class EditDialogTests
    {
        /// <summary>
        /// The Login and Proxy buttons edit the settings objects handed to the dialog; the dialog then has changes to
        /// save or to ask about on closing.
        /// </summary>
        [Fact]
        public void ConnectionDialogsHaveChangesWhenTheirLoginOrProxyIsEdited()
        {
            var login = new LoginSetting { Username = "a" };
            // Jira gets the login object that the test edits later.
            var jira = new wndJiraConnectionSettingViewModel("n", "u", "{}", "x", login, new ProxySetting());
            var proxy = new ProxySetting();
            // ServiceNow gets the proxy object that the test edits later.
            var serviceNow = new wndServiceNowConnectionSettingViewModel("n", "u", "{}", "x", "t", new LoginSetting(), proxy);
            var topDesk = new wndTopDeskConnectionSettingViewModel(new TopDeskConnectionSetting
            {
                IncidentCreationSettings = new TopDeskIncidentCreationSetting(), LoginSettings = new LoginSetting(), ProxySettings = new ProxySetting()
            });
            // Freshly built dialogs report no changes.
            Assert.False(jira.HasChanges || serviceNow.HasChanges || topDesk.HasChanges);

            login.Username = "b";
            proxy.Address = "http://proxy";
            // TopDesk is edited through the LoginSetting its view model exposes.
            topDesk.LoginSetting.Password = "p";

            Assert.True(jira.HasChanges);
            Assert.True(serviceNow.HasChanges);
            Assert.True(topDesk.HasChanges);
        }

        [Fact]
        public void EditsOnAClonedProfileLeaveTheSourceAlone()
        {
            var source = new DistributionProfile("p", new Delivery(DeliveryTypes.MAPI), null, null, false,
                new NotifyPropertyChangedObservableCollection<EmailRecipient> { new EmailRecipient(SendingType.To, "a@example.org") });
            var changes = 0;
            // Counts every PropertyChanged raised by the source profile.
            source.PropertyChanged += (s, e) => changes++;

            var clone = (DistributionProfile)source.Clone();
            // Both adding a recipient and editing the first one happen on the clone. The source
            // must keep one recipient with its old address and raise no events.
            clone.EmailRecipients.Add(new EmailRecipient(SendingType.Cc, "b@example.org"));
            clone.EmailRecipients[0].Email = "c@example.org";

            Assert.Single(source.EmailRecipients);
            Assert.Equal("a@example.org", source.EmailRecipients[0].Email);
            Assert.Equal(0, changes);
        }
    }
}
