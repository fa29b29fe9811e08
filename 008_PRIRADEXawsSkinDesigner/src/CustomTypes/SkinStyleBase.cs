using System;
using PRIRADEX.aws.SkinDesigner.CustomClasses;

namespace PRIRADEX.aws.SkinDesigner.CustomTypes
{
    /// <summary>
    /// Base of every style of a skin: an id and a shallow copy for "copy style".
    /// </summary>
    public abstract class SkinStyleBase : PropertyChangedBase, ICloneable
    {
        private String _id;

        public String Id
        {
            get => _id;
            set => FirePropertyChangedIfChanged(value != _id, () => _id = value, "Id");
        }

        public object Clone() => MemberwiseClone();
    }
}
