/*
 * An immutable key made of a design type, a template type and a content type. As a struct without
 * its own Equals, it compares equal to another instance when all three fields match.
 */
namespace PRIRADEX.aws.SkinDesigner.CustomTypes
{
    public struct SkinTemplate
    {
        /// <summary>
        /// The content type defaults to RemarkContentType.Default when it is omitted.
        /// </summary>
        public SkinTemplate(RemarkDesignType designType, RemarkTemplateType templateType, RemarkContentType contentType = RemarkContentType.Default)
        {
            DesignType = designType;
            TemplateType = templateType;
            ContentType = contentType;
        }

        public RemarkDesignType DesignType { get; }
        public RemarkTemplateType TemplateType { get; }
        public RemarkContentType ContentType { get; }
    }
}
