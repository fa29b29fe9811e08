/*
 * Answers whether something exists at the given path, behind one single-method interface.
 */
namespace PRIRADEX.helpMe.Admin.Interfaces
{
    public interface IFileFindable
    {
        bool IsFileExisting(string path);
    }
}
