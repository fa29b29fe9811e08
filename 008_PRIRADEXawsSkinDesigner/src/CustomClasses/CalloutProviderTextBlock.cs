/*
 * Renders the CalloutText of a bound CalloutProviderViewModel as WPF inlines and turns each <link
 * ...> tag into a clickable Hyperlink. Assigning CalloutProviderViewModel runs
 * PropertyChangedCallback, which calls FormatText. FormatText rebuilds the Inlines collection from
 * scratch: it finds the tags, builds one hyperlink per tag, splits the text at the tag texts and
 * interleaves the plain segments with the hyperlinks. Clicks on the generated hyperlinks surface
 * through this control's own RequestNavigate event.
 */
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels;
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Navigation;

namespace PRIRADEX.aws.SkinDesigner.CustomClasses
{
    public class CalloutProviderTextBlock : TextBlock
    {
        #region Members

        /// <summary>
        /// Raised with the hyperlink's own sender and arguments; the handler below only forwards
        /// the request and does not navigate itself.
        /// </summary>
        public event RequestNavigateEventHandler RequestNavigate;
        /// <summary>
        /// Matches from "&lt;link " up to the first "&gt;", across line breaks; the whole match is
        /// later cut out of the text, and the href and text values are read from it.
        /// </summary>
        private static string _linkTagRegex = @"\<link (?<href>((.|\n)*?))(?<text>((.|\n)*?))\>";
        /// <summary>
        /// Captures the quoted value after href=, with either quote kind; an unquoted or missing
        /// value leaves the capture empty.
        /// </summary>
        private static string _hrefRegex = "href\\s*=\\s*(?:[\"']([^\"']*)[\"']|)";
        private static string _textRegex = "text\\s*=\\s*(?:[\"']([^\"']*)[\"']|)";

        #endregion

        #region Constructors

        public CalloutProviderTextBlock() { }

        #endregion

        #region Dependency Properties

        public static readonly DependencyProperty CalloutProviderViewModelProperty = DependencyProperty.Register(nameof(CalloutProviderViewModel), typeof(CalloutProviderViewModel), typeof(CalloutProviderTextBlock), new PropertyMetadata(null, PropertyChangedCallback));
        #endregion

        #region Methods

        private static void PropertyChangedCallback(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            // Only replacing the view model instance reaches this callback, so edits to
            // CalloutText inside the same instance need a direct FormatText call.
            if (e.OldValue == e.NewValue)
            {
                return;
            }

            var textBlock = (CalloutProviderTextBlock)d;
            textBlock.FormatText();
        }

        public void FormatText()
        {
            // Cleared before the null check, so a missing view model or text leaves the block
            // empty instead of showing stale content.
            this.Inlines.Clear();
            if (CalloutProviderViewModel?.CalloutText == null)
            {
                return;
            }

            var hyperlinks = new Collection<Hyperlink>();
            var linkTagTexts = new Collection<string>();

            var linkTagCollection = Regex.Matches(CalloutProviderViewModel.CalloutText, _linkTagRegex, RegexOptions.Compiled);

            foreach (Match linkTag in linkTagCollection)
            {
                Match href = Regex.Match(linkTag.Value, _hrefRegex, RegexOptions.IgnoreCase | RegexOptions.Compiled);
                Match text = Regex.Match(linkTag.Value, _textRegex, RegexOptions.IgnoreCase | RegexOptions.Compiled);

                // The last group is the quoted-value capture; if the match failed or the empty
                // alternative matched, its value is an empty string.
                Group urlGroup = href.Groups[href.Groups.Count - 1];
                Group textGroup = text.Groups[text.Groups.Count - 1];

                linkTagTexts.Add(linkTag.Value);

                // The href value must be an absolute URI string, because the Uri constructor
                // throws on an empty or relative one.
                var hyperlink = new Hyperlink { NavigateUri = new Uri(urlGroup.ToString()) };

                hyperlink.Inlines.Add(textGroup.ToString());

                hyperlink.RequestNavigate += Hyperlink_RequestNavigate;

                hyperlinks.Add(hyperlink);
            }

            if (!hyperlinks.Any())
            {
                this.Inlines.Add(CalloutProviderViewModel.CalloutText);
                return;
            }

            var segments = CalloutProviderViewModel.CalloutText.Split(linkTagTexts.ToArray(), StringSplitOptions.None);

            for (int i = 0, maximum = segments.Length; i < maximum; i++)
            {
                this.Inlines.Add(segments.ElementAt(i));
                if (hyperlinks.ElementAtOrDefault(i) != null)
                {
                    this.Inlines.Add(hyperlinks[i]);
                }
            }
        }

        private void Hyperlink_RequestNavigate(object sender, RequestNavigateEventArgs e)
        {
            this.RequestNavigate?.Invoke(sender, e);
        }
        #endregion

        #region Properties

        public CalloutProviderViewModel CalloutProviderViewModel { get => (CalloutProviderViewModel)GetValue(CalloutProviderViewModelProperty); set => SetValue(CalloutProviderViewModelProperty, value); }

        #endregion
    }
}
