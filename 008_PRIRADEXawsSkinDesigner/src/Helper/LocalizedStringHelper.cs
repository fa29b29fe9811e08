using System.Collections.Generic;
using PRIRADEX.aws.SkinDesigner.Properties;

namespace PRIRADEX.aws.SkinDesigner.Helper;

/// <summary>
/// Knows the strings of a skin that the client itself reads.
/// </summary>
public static class LocalizedStringHelper
{
	/// <summary>
	/// Strings the client reads by id: they may be translated in the string editor, but not renamed or removed.
	/// </summary>
	public static IEnumerable<string> NonEditableStringIds { get; } = new[]
	{
		"Common_Period_Caption", "Common_Period_Caption_EndTimeOnly", "Common_Period_Caption_NoPeriod", "Common_Period_Caption_StartTimeOnly",
		"Common_Period_Day_Today", "Common_Period_Day_Tomorrow", "Common_Period_Day_Yesterday",
		"Common_Period_Format", "Common_Period_Format_EndTimeOnly", "Common_Period_Format_NoPeriod", "Common_Period_Format_StartTimeOnly",
		"FooterButtonText", "FooterLicenseInformation", "RemarkDialog_Tab_Message", "RemarkDialog_Tab_Status",
		"StatusUpdateMessageTab", "StatusUpdateStatusTab"
	};

	/// <summary>
	/// The description of a string in the current language where the designer knows one, else its id.
	/// </summary>
	public static string GetLocalizedStringDescription(string id) =>
		Resources.ResourceManager.GetString(id, Resources.Culture) ?? id;
}
