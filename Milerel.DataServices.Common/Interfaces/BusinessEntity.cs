/*
 * Serializable entity base that adds only an explicit parameterless constructor to
 * MilerelEntityObject.
 */
using System;
using System.Data.Common;
using System.Data.EntityClient;
using System.Data.Objects;
using System.Data.Objects.DataClasses;
using System.ServiceModel;

namespace Milerel.DataServices.Common.Interfaces
{
    [Serializable]
    public class BusinessEntity : MilerelEntityObject
    {
        public BusinessEntity()
        {
        }
    }
}
