/*
 * Formats the running assembly's version as major.minor.build, dropping the revision part.
 */
using System.Reflection;

namespace PRIRADEX.aws.SkinDesigner.Helper;

public static class VersionHelper
{
	public static string GetDocumentationVersion()
	{
		var version = Assembly.GetExecutingAssembly().GetName().Version;
		return $"{version.Major}.{version.Minor}.{version.Build}";
	}
}
