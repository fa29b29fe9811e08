/*
 * Copies the configuration file into a Backup folder under the application's base directory, names
 * the copy after the current time, and prunes the folder before copying. Any failure goes to the
 * error dialog and becomes a false result instead of an exception.
 */
using System;
using System.IO;
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Interfaces;

namespace PRIRADEX.helpMe.Admin.SourceFiles
{
    public class CreateBackup
    {
        public bool CreateBackUp(string originalFilePath)
        {
            try
            {
                var backupFolderPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Backup");
                if (!Directory.Exists(backupFolderPath))
                {
                    Directory.CreateDirectory(backupFolderPath);
                }

                var files = Directory.GetFiles(backupFolderPath);

                // Every file in the folder is counted. At ten or more, only the one with the
                // earliest creation time is removed, so a folder of exactly ten stays at ten after
                // the new copy.
                if (files.Length >= 10)
                {
                    var oldestCreationTime = DateTime.Now;
                    string oldestFilePath = null;
                    foreach (var currentFile in files)
                    {
                        var date = File.GetCreationTime(currentFile);
                        // The first file seeds the minimum. Later files with an equal or earlier
                        // creation time replace it, so ties go to the last one listed.
                        if (oldestFilePath == null)
                        {
                            oldestFilePath = currentFile;
                            oldestCreationTime = date;
                        }
                        else if (!(date > oldestCreationTime))
                        {
                            oldestCreationTime = date;
                            oldestFilePath = currentFile;
                        }
                    }

                    if (oldestFilePath != null)
                    {
                        File.Delete(oldestFilePath);
                    }
                }

                // The time has second resolution and no colons. A copy at 14:05:09 gets a name
                // ending in 'T140509_Configuration.xml'.
                var timestampNow = DateTime.Now.ToString("yyyy-MM-ddTHHmmss");
                var copyNewFilePath = Path.Combine(backupFolderPath, timestampNow + "_Configuration.xml");
                // File.Copy does not overwrite, so a name already taken throws into the catch
                // below.
                File.Copy(originalFilePath, copyNewFilePath);
                return true;
            }
            catch (Exception e)
            {
                ErrorDialog.ShowError(e, "DFF9", false);
                return false;
            }
        }
    }
}
