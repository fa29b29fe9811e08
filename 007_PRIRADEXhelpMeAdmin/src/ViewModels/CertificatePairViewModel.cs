/*
 * Wraps a CertificatePair model for display and selection: it keeps the model's ID and a reference
 * to the model, formats its creation date, and writes IsActive straight through to the model.
 * Clone returns a new wrapper around the same model instance, so activating either copy changes
 * both.
 */
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models;
using System;

namespace PRIRADEX.helpMe.Admin.ViewModels
{
    public class CertificatePairViewModel : BaseNotifyProperty, ICloneable
    {

        #region Fields

        public readonly Guid ID;
        public readonly CertificatePair Certificate;

        #endregion


        #region Properties

        public string CreationDateString => Certificate.CreationDate.GetDateAndTimeString();

        public bool IsActive
        {
            get => Certificate.IsActive;
            set
            {
                NotifyIf(Certificate.IsActive != value, () =>
                {
                    Certificate.IsActive = value;
                }, "IsActive");
            }
        }

        public string IdString => ID.ToString();

        #endregion
        

        public CertificatePairViewModel(CertificatePair certificate)
        {
            ID = certificate.ID;
            Certificate = certificate;
        }

        public object Clone()
        {
            return new CertificatePairViewModel(Certificate);
        }
    }
}
