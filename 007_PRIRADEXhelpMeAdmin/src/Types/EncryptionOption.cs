/*
 * Three options with implicit values 0 to 2; None is the default.
 */
namespace PRIRADEX.helpMe.Admin.Types
{
    public enum EncryptionOption
    {
        None,
        Obfuscate,
        Encrypt
    }
}
