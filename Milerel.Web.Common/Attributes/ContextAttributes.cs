using System;

namespace Milerel.Web.Common.Attributes
{
    /// <summary>
    /// Marks a view-model property that Utility.CopyValues must not copy into a context.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class SkipContextCopy : Attribute
    {
    }

    /// <summary>
    /// Maps a view-model property to a business-object property path (dotted for a child list),
    /// for the business-object type named by objType or, when that is empty, for any type;
    /// lookUpFieldDescription shows the code's description instead of the code. The fields are
    /// read by name.
    /// </summary>
    [AttributeUsage(AttributeTargets.Property, AllowMultiple = true)]
    public class ApiMap : Attribute
    {
        private readonly string path;
        private readonly string objType;
        private readonly bool showDescription;

        public ApiMap(string propertyName, string objType = "")
        {
            this.path = propertyName;
            this.objType = objType;
        }

        public ApiMap(string propertyName, bool lookUpFieldDescription) : this(propertyName)
        {
            this.showDescription = lookUpFieldDescription;
        }
    }
}
