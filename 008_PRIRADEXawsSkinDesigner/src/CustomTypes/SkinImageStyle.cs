/*
 * A style that carries only the Id from SkinStyleBase, set by the constructor.
 */
namespace PRIRADEX.aws.SkinDesigner.CustomTypes
{
    public class SkinImageStyle : SkinStyleBase
    {
        #region Constructors

        public SkinImageStyle(string id) => this.Id = id;

        #endregion
    }
}
