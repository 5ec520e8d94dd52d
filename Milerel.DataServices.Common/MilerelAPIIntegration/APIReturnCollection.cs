/*
 * Carries API results as rows. The collection is a list of APIReturnValues, each a list of
 * APIReturnValue name-value pairs, alongside the business object collection and entity GUID given
 * to the constructor. Exceptions gather in a collection created on first access, and ToString
 * renders the rows as indented tag-like text.
 */
using System.Collections.Generic;
using System.Text;
using System.Collections.ObjectModel;
using System;

namespace Milerel.DataServices.Common.MilerelAPIIntegration
{
    [Serializable]
    public class APIReturnCollection : List<APIReturnValues> 
    {
        private object _BusinessObjectCollection;
 
        private string entityguid;

        private Collection<System.Exception> exceptions;

        public APIReturnCollection()
        {
        }

        /// <summary>
        /// Only this constructor sets the business object collection and the GUID; the
        /// parameterless one leaves both null, and neither can change afterwards.
        /// </summary>
        public APIReturnCollection(object businessObjectCollection, string entityGUID)
        {
            _BusinessObjectCollection = businessObjectCollection;
            entityguid = entityGUID;
        }

        public object BusinessObjectCollection
        {
            get
            {
                return _BusinessObjectCollection;
            }
        }

        public string EntityGUID
        {
            get { return entityguid; }
        }

        public Collection<System.Exception> Exceptions
        {
            get
            {
                // Created on first read, so the property never returns null and callers can add to
                // it directly.
                if (exceptions == null)
                {
                    exceptions = new Collection<System.Exception>();
                }
                return exceptions;
            }
        }
        public override string ToString()
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendFormat("{0}<APIReturnCollection>{0}", Environment.NewLine);
            foreach (APIReturnValues values in this)
            {
                sb.AppendFormat("\t<APIReturnValues>{0}", Environment.NewLine);
                foreach (APIReturnValue val in values)
                {
                    // A null name or value is written as "NULL"; other values appear in their own
                    // string form through AppendFormat.
                    sb.AppendFormat("\t\t<{0}>{1}</{0}>{2}", val.PropertyName ?? "NULL", val.PropertyValue ?? "NULL", Environment.NewLine);
                }
                sb.AppendFormat("\t</APIReturnValues>{0}", Environment.NewLine);
            }
            sb.AppendFormat("</APIReturnCollection>{0}", Environment.NewLine);
            return sb.ToString();
        }
    }

    [Serializable]
    public class APIReturnValue 
    {
        /// <summary>
        /// Name and value are fixed at construction, since the pair has no setters.
        /// </summary>
        private string _PropertyName;
        private object _PropertyValue;

        public APIReturnValue(string propertyName, object propertyValue)
        {
            _PropertyName = propertyName;
            _PropertyValue = propertyValue;
        }

        public string PropertyName
        {
            get
            {
                return _PropertyName;
            }
        }

        public object PropertyValue
        {
            get
            {
                return _PropertyValue;
            }
        }
    }
}
