/*
 * Resolves the path of the XML configuration file. It tries the ConfigurationPath setting first,
 * then the standard default location, and otherwise lets the user pick a file in an open-file
 * dialog. Each candidate from the setting or the dialog passes through IsPathValid, which throws
 * when the file is missing and accepts only a .xml extension. The injected dialog service shows
 * the message box that rejects a bad pick.
 */
using PRIRADEX.helpMe.Admin.Interfaces;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.Windows;
using System;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using PRIRADEX.helpMe.Admin.Models;
using Microsoft.Win32;
using PRIRADEX.helpMe.Admin.Properties;
using System.Windows.Forms;

namespace PRIRADEX.helpMe.Admin.SourceFiles
{
    public class GetConfigurationPath
    {
        private readonly IDialogService _dialogService;

        public GetConfigurationPath(IDialogService dialog)
        {
            _dialogService = dialog;
        }

        public string ReadConfig(IConfigReadable configReader)
        {
            // A whitespace-only setting is treated like an absent one and yields null.
            var path = configReader.GetSetting("ConfigurationPath");
            if (!string.IsNullOrWhiteSpace(path))
            {
                return path;
            }

            return null;
        }
        public string GetConfigurationFilePathFromConfig(IConfigReadable configReader, IFileFindable fileFinder)
        {
            string path = ReadConfig(configReader);
            // A configured path to a missing file throws from IsPathValid rather than returning
            // null.
            if (!string.IsNullOrWhiteSpace(path) && IsPathValid(path, fileFinder))
            {
                return path;
            }
            return null;
        }
        public string SearchForConfigurationFilePath(IConfigReadable configReader, IFileFindable fileFinder)
        {
            string path = GetConfigurationFilePathFromConfig(configReader, fileFinder);

            // The default is tried only when the setting produced nothing. It is returned as an
            // absolute path.
            if (path == null && fileFinder.IsFileExisting(DefaultValues.STANDARD_CONFIGURATION_PATH))
            {
                path = System.IO.Path.GetFullPath(DefaultValues.STANDARD_CONFIGURATION_PATH);
            }
            return path;
        }

        public bool IsPathValid(string path, IFileFindable fileSearcher)
        {
            if (!fileSearcher.IsFileExisting(path))
            {
                throw new ArgumentException(Resources.ErrorMessageFileNotFound);
            }
            // The comparison is case-sensitive, so 'config.XML' returns false.
            return System.IO.Path.GetExtension(path) == ".xml";
        }

        public string AskForConfigurationFilePath(IFileFindable fileFinder, string baseDirectory)
        {
            var dialog = new System.Windows.Forms.OpenFileDialog
            {
                Filter = Resources.OpenFileDialogFilter,
                Multiselect = false,
                InitialDirectory = string.IsNullOrEmpty(baseDirectory)
                    ? AppDomain.CurrentDomain.BaseDirectory
                    : baseDirectory
            };
            // FileName is read whatever the result was. The overload below decides what to do with
            // it.
            DialogResult dialogResult = dialog.ShowDialog();
            string selectedPath = dialog.FileName;

            return AskForConfigurationFilePath(selectedPath, dialogResult, fileFinder);
        }

        /// <summary>
        /// This overload takes the path and result as arguments, so it runs without opening any
        /// dialog. Cancel or Abort yield null. Any other result validates the path: a missing file
        /// throws, and a non-XML file shows the stop message box and yields null.
        /// </summary>
        public string AskForConfigurationFilePath(string selectedPath, DialogResult dialogResult, IFileFindable fileFinder)
        {

            if (dialogResult == DialogResult.Cancel || dialogResult == DialogResult.Abort)
            {
                return null;
            }

            if (IsPathValid(selectedPath, fileFinder))
            {
                return selectedPath;
            }

            _dialogService.ShowMessageBox(Resources.UngültigerPfadMessage, Resources.UngültigerPfadCaption,
                 MessageBoxButton.OK, MessageBoxImage.Stop, System.Windows.Application.Current?.MainWindow);
            return null;
        }
    }
}
