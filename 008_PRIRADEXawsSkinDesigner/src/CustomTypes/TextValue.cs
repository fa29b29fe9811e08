/*
 * Only hosts the two-member TextValueType enum, Static and Dynamic.
 */
namespace PRIRADEX.aws.SkinDesigner.CustomTypes
{
    public class TextValue
    {
        #region Nested Types, Enums

        public enum TextValueType
        {
            Static,
            Dynamic
        }

        #endregion
    }
}
