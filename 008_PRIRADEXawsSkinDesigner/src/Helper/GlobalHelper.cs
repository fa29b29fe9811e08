using PRIRADEX.aws.SkinDesigner.CustomTypes;

namespace PRIRADEX.aws.SkinDesigner.Helper;

public static class GlobalHelper
{
	/// <summary>
	/// Stored font sizes are divided by this ratio for display. For example, 19 /
	/// 1.1176470588235294 = 17.
	/// </summary>
	public const double FONTSIZE_RATIO                                                          = 1.1176470588235294;
	public const int    FOOTER_HEIGHT                                                           = 49;

	public const string DEFAULT_CLIENT_RESOURCE_PREFIX                                          = "UI-";

	/// <summary>
	/// The footer is subtracted only for RemarkTemplateType.Fullscreen, so 600 becomes 551. There is no
	/// lower bound, so heights below 49 go negative.
	/// </summary>
	public static int GetEditableHeight(int height, RemarkTemplateType remarkTemplateType) =>
		remarkTemplateType == RemarkTemplateType.Fullscreen ? height - FOOTER_HEIGHT
		                                          : height;
}
