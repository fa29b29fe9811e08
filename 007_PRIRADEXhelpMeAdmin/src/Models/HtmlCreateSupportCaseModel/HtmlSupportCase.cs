/*
 * Serves as the root of a support-case form and holds the top-level form elements as one
 * collection.
 */
namespace PRIRADEX.helpMe.Admin.Models.HtmlCreateSupportCaseModel
{
    public class HtmlSupportCase
    {
        public HtmlSupportCase(NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem> htmlItems)
        {
            HtmlItems = htmlItems;
        }

        public NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem> HtmlItems { get; set; }
    }
}
