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
	/// This class defines the Custom Business Object Methods for <c>Milerel.AdvertisingInfo.AdvertisingAdColorWebmedia</c>
	/// Use this file to define any code that is specific to your custom implementation.
	/// It is recommended that you do not add any custom code to the MyGeneration code area of this file.
	/// It is recommended that you do not change the name of this class.
	/// </summary>
	[Serializable()]
	public class AdvertisingAdColorWebmedia: Milerel.API.Generated.AdvertisingInfo.AdvertisingAdColorWebmedia
	{
		#region Constructors
		public AdvertisingAdColorWebmedia(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}
		/// <summary>
		/// AdvertisingAdColorWebmedia
		/// </summary>
		public AdvertisingAdColorWebmedia()
			: base()
		{
		}

		/// <summary>
		/// AdvertisingAdColorWebmedia
		/// </summary>
		/// <param name="Container">Owning collection</param>
		public AdvertisingAdColorWebmedia(BusinessObjectCollection Container)
			: base(Container)
		{
		}

		/// <summary>
		/// AdvertisingAdColorWebmedia
		/// </summary>
		/// <param name="Container">Owning collection</param>
		/// <param name="Row">Data row</param>
		public AdvertisingAdColorWebmedia(BusinessObjectCollection Container, DataRow Row)
			: base(Container, Row)
		{
		}

		/// <summary>
		/// AdvertisingAdColorWebmedia
		/// </summary>
		/// <param name="Schema">Schema</param>
		public AdvertisingAdColorWebmedia(Schema Schema)
			: base(Schema)
		{
		}
		#endregion
		#region Properties

		#endregion
		#region Methods
		

         #region Events fires when ever property value changes

        /// <summary>
        /// Turning on all products clears the print and web flags and locks them, so the flags can
        /// never claim both "all" and a single kind. Turning it off unlocks them and keeps their
        /// values.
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
        /// The print and web flags are editable only while all products is off.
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
