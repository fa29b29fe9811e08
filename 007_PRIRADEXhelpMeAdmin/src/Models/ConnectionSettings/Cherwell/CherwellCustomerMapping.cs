using System;

namespace PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Cherwell
{
    /// <summary>
    /// How the client finds the Cherwell customer: the business object template, the field and the value it must hold.
    /// </summary>
    public class CherwellCustomerMapping : BaseNotifyProperty, ICloneable
    {
        private string _templateName;
        private string _fieldName;
        private string _fieldValue;

        public string TemplateName
        {
            get => _templateName;
            set => NotifyIf(_templateName != value, () => { _templateName = value; });
        }

        public string FieldName
        {
            get => _fieldName;
            set => NotifyIf(_fieldName != value, () => { _fieldName = value; });
        }

        public string FieldValue
        {
            get => _fieldValue;
            set => NotifyIf(_fieldValue != value, () => { _fieldValue = value; });
        }

        public object Clone()
        {
            return new CherwellCustomerMapping { TemplateName = TemplateName, FieldName = FieldName, FieldValue = FieldValue };
        }
    }
}
