using System.Diagnostics;
using PRIRADEX.aws.SkinDesigner.Localization;

namespace PRIRADEX.aws.SkinDesigner.Helper;

/// <summary>
/// The site URL uses the string form of CurrentLanguage, not the two-letter code used for captions.
/// On .NET Framework, Process.Start with a URL goes through the shell, which opens the default
/// browser.
/// </summary>
public static class WebsiteHelper
{
	/// <summary>
	/// Open the product website in the browser with the corresponding language.
	/// </summary>
	public static void OpenProductWebsiteWithCurrentLanguage() => OpenWebsite($"https://www.skinproduct.example/{Localizator.Instance.CurrentLanguage}/");

	/// <summary>
	/// Open the website with the specified url in the default browser.
	/// </summary>
	public static void OpenWebsite(string url) => Process.Start(url);
}
