/*
 * Represents one row of skin usage: a design type and content type pair, plus the fullscreen and
 * insertion skin editors that share that pair. UsagesViewModel builds these rows by grouping
 * skins. Each setter stores its value and raises a change notification only when the value differs
 * from the stored one.
 */
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Extensions;
using PRIRADEX.aws.SkinDesigner.Helper;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels
{
    public class SkinUsageViewModel : PropertyChangedBase
    {
        private RemarkDesignType _designType;
        private RemarkContentType _contentType;
        private SkinEditorViewModel _fullscreen;
        private SkinEditorViewModel _insertion;

        public RemarkDesignType DesignType
        {
            get => _designType;
            set => FirePropertyChangedIfChanged(value != _designType, () =>
                 {
                     _designType = value;
                 }, nameof(DesignType));
        }

        public RemarkContentType ContentType
        {
            get => _contentType;
            set => FirePropertyChangedIfChanged(value != _contentType, () =>
                 {
                     _contentType = value;
                 }, nameof(ContentType));
        }

        /// <summary>
        /// Null when the group for this pair has no fullscreen template, since the row is filled
        /// with FirstOrDefault.
        /// </summary>
        public SkinEditorViewModel Fullscreen
        {
            get => _fullscreen;
            set => FirePropertyChangedIfChanged(value != _fullscreen, () =>
                 {
                     _fullscreen = value;
                 }, nameof(Fullscreen));
        }

        /// <summary>
        /// Null when the group has no insertion template. A row can have one side filled and the
        /// other empty.
        /// </summary>
        public SkinEditorViewModel Insertion
        {
            get => _insertion;
            set => FirePropertyChangedIfChanged(value != _insertion, () =>
                {
                    _insertion = value;
                }, nameof(Insertion));
        }
    }
}
