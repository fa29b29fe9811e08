/*
 * Holds the main window's state: the current page, the file name, the developer-mode flag and the
 * unsaved-data flag, and builds the window title from them. Setting FileName or HasUnsavedData
 * rewrites Title, and Title always appends the fixed product text. Clearing HasUnsavedData also
 * raises Saved, which open tabs use to reset their own change flags.
 */
using System;
using System.Reflection;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;
using PRIRADEX.Utils;

namespace PRIRADEX.aws.SkinDesigner.ViewModels
{
	public class MainWindowViewModel : PropertyChangedBase
	{
		/// <summary>
		/// Built once per type: the assembly title, the version from GetVersion and the word Beta,
		/// e.g. "Designer 1.4.2 Beta".
		/// </summary>
		private static readonly string _windowTitle = $"{Assembly.GetExecutingAssembly().GetCustomAttribute<AssemblyTitleAttribute>().Title} {GetVersion()} Beta";

		private bool _developerMode;
		private PageBaseViewModel _page;
		private string _fileName;
		private string _title;
		private bool _hasUnsavedData;


		public event EventHandler Saved;	

		public bool DeveloperMode
		{
			get => _developerMode;
			set => FirePropertyChangedIfChanged(value != _developerMode, () => _developerMode = value);
		}

		public PageBaseViewModel Page
		{
			get => _page;
			set => FirePropertyChangedIfChanged(value != _page, () => _page = value);
		}

		public string FileName
		{
			get => _fileName;
			set => FirePropertyChangedIfChanged(value != _fileName, () =>
			{
				_fileName = value;
				Title = _fileName;
			});
		}

		public string Title
		{
			get => _title;
			// Stores the decorated text: "skin.xml" becomes "skin.xml - " plus the product text,
			// and a blank or null value leaves only the product text.
			set => FirePropertyChangedIfChanged(value != _title, () => _title = !string.IsNullOrWhiteSpace(value) ? $"{value} - {_windowTitle}" : _windowTitle);
		}

		public bool HasUnsavedData
		{
			get => _hasUnsavedData;
			set => FirePropertyChangedIfChanged(value != _hasUnsavedData, () =>
			{
				_hasUnsavedData = value;
				if (_hasUnsavedData)
				{
					// Marks unsaved work with a trailing asterisk, e.g. "skin.xml*" before the
					// product suffix.
					Title = _fileName + '*';
				}
				else
				{
					Title = _fileName.RemoveChar('*');

					// Saved is raised only from this branch, after the title has been reset.
					Saved?.Invoke(this, new EventArgs());
				}
			});
		}

		public MainWindowViewModel()
		{
			_title = _windowTitle;

			Page = new WelcomePageViewModel(this);
		}
		
		private static string GetVersion()
		{
			try
			{
				var version = Assembly.GetExecutingAssembly().GetName().Version;

				return $"{version.Major}.{version.Minor}.{version.Build}";
			}
			catch
			{
				return "0.0.0";
			}
		}
	}

}
