/*
 * Attribute for a view model property or field that records an API type name and an API property
 * name, both fixed by the constructor and exposed read-only.
 */
using System;

namespace Milerel.Web.App.Framework.Mappers
{

  [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
    public class  ViewModelMapperAttribute: Attribute
    {
        string  _apiType;
       string _apiProperty;

        public string ApiType { get { return _apiType; } }
        public string ApiProperty { get { return _apiProperty; } }

        public ViewModelMapperAttribute(string apiType,string apiProperty)
        {
            _apiType = apiType;
            _apiProperty = apiProperty;
        }
   }
}
