/*
 * Represents one result row as a list of name-value pairs, with a Children row created on first
 * access and a projection to a value array.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Milerel.DataServices.Common.MilerelAPIIntegration
{
    [Serializable]
    public class APIReturnValues : List<APIReturnValue>
    {
        private APIReturnValues _Children;

        public APIReturnValues Children
        {
            get
            {
                if (_Children == null)
                {
                    _Children = new APIReturnValues();                     
                }
                return _Children;
            }
        }

        public object[] ToValueArray()
        {
            // Values keep list order.
            return this.Select(p => p.PropertyValue).ToArray();
        }
    }
}
