/*
 * Holds one remark design: its design type, a content type and three templates, for fullscreen,
 * insertion and silent display. The enum values are compared with Equals and the templates with
 * !=, and a change notification fires only when the value actually differs. The constructor writes
 * every field directly. If the caller omits the content type, it defaults to
 * RemarkContentType.Default.
 */
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.Skin.Content;

namespace PRIRADEX.aws.SkinDesigner.CustomTypes
{
    public class SkinRemarkDesign : PropertyChangedBase
    {
        #region Properties

        public RemarkDesignType Type
        {
            get => _type;
            set => FirePropertyChangedIfChanged(!Equals(value, _type), () => _type = value, "Type");
        }

        public RemarkContentType ContentType
        {
            get => _contentType;
            set => FirePropertyChangedIfChanged(!Equals(value, _contentType), () => _contentType = value, "ContentType");
        }

        public SkinFullscreenTemplate FullscreenTemplate
        {
            get => _fullscreenTemplate;
            // Each template slot holds its own reference; replacing one slot leaves the other two
            // untouched, and only this property's name is reported.
            set => FirePropertyChangedIfChanged(value != _fullscreenTemplate, () => _fullscreenTemplate = value, "FullscreenTemplate");
        }

        public SkinInsertionTemplate InsertionTemplate
        {
            get => _insertionTemplate;
            set => FirePropertyChangedIfChanged(value != _insertionTemplate, () => _insertionTemplate = value, "InsertionTemplate");
        }

        public SkinSilentTemplate SilentTemplate
        {
            get => _silentTemplate;
            set => FirePropertyChangedIfChanged(value != _silentTemplate, () => _silentTemplate = value, "SilentTemplate");
        }

        #endregion

        #region Constructors

        /// <summary>
        /// All three templates are required parameters, but any of them may be passed as null,
        /// because nothing here checks them.
        /// </summary>
        public SkinRemarkDesign(RemarkDesignType type, SkinFullscreenTemplate fullscreenTemplate, SkinInsertionTemplate insertionTemplate, SkinSilentTemplate silentTemplate, RemarkContentType contentType = RemarkContentType.Default)
        {
            _type = type;
            _fullscreenTemplate = fullscreenTemplate;
            _insertionTemplate = insertionTemplate;
            _silentTemplate = silentTemplate;
            _contentType = contentType;
        }

        #endregion

        #region Class members

        private RemarkDesignType _type;
        private RemarkContentType _contentType;
        private SkinFullscreenTemplate _fullscreenTemplate;
        private SkinInsertionTemplate _insertionTemplate;
        private SkinSilentTemplate _silentTemplate;

        #endregion
    }
}
