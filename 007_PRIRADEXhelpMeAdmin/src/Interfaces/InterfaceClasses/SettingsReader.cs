using System.Configuration;

namespace PRIRADEX.helpMe.Admin.Interfaces.InterfaceClasses
{
    /// <summary>
    /// Reads a value of the appSettings of the program's .config file (null when absent).
    /// </summary>
    public class SettingsReader : IConfigReadable
    {
        public string GetSetting(string setting)
        {
            ConfigurationManager.RefreshSection("appSettings");
            return ConfigurationManager.AppSettings[setting];
        }
    }
}
