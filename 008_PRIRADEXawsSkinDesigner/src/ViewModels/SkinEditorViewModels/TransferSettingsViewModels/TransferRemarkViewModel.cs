/*
 * Holds one remark design type together with its content-type view models. Both are set once in
 * the constructor, and the collection is the caller's own instance, so the caller's later changes
 * to it show through here.
 */
using System.Collections.ObjectModel;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.TransferSettingsViewModels
{
    public class TransferRemarkViewModel : PropertyChangedBase
    {
        public RemarkDesignType DesignType { get; }
        public ObservableCollection<TransferContentTypeViewModel> TransferContentTypeViewModels { get; }

        public TransferRemarkViewModel(RemarkDesignType designType, ObservableCollection<TransferContentTypeViewModel> transferContentTypeViewModels)
        {
            DesignType = designType;
            TransferContentTypeViewModels = transferContentTypeViewModels;
        }
    }
}
