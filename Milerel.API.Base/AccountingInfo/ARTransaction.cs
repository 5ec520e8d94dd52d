/*
 * Extends the generated AR transaction business object. The constructors pass straight to the
 * base, and SetDefaults gives each new transaction a number from the application's FAR_TXN /
 * FAR_TXN_NO sequence.
 */
using System;
using System.Data;
using System.Data.SqlClient;

using Milerel.DataAccess;
using Milerel.Logging;
using Milerel.API.Core;
using TIMSS;
using TIMSS.Common;
using TIMSS.SqlObjects;
using TIMSS.Enumerations;
using TIMSS.Enumerations.CreditCardInfo;
using TIMSS.Client.Implementation;


namespace Milerel.API.Base.AccountingInfo
{
    [Serializable]
    public class ARTransaction : Milerel.API.Generated.AccountingInfo.ARTransaction
    {
        public ARTransaction() : base() { }
        public ARTransaction(BusinessObjectCollection Container) : base(Container) { }
        public ARTransaction(BusinessObjectCollection Container, DataRow Row) : base(Container, Row) { }
        public ARTransaction(Schema Schema) : base(Schema) { }
        public ARTransaction(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }

        public override void SetDefaults()
        {
            base.SetDefaults();
            // This runs after the base defaults, so any transaction number they set is replaced by
            // the next sequence value.
            ARTransactionNumber = Global.App.NextNumber(BusinessContext, "FAR_TXN", "FAR_TXN_NO");
        }
    }
}
