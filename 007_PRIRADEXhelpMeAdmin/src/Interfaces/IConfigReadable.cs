/*
 * Looks up one setting by its string name and returns its value as a string.
 */
namespace PRIRADEX.helpMe.Admin.Interfaces
{
   public interface IConfigReadable
    {
        string GetSetting(string setting);
    }
}
