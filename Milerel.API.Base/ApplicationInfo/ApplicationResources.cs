namespace Milerel.API.Base.ApplicationInfo
{
	using System;
	using System.Linq;
	using System.Globalization;
	using System.Runtime.Serialization;
	using System.Runtime.Serialization.Formatters.Binary;

	using TIMSS;
	using TIMSS.Common;
	using TIMSS.Interfaces;
	using TIMSS.Enumerations;
	using TIMSS.SqlObjects;
	using TIMSS.Server;
	using TIMSS.Server.BusinessMessages.FileUploadDownload;
	
	using Milerel.API.Core;


	#region Business Object
	/// <summary>
	/// This class defines the Custom Business Object Methods for <c>ApplicationResources</c>
	/// Use this file to define any code that is specific to your custom implementation.
	/// It is recommended that you do not add any custom code to the MyGeneration code area of this file.
	/// </summary>
	[Serializable()]
	public class ApplicationResources: Milerel.API.Generated.ApplicationInfo.ApplicationResources
	{

		#region Constructors

		/// <summary>
		/// Deserialized collections subscribe to AfterSave too, so a collection rebuilt from a
		/// stream still uploads pending files after its next save.
		/// </summary>
		public ApplicationResources(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		 base.AfterSave += new BusinessObjectCollection.AfterSaveEventHandler(ApplicationResources_AfterSave);
		}

		#region Constructors

		/// <summary>
		/// ApplicationResources
		/// </summary>
		public ApplicationResources()
			: base()
		{
			base.AfterSave += new BusinessObjectCollection.AfterSaveEventHandler(ApplicationResources_AfterSave);
		}

		/// <summary>
		/// ApplicationResources
		/// </summary>
		/// <param name="UserId">SecurityInfo.UserId</param>
		/// <param name="OrgId">OrgUnit.OrgId</param>
		/// <param name="OrgUnitId">OrgUnit.OrgUnitId</param>
		public ApplicationResources(string UserId, string OrgId, string OrgUnitId)
			: base(UserId, OrgId, OrgUnitId)
		{
			base.AfterSave += new BusinessObjectCollection.AfterSaveEventHandler(ApplicationResources_AfterSave);
		}

		/// <summary>
		/// ApplicationResources
		/// </summary>
		/// <param name="Name">Collection name</param>
		/// <param name="ParentObject">Parent business object</param>
		public ApplicationResources(string Name, BusinessObject ParentObject)
			: base(Name, ParentObject)
		{
			base.AfterSave += new BusinessObjectCollection.AfterSaveEventHandler(ApplicationResources_AfterSave);
		}
		#endregion

		#endregion

		#region Event handlers
		/// <summary>
		/// Event handler for After Save event on Resources
		/// </summary>
		/// <param name="SaveSuccessful">True if the save succeeded</param>
		public virtual void ApplicationResources_AfterSave(Boolean SaveSuccessful)
		{
            // Nothing is uploaded when the save failed, so a resource row never points at a file
            // that was sent for a record that was not stored.
            if (SaveSuccessful)
            {
                foreach (Generated.ApplicationInfo.ApplicationResource item in this)
                {
                    string Result = "";
                    // Only items flagged by AddResource are uploaded; the flag is cleared below
                    // once the upload succeeds, so a later save does not send the same file again.
                    if (item.IsFileUploadRequired == true)
                    {
                        UploadResourceType rtype;
                        if (item.UploadRoot == UploadResourceType.PROFILE.ToString())
                        {
                            rtype = UploadResourceType.PROFILE;
                        }
                        else if (item.UploadRoot == UploadResourceType.APP_CONFIG.ToString())
                        {
                            rtype = UploadResourceType.APP_CONFIG;
                        }
                        else
                        {
                            // Any UploadRoot other than APP_CONFIG, including null or an unknown
                            // name, is uploaded under PROFILE.
                            rtype = UploadResourceType.PROFILE;
                        }
                        Result = ThirdPartyInterfaces.FileOperation.UploadFile(BusinessContext, rtype, item.FullLocalPath, item.Subfolder.ToString(CultureInfo.InvariantCulture), true);

                        // Success is detected by matching this text in the returned message; any
                        // other result leaves IsFileUploadRequired set, so the next successful
                        // save tries the upload again.
                        if (Result.Contains("has successfully been uploaded"))
                        {
                            try
                            {
                                // A local file that cannot be deleted is ignored on purpose,
                                // because the upload has already succeeded and the flag must still
                                // be cleared.
                                System.IO.File.Delete(item.FullLocalPath);
                            }
                            catch (Exception)
                            {
                            }

                            item.IsFileUploadRequired = false;
                        }
                    }
                }
            }
		}
		#endregion
		#region Properties

		#endregion

		#region Methods

		#endregion

	}
	#endregion
}
