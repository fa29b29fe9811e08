/*
 * Two icon choices; QuestionmarkRed is first and therefore the default 0.
 */
namespace PRIRADEX.helpMe.Admin.Types
{
    public enum ConfirmationIcon
    {
        QuestionmarkRed,
        Warning
    }
}
