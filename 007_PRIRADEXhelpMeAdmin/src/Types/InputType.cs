/*
 * Three input kinds with implicit values 0 to 2; Static is the default.
 */
namespace PRIRADEX.helpMe.Admin.Types
{
    public enum InputType
    {
        Static,
        Resource,
        PostData
    }
}
