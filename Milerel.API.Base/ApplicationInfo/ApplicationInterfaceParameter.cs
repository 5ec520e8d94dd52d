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
	/// This class defines the Custom Business Object Methods for <c>ApplicationInterfaceParameter</c>
	/// Use this file to define any code that is specific to your custom implementation.
	/// It is recommended that you do not add any custom code to the MyGeneration code area of this file.
	/// It is recommended that you do not change the name of this class.
	/// </summary>
	[Serializable()]
	public class ApplicationInterfaceParameter: Milerel.API.Generated.ApplicationInfo.ApplicationInterfaceParameter
	{
		#region Constructors

		/// <summary>
		/// ApplicationInterfaceParameter
		/// </summary>
		public ApplicationInterfaceParameter()
			: base()
		{
		}

		/// <summary>
		/// ApplicationInterfaceParameter
		/// </summary>
		/// <param name="Container">Owning collection</param>
		public ApplicationInterfaceParameter(BusinessObjectCollection Container)
			: base(Container)
		{
		}

		/// <summary>
		/// ApplicationInterfaceParameter
		/// </summary>
		/// <param name="Container">Owning collection</param>
		/// <param name="Row">Data row</param>
		public ApplicationInterfaceParameter(BusinessObjectCollection Container, DataRow Row)
			: base(Container, Row)
		{
		}

		/// <summary>
		/// ApplicationInterfaceParameter
		/// </summary>
		/// <param name="Schema">Schema</param>
		public ApplicationInterfaceParameter(Schema Schema)
			: base(Schema)
		{
		}



		public ApplicationInterfaceParameter(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}
		#endregion
		#region Properties
		/// <summary>
		/// When EncryptedFlag is set, the value is stored encrypted and returned decrypted to
		/// callers.
		/// </summary>
		public override string ParameterValue
		{
			get
			{
			     if (this.EncryptedFlag == true)
			     {
				 string retVal = base.ParameterValue;
				 try
				 {
				     // If decryption fails, the raw stored value is returned, so values stored
				     // before encryption was switched on can still be read.
				     retVal = Encryption.Decrypt(base.ParameterValue);
				 }
				 catch (Exception) {}

				 return retVal;
			     }
			     else
				return base.ParameterValue;
			}
			set
			{
			     // EncryptedFlag must be set before the value is assigned, otherwise the value is
			     // stored in plain text.
			     if (this.EncryptedFlag == true)
				base.ParameterValue = Encryption.Encrypt(value);
			     else
				base.ParameterValue = value;
			}
		}
		#endregion
	}
	#endregion
}
