namespace Milerel.API.Base.AdvertisingInfo
{
	using System;
	using System.Data;
	using System.Runtime.Serialization;
	using System.Runtime.Serialization.Formatters.Binary;

	using TIMSS;
	using TIMSS.Common;
	using TIMSS.Interfaces;
	using TIMSS.Enumerations;
	
	using Milerel.API.Core;
	using Milerel.API.Generated.AdvertisingInfo;


	#region Business Object

	/// <summary>
	/// This class defines the Custom Business Object Methods for <c>Milerel.AdvertisingInfo.AdvertisingAdType</c>
	/// Use this file to define any code that is specific to your custom implementation.
	/// It is recommended that you do not add any custom code to the MyGeneration code area of this file.
	/// It is recommended that you do not change the name of this class.
	/// </summary>
	[Serializable()]
	public class AdvertisingAdType: Milerel.API.Generated.AdvertisingInfo.AdvertisingAdType
	{
		#region Constructors
		public AdvertisingAdType(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}
		/// <summary>
		/// AdvertisingAdType
		/// </summary>
		public AdvertisingAdType()
			: base()
		{
		}

		/// <summary>
		/// AdvertisingAdType
		/// </summary>
		/// <param name="Container">Owning collection</param>
		public AdvertisingAdType(BusinessObjectCollection Container)
			: base(Container)
		{
		}

		/// <summary>
		/// AdvertisingAdType
		/// </summary>
		/// <param name="Container">Owning collection</param>
		/// <param name="Row">Data row</param>
		public AdvertisingAdType(BusinessObjectCollection Container, DataRow Row)
			: base(Container, Row)
		{
		}

		/// <summary>
		/// AdvertisingAdType
		/// </summary>
		/// <param name="Schema">Schema</param>
		public AdvertisingAdType(Schema Schema)
			: base(Schema)
		{
		}
		#endregion
		#region Properties

		#endregion
		#region Methods
		

         #region Events fires when ever property value changes

        /// <summary>
        /// Enabling all products clears and locks the print and web flags, while disabling it only
        /// unlocks them.
        /// </summary>
        public override void SetEnableForAllProductsFlag(bool value)
        {
            this.EnableForAllProductsFlag = value; 
            if (value == true)
            {
                this.EnableForPrintProductFlag = false;
                this.EnableForWebProductFlag = false; 
            }
            
            SetReadonlyFields();
        }

         public override void SetAdTypeCode(string value)
         {
             this.AdTypeCode= value;
             // The check ignores case and treats null or empty as false. Example: "disply" sets
             // the page-count flag and "DISPLAY" does not.
             this.IncludeInDisplayAdPageCountFlag = !string.IsNullOrEmpty(this.AdTypeCode) && this.AdTypeCode.ToUpper() == "DISPLY";
         }
        #endregion


        #region functions
        /// <summary>
        /// The print and web flags are locked whenever all products is enabled.
        /// </summary>
        public virtual void SetReadonlyFields()
        {
            this.set_ReadOnly("EnableForPrintProductFlag",this.EnableForAllProductsFlag);
            this.set_ReadOnly("EnableForWebProductFlag", this.EnableForAllProductsFlag);
        }
        #endregion
		#endregion
	}
	#endregion
}
