/*
 * Exposes one read-write HasChanges flag that implementers can both set and clear.
 */
namespace PRIRADEX.helpMe.Admin.Interfaces
{
    public interface IChangeDetectable
    {
        bool HasChanges { get; set; }
    }
}
