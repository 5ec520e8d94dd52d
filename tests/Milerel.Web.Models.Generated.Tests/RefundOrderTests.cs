/*
 * Binds a RefundOrderVM from one posted form value through MVC's DefaultModelBinder. 3000000001 is
 * above int.MaxValue (2147483647), so the binding only succeeds if EditReceiptNum's type holds
 * values beyond the int range.
 */
using System.Collections.Specialized;
using System.Globalization;
using System.Web.Mvc;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using Milerel.Web.Models.Generated.Order;

namespace Milerel.Web.Models.Generated.Tests
{
    [TestClass]
    public class RefundOrderTests
    {
        [TestMethod]
        public void APostedReceiptNumberBeyondTheIntRangeIsBound()
        {
            // The type's metadata and a one-key value provider are all BindModel needs here. The
            // invariant culture keeps the number parsing independent of the machine's culture
            // settings.
            var binding = new ModelBindingContext
            {
                ModelMetadata = ModelMetadataProviders.Current.GetMetadataForType(null, typeof(RefundOrderVM)),
                ValueProvider = new NameValueCollectionValueProvider(new NameValueCollection { { "EditReceiptNum", "3000000001" } }, CultureInfo.InvariantCulture)
            };
            var refund = (RefundOrderVM)new DefaultModelBinder().BindModel(new ControllerContext(), binding);
            Assert.AreEqual(3000000001L, refund.EditReceiptNum);
        }
    }
}
