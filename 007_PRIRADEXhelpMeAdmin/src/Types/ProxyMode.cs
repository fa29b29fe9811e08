using PRIRADEX.helpMe.Admin.Extensions;

namespace PRIRADEX.helpMe.Admin.Types
{
  /// <summary>
  /// Four proxy choices, each tagged with a LocalizeAs key carrying the Proxy prefix.
  /// </summary>
  public enum ProxyMode
  {
    /// <summary>
    /// Provided is first, so it is the default value 0.
    /// </summary>
    [LocalizeAs("ProxyProvided")]
    Provided,
    [LocalizeAs("ProxyDisabled")]
    Disabled,
    [LocalizeAs("ProxyAutoDetect")]
    AutoDetect,
    [LocalizeAs("ProxyUseDefault")]
    UseDefault
  }
}
