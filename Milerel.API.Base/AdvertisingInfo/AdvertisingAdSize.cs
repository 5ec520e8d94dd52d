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
	/// This class defines the Custom Business Object Methods for <c>Milerel.AdvertisingInfo.AdvertisingAdSize</c>
	/// Use this file to define any code that is specific to your custom implementation.
	/// It is recommended that you do not add any custom code to the MyGeneration code area of this file.
	/// It is recommended that you do not change the name of this class.
	/// </summary>
	[Serializable()]
	public class AdvertisingAdSize: Milerel.API.Generated.AdvertisingInfo.AdvertisingAdSize
	{
		#region Constructors
		public AdvertisingAdSize(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}
		/// <summary>
		/// AdvertisingAdSize
		/// </summary>
		public AdvertisingAdSize()
			: base()
		{
		}

		/// <summary>
		/// AdvertisingAdSize
		/// </summary>
		/// <param name="Container">Owning collection</param>
		public AdvertisingAdSize(BusinessObjectCollection Container)
			: base(Container)
		{
		}

		/// <summary>
		/// AdvertisingAdSize
		/// </summary>
		/// <param name="Container">Owning collection</param>
		/// <param name="Row">Data row</param>
		public AdvertisingAdSize(BusinessObjectCollection Container, DataRow Row)
			: base(Container, Row)
		{
		}

		/// <summary>
		/// AdvertisingAdSize
		/// </summary>
		/// <param name="Schema">Schema</param>
		public AdvertisingAdSize(Schema Schema)
			: base(Schema)
		{
		}
		#endregion
		#region Properties

		#endregion
		#region Methods
		

        #region Events fires when ever property value changes

        /// <summary>
        /// Turning on all products clears the print and web flags and locks them, so the flags
        /// cannot contradict each other. Turning it off unlocks them and leaves them as they are.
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
        
        #endregion


        #region functions
        /// <summary>
        /// The read-only state follows EnableForAllProductsFlag, so this must run after that flag
        /// changes.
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
