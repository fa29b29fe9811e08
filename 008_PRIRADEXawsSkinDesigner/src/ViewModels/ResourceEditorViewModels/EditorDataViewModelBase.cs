/*
 * Serves as the base for editor entries that wrap a SkinStyleBase and carry an Id that is written
 * through to that style. Setting Id updates the style and runs validation. Derived classes can
 * build the Id error from GetIdErrorInfo, and ValidateId lets callers re-check the Id after other
 * entries change.
 */
using System.Collections.Generic;
using System.Linq;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Extensions;
using PRIRADEX.aws.SkinDesigner.Helper;
using PRIRADEX.aws.SkinDesigner.Properties;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels
{
    public abstract class EditorDataViewModelBase : PropertyChangedNotifyBase
    {
        #region Fields

        public SkinStyleBase SkinStyle;

        #endregion Fields

        #region Properties

        public UsagesViewModel UsagesViewModel { get; set; }

        private string _id;

        public string Id
        {
            get => _id;
            set => FirePropertyChangedIfChanged(value != _id, () =>
            {
                _id = value;
                // SkinStyle must be assigned before Id is set. With the parameterless constructor
                // it stays null until assigned, and this line would then throw.
                SkinStyle.Id = value;
                Validate(nameof(Id));
            }, nameof(Id));
        }
        #endregion Properties

        #region Constructors

        protected EditorDataViewModelBase(SkinStyleBase skinStyle)
        {
            SkinStyle = skinStyle;
        }

        protected EditorDataViewModelBase()
        { }
        #endregion Constructors

        /// <summary>
        /// Checks the id again, as renaming or removing another entry can make it unique or a
        /// duplicate.
        /// </summary>
        public virtual void ValidateId()
        {
            Validate(nameof(Id));
        }

        protected ErrorInfo GetIdErrorInfo(string id, IEnumerable<string> existingIds)
        {
            // An empty id is reported as a length error before any character check runs.
            if (id.Length < 1)
            {
                return new ErrorInfo(Resources.ValidationIdLength);
            }

            if (id.ContainsSpecialCharactersOrWhitespaces())
            {
                return new ErrorInfo(Resources.ValidationInvalidValue);
            }

            // The count must exceed one, so the entry's own id inside existingIds is not a clash.
            // Case is ignored, so "Header" and "header" count as duplicates.
            if (existingIds.Count(existingId => existingId.Equals(id, System.StringComparison.OrdinalIgnoreCase)) > 1)
            {
                return new ErrorInfo(Resources.ValidationIdExists);
            }
            return null;
        }
    }
}
