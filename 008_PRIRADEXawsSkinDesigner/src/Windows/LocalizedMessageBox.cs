/*
 * Thin wrappers over MessageBox.Show. Each adds the resource caption that matches its icon and
 * buttons, and returns the user's choice.
 */
using System.Windows;
using PRIRADEX.aws.SkinDesigner.Properties;

namespace PRIRADEX.aws.SkinDesigner.Windows
{
    /// <summary>
    /// Message boxes with a caption in the current language.
    /// </summary>
    public static class LocalizedMessageBox
    {
        public static MessageBoxResult ShowInfoBox(string message) =>
            MessageBox.Show(message, Resources.InformationTitleInfo, MessageBoxButton.OK, MessageBoxImage.Information);

        public static MessageBoxResult ShowWarningBox(string message) =>
            MessageBox.Show(message, Resources.InformationTitleWarning, MessageBoxButton.OK, MessageBoxImage.Warning);

        /// <summary>
        /// Only this box offers Yes and No; callers compare its result with MessageBoxResult.Yes.
        /// </summary>
        public static MessageBoxResult ShowQuestionBox(string message) =>
            MessageBox.Show(message, Resources.InformationTitleQuestion, MessageBoxButton.YesNo, MessageBoxImage.Question);
    }
}
