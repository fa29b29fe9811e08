/*
 * Declares two independent, settable flags for whether the top adorner and the bottom adorner are
 * visible.
 */
namespace PRIRADEX.helpMe.Admin.Interfaces
{
    public interface IAdornerControl
    {
        bool IsTopAdornerVisible { get; set; }
        bool IsBottomAdornerVisible { get; set; }
    }
}
