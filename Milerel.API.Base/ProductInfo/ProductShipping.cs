using System;
using System.Data;
using Milerel.API;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.API.Generated.GlobalDataCacheInfo;
using TIMSS.Common;

namespace Milerel.API.Base.ProductInfo
{
    /// <summary>
    /// Business-object subclass that only supplies shipping defaults; every constructor passes
    /// straight to the generated base.
    /// </summary>
    [Serializable]
    public class ProductShipping : Milerel.API.Generated.ProductInfo.ProductShipping
    {
        /// <summary>
        /// Overloaded ctor
        /// </summary>
        public ProductShipping()
            : base()
        { }

        /// <summary>
        /// Overloaded ctor
        /// </summary>
        /// <param name="info">SerializationInfo</param>
        /// <param name="context">StreamingContext</param>
        public ProductShipping(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : base(info, context)
        { }

        /// <summary>
        /// Overloaded ctor
        /// </summary>
        /// <param name="Container">BusinessObjectCollection</param>
        public ProductShipping(Milerel.API.Core.BusinessObjectCollection Container)
            : base(Container)
        { }

        /// <summary>
        /// Overloaded ctor
        /// </summary>
        /// <param name="Container">BusinessObjectCollection</param>
        /// <param name="Row">DataRow</param>
        public ProductShipping(Milerel.API.Core.BusinessObjectCollection Container, DataRow Row)
            : base(Container, Row)
        { }

        /// <summary>
        /// Overloaded ctor
        /// </summary>
        /// <param name="Schema">Schema</param>
        public ProductShipping(Milerel.API.Core.Schema Schema)
            : base(Schema)
        { }

        /// <summary>
        /// Specifies the object defaults.
        /// </summary>
        public override void SetDefaults()
        {
            // Base defaults run first so the three values below replace whatever the base
            // assigned.
            base.SetDefaults();

            this.ShippingCalculationCode = "FLAT_RATE";
            this.DomesticOrForeign = "N";
            // Date part only, taken from the server clock rather than the client, so the shipping
            // rule starts at midnight of the current server day.
            this.EffectiveBeginDate = Global.App.ServerDateTime.Date;
        }

    }
}
