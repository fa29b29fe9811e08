/*
 * Answers IFileFindable's file-existence check with File.Exists on the path.
 */
using System.IO;

namespace PRIRADEX.helpMe.Admin.Interfaces.InterfaceClasses
{
    public class FileFinder : IFileFindable
    {
        public bool IsFileExisting(string path)
        {
            return File.Exists(path);
        }
    }
}
