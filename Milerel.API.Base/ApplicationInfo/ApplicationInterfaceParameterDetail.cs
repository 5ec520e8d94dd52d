namespace Milerel.API.Base.ApplicationInfo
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
	using Milerel.API.Generated.ApplicationInfo;


	#region Business Object

	/// <summary>
	/// This class defines the Custom Business Object Methods for <c>ApplicationInterfaceParameterDetail</c>
	/// Use this file to define any code that is specific to your custom implementation.
	/// It is recommended that you do not add any custom code to the MyGeneration code area of this file.
	/// It is recommended that you do not change the name of this class.
	/// </summary>
	[Serializable()]
	public class ApplicationInterfaceParameterDetail: Milerel.API.Generated.ApplicationInfo.ApplicationInterfaceParameterDetail
	{
		#region Constructors

		/// <summary>
		/// ApplicationInterfaceParameterDetail
		/// </summary>
		public ApplicationInterfaceParameterDetail()
			: base()
		{
		}

		/// <summary>
		/// ApplicationInterfaceParameterDetail
		/// </summary>
		/// <param name="Container">Owning collection</param>
		public ApplicationInterfaceParameterDetail(BusinessObjectCollection Container)
			: base(Container)
		{
		}

		/// <summary>
		/// ApplicationInterfaceParameterDetail
		/// </summary>
		/// <param name="Container">Owning collection</param>
		/// <param name="Row">Data row</param>
		public ApplicationInterfaceParameterDetail(BusinessObjectCollection Container, DataRow Row)
			: base(Container, Row)
		{
		}

		/// <summary>
		/// ApplicationInterfaceParameterDetail
		/// </summary>
		/// <param name="Schema">Schema</param>
		public ApplicationInterfaceParameterDetail(Schema Schema)
			: base(Schema)
		{
		}



		public ApplicationInterfaceParameterDetail(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}
		#endregion
		#region Properties
		/// <summary>
		/// Works like the parameter value with encryption, but VERISIGN, PAYPAL and VANTIV values
		/// are always stored and read as given, even when EncryptedFlag is set.
		/// </summary>
		public override string ParameterValue
		{
			get
			{
			     if (this.EncryptedFlag == true)
			     {
				 string retVal = base.ParameterValue;
				 
				 if (InterfaceName != "VERISIGN" && InterfaceName != "PAYPAL" && InterfaceName != "VANTIV")
				 {
					try
					{
						// A failed decryption falls back to the stored value rather than throwing.
						retVal = Encryption.Decrypt(base.ParameterValue);
					}
					catch (Exception) {}
				 }

				 return retVal;
			     }
			     else
				return base.ParameterValue;
			}
			set
			{
				// The getter and setter use the same interface exclusions, so every value written
				// here reads back unchanged.
				if (this.EncryptedFlag == true && InterfaceName != "VERISIGN" && InterfaceName != "PAYPAL" && InterfaceName != "VANTIV")
					base.ParameterValue = Encryption.Encrypt(value);
				else
					base.ParameterValue = value;
			}
		}
		#endregion
	}
	#endregion
}
