/*
 * Three sources, User, Device and Join, each tagged with a same-named LocalizeAs key.
 */
using PRIRADEX.helpMe.Admin.Extensions;

namespace PRIRADEX.helpMe.Admin.Types
{
  public enum AzureActiveDirectorySource
  {
    [LocalizeAs("User")]
    User,
    [LocalizeAs("Device")]
    Device,
    [LocalizeAs("Join")]
    Join,
  }
}
