/*
 * Backs a closable callout that shows a text message and raises change notifications when its text
 * or visibility changes.
 */
using PRIRADEX.aws.SkinDesigner.CustomClasses;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels
{
	public class CalloutProviderViewModel  : PropertyChangedBase
	{
		private string _calloutText = string.Empty;
		private System.Windows.Input.ICommand _closeCommand;

		/// <summary>
		/// The command is created on first access and then reused; running it only hides the
		/// callout and leaves the text as it is.
		/// </summary>
		public System.Windows.Input.ICommand CloseCommand => _closeCommand ?? (_closeCommand = new CommandHandler(Close));

		private bool _visible;
		public string CalloutText
		{
			get => _calloutText;
			set => FirePropertyChangedIfChanged(value != _calloutText, () => _calloutText = value);
		}

		public bool Visible
		{
			get => _visible;
			set => FirePropertyChangedIfChanged(value != _visible, () => _visible = value);
		}

		public void Close()
		{
			Visible = false;
		}
	}
}
