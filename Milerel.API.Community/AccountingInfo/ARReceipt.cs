using Milerel.API.Core;
using System;
using System.Data;
using System.Runtime.Serialization;
using System.Linq;
using MilerelGenerated = Milerel.API.Generated;
using System.Xml;
using System.Text;
using System.IO;
using Milerel.DataAccess;
using TIMSS.Interfaces;
using TIMSS.Common;
using Milerel.API.Generated.GlobalDataCacheInfo;

namespace Milerel.API.Community.AccountingInfo
{
	/// <summary>
	/// Represents a receipt for payments for orders.
	/// </summary>
	
	[Serializable]
	public class ARReceipt : Milerel.API.Base.AccountingInfo.ARReceipt
	{
														
		/// <summary>
		/// Instantiates an instance of the class.
		/// </summary>
		public ARReceipt() : base()
		{
		}
		
		/// <summary>
		/// Instantiates an instance of the class populated using data in the specified collection.
		/// </summary>
		/// <param name="Container">A collection containing data that can be used to populate the business object.</param>
		public ARReceipt (BusinessObjectCollection Container) : base(Container) 
		{ 
		}
		
		/// <summary>
		/// Instantiates an instance of the class populated using data in the specified row.
		/// </summary>
		/// <param name="Container">A collection that associates this instance with a specific <see cref="BusinessContext" />.</param>
		/// <param name="Row">A row containing data that can be used to populate the business object.</param>
		public ARReceipt (BusinessObjectCollection Container, DataRow Row) : base(Container, Row) 
		{ 
		}
		
		/// <summary>
		/// Instantiates an instance of the class using the specified schema.
		/// </summary>
		/// <param name="Schema">A schema encapsulating the business object's metadata.</param>
		public ARReceipt (Schema Schema) : base(Schema) 
		{
		}

		/// <summary>
		/// Constructor used during .NET serialization.
		/// </summary>
		/// <param name="info">Serialized data.</param>
		/// <param name="context">Streaming context information.</param>
		public ARReceipt (SerializationInfo info, StreamingContext context) : base(info, context) 
		{
		}

		/// <summary>
		/// Gets the set of operations that must be performed on the persistent store to save the business object. 
		/// </summary>
		/// <remarks>The operations are returned for each property that has been modified as well as for any child objects that have been removed.</remarks>
		/// <returns>A set of requests encapsulating operations against the persistent store.</returns>
		public override TIMSS.Interfaces.IRequestSet GetCommands()
		{
			// The base commands come first, so the gift entry request runs after the receipt's own
			// save operations.
			var r = (Milerel.DataAccess.RequestSet)base.GetCommands();
			var oContext = BusinessContext;
            
			// This runs only for a receipt that has not been saved before, so the procedure is
			// queued once, at first save. It runs if the receipt type matches the org unit's
			// gift-certificate receipt code, or if any transaction's subsystem is "MISC".
			if (IsNewObjectFlag && (Utilities.StringsEqual(this.ReceiptTypeCode, (GetGiftCertificateReceiptValue(oContext.OrgId, oContext.OrgUnitId))) || this.Transactions.Where(oTxn => ((MilerelGenerated.AccountingInfo.ARTransaction)oTxn).Subsystem == "MISC").Any()))
			{
				r.Add(CreateCusGiftCertRecord());
			}
			
			return r;
		}


		private string GetGiftCertificateReceiptValue(string OrgId, string OrgUnitId)
		{
			var r = MilerelGenerated.GlobalDataCacheInfo.CachedApplicationOrganizationUnit.GetCachedData(BusinessContext, OrgId, OrgUnitId);
			var sReturn = string.Empty;

			// If the org unit has no cached entry, an empty string is returned.
			if (r != null)
			{
				sReturn = r.DRATATIXGiftCertificateReceipt;
			}

			return sReturn;
		}
		private Milerel.DataAccess.SimpleRequest CreateCusGiftCertRecord()
		{
			MemoryStream reader = new MemoryStream();
            XmlTextWriter xtw = new XmlTextWriter(reader, Encoding.UTF8);
            xtw.Formatting = Formatting.Indented;
            xtw.Indentation = 2;

                xtw.WriteStartElement("ORDER_DETAILS");

                // Each transaction becomes one ORDER_DETAIL. With no transactions, the procedure
                // gets an empty ORDER_DETAILS element.
                foreach (MilerelGenerated.AccountingInfo.ARTransaction oT in this.Transactions)
                {                    
                    createGiftXMLNode((oT.OrderNumber), (oT.OrderLineNumber.ToString()), (oT.ReceiptNumber.ToString()), xtw);                    
                }
                
                xtw.WriteEndElement();

                // This pushes any buffered output into the stream before it is read back, so the
                // document is not cut short.
                xtw.Flush();
                StreamReader sr = new StreamReader(reader);

                // The writer leaves the stream positioned at its end, so it must be rewound here.
                // Without this, ReadToEnd would return no XML.
                reader.Seek(0, SeekOrigin.Begin);

            return new Milerel.DataAccess.SimpleRequest("Create Gift entry", ReturnStoredProcedureCallString(sr.ReadToEnd().ToString()));
		}

        /// <summary>
        /// Writes one entry shaped as ORDER_DETAIL containing ORDER_NO, ORDER_LINE_NO and
        /// RECEIPT_NO, in that order. The values are written as text, so the writer escapes markup
        /// characters.
        /// </summary>
        private void createGiftXMLNode(string OrderNumber, string OrderLineNumber, string ReceiptNumber,XmlTextWriter writer)
        {
            writer.WriteStartElement("ORDER_DETAIL");
            writer.WriteStartElement("ORDER_NO");
            writer.WriteString(OrderNumber);
            writer.WriteEndElement();
            writer.WriteStartElement("ORDER_LINE_NO");
            writer.WriteString(OrderLineNumber);
            writer.WriteEndElement();
            writer.WriteStartElement("RECEIPT_NO");            
            writer.WriteString(ReceiptNumber);            
            writer.WriteEndElement();
            writer.WriteEndElement();
        }

		private string ReturnStoredProcedureCallString(string XMLGiftString)
		{
			var psCall = new StringBuilder();

			psCall.Append(" EXEC dbo.USR_USP_Y_GIFT_CERTIFICATES");
			// The whole XML document is passed to the procedure as a single quoted string
			// argument.
			psCall.Append(Functions.QuoteString(XMLGiftString));
			

			return psCall.ToString();
		}

    }	
}
