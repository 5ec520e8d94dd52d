/*
 * Extends a generated session capacity business object so that the available count is computed
 * from capacity and registrations rather than stored, and keeps the generated constructors for
 * serialization, collections, data rows and schemas.
 */
using System;
using System.Data;
using System.Runtime.Serialization;
using Milerel.API.Core;
using Milerel.API.Core.Validation;
using Milerel.Logging; 


namespace Milerel.API.Community.CommunityInfo 
{
	[Serializable]
	public class CMTYCCCSessionCapacity :Milerel.API.Generated.CommunityInfo.CMTYCCCSessionCapacity
	{
		/// Summary of the deserialization constructor.
		public CMTYCCCSessionCapacity(SerializationInfo info, StreamingContext context) : base(info, context) {}
		
		/// Summary of the default constructor.
		public CMTYCCCSessionCapacity() : base()
		{
		}
		
		///<inheritdoc/>
		public CMTYCCCSessionCapacity(BusinessObjectCollection Container) : base(Container)
		{
		}
				
		/// <inheritdoc/>
		public CMTYCCCSessionCapacity(BusinessObjectCollection Container, DataRow Row) : base(Container, Row)
		{
		}
				
		/// <inheritdoc/>
		public CMTYCCCSessionCapacity(Schema Schema) : base(Schema)
		{
		}
		
	    /// <summary>
	    /// Computed on every read. For example, capacity 30 with 28 registered gives 2, and the
	    /// result goes negative if registrations exceed capacity.
	    /// </summary>
	    public override int DRATATIXAvailable => DRATATIXCapacity - DRATATIXRegistered;
	}
}
