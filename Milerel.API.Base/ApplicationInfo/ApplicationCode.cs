namespace Milerel.API.Base.ApplicationInfo
{
	using System;
	using System.Data;
	using System.Runtime.Serialization;
	using System.Runtime.Serialization.Formatters.Binary;

	using TIMSS;
	using TIMSS.Common;
	using Functions = TIMSS.Common.Functions;
	using TIMSS.Interfaces;
	using TIMSS.Enumerations;
	using TIMSS.Server.BusinessMessages.FileUploadDownload;
	
	using Milerel.API.Core;
	using Milerel.API.Generated.ApplicationInfo;


	#region Business Object

	/// <summary>
	/// This class defines the Custom Business Object Methods for <c>ApplicationCode</c>
	/// Use this file to define any code that is specific to your custom implementation.
	/// It is recommended that you do not add any custom code to the MyGeneration code area of this file.
	/// It is recommended that you do not change the name of this class.
	/// </summary>
	[Serializable()]
	public class ApplicationCode : Milerel.API.Generated.ApplicationInfo.ApplicationCode
	{
		#region Constructors

		public ApplicationCode(SerializationInfo info, StreamingContext context)
			: base(info, context)
		{
		}

		/// <summary>
		/// ApplicationCode
		/// </summary>
		public ApplicationCode()
			: base()
		{
		}

		/// <summary>
		/// ApplicationCode
		/// </summary>
		/// <param name="Container">Owning collection</param>
		public ApplicationCode(BusinessObjectCollection Container)
			: base(Container)
		{
		}

		/// <summary>
		/// ApplicationCode
		/// </summary>
		/// <param name="Container">Owning collection</param>
		/// <param name="Row">Data row</param>
		public ApplicationCode(BusinessObjectCollection Container, DataRow Row)
			: base(Container, Row)
		{
		}

		/// <summary>
		/// ApplicationCode
		/// </summary>
		/// <param name="Schema">Schema</param>
		public ApplicationCode(Schema Schema)
			: base(Schema)
		{
		}
		#endregion
        #region Properties

        #endregion
		#region Methods
		/// <summary>
		/// Attaches an image file to this code, creating its IMAGE resource the first time; the
		/// file is only uploaded by the resources' AfterSave handler once it is saved.
		/// </summary>
		public override void AddResource(string FilePath)
		{
			Milerel.API.Generated.ApplicationInfo.ApplicationType oAppType = null;
			Milerel.API.Generated.ApplicationInfo.ApplicationResource tempRes = null;
			// A parent ApplicationType takes precedence over the ApplicationType property; in
			// either case nothing happens unless that type allows images.
			if (ParentObject!=null && ParentObject is Milerel.API.Generated.ApplicationInfo.ApplicationType)
			{
				oAppType = (Milerel.API.Generated.ApplicationInfo.ApplicationType)ParentObject;

				if (oAppType.AllowImageFlag == true)
				{
					tempRes = ResourceInfo;
					if (tempRes == null)
					{
						tempRes = (Milerel.API.Generated.ApplicationInfo.ApplicationResource)base.Children["ResourceInfo"].Add();
						// The code's ResourceId is taken from the new child row so that the two
						// stay linked when they are saved.
						ResourceId = Convert.ToInt32(tempRes.ResourceId);
						tempRes.UploadRoot = UploadResourceType.PROFILE.ToString();
						tempRes.SystemFlag = true; 
						tempRes.FixedNameFlag = true;
						tempRes.OverridableFlag = true;
						tempRes.ResourceTypeCode = "IMAGE";
					}

					tempRes.FullLocalPath = FilePath;
					tempRes.ImageResizeCode = oAppType.ImageResizeCode;
					tempRes.set_ReadOnly("FileName", false);
					tempRes.FileName = System.IO.Path.GetFileName(FilePath);
					tempRes.Subfolder = Subsystem + "_" + Type;
					tempRes.set_ReadOnly("FileName", true);
					tempRes.IsFileUploadRequired = true;
				}
			}
			else if (ApplicationType != null)
			{
				if (ApplicationType.AllowImageFlag == true)
				{
					tempRes = ResourceInfo;
					if (tempRes == null)
					{
						tempRes = (Milerel.API.Generated.ApplicationInfo.ApplicationResource)base.Children["ResourceInfo"].Add();
						ResourceId = Convert.ToInt32(tempRes.ResourceId);
						tempRes.UploadRoot = UploadResourceType.PROFILE.ToString();
						tempRes.SystemFlag = true; 
						tempRes.FixedNameFlag = true;
						tempRes.OverridableFlag = true;
						tempRes.ResourceTypeCode = "IMAGE";
					}

                    tempRes.FullLocalPath = FilePath;
					tempRes.ImageResizeCode = ApplicationType.ImageResizeCode;
					// FileName is read-only on the resource, so it is unlocked only long enough to
					// set it and is then locked again.
					tempRes.set_ReadOnly("FileName", false);
					tempRes.FileName = System.IO.Path.GetFileName(FilePath);
					// Example: Subsystem "ORD" and Type "PRODUCT_CATEGORY" give the subfolder
					// "ORD_PRODUCT_CATEGORY".
					tempRes.Subfolder = Subsystem + "_" + Type;
					tempRes.set_ReadOnly("FileName", true);

					tempRes.IsFileUploadRequired = true;
				}
			}
		}

		/// <summary>
		/// Once the code is deleted, the uploaded file is queued for removal from the server; the
		/// link is cleared whether or not a resource exists.
		/// </summary>
		public override void DeleteResource()
		{
			if (ResourceInfo != null)
			{
				if (ObjectState == BusinessObjectState.Deleted || ObjectState == BusinessObjectState.LostOrphan)
				{
					AddAppServerResourceToBeDeleted(UploadResourceType.PROFILE, ResourceInfo.Subfolder, ResourceInfo.FileName); 
				}
			}
			
			SetNull("ResourceId");
		}

        #region Get Commands
        public override IRequestSet GetCommands()
        {
            // first let's get the base commands
            IRequestSet oCommands = base.GetCommands();

            // for category images, we need to update the table PRODUCT_CATEGORY with the resource
            if (get_IsPropertyValueChanged("ResourceId") && Subsystem == "ORD" && Type == "PRODUCT_CATEGORY")
            {
                // The category update is added after the base commands, so it runs after the
                // resource row has been written.
                oCommands.Add(UpdateProductCategory());
            }
            return oCommands;
        }

        /// <summary>
        /// Writes the resource id into PRODUCT_CATEGORY for the category whose code equals this
        /// Code; ResourceInfo must not be null when it is called.
        /// </summary>
        public virtual IRequest UpdateProductCategory()
        {
            DataAccess.UpdateRequest oWebSurvRequest = new DataAccess.UpdateRequest();

            oWebSurvRequest.TableName = "PRODUCT_CATEGORY";
            oWebSurvRequest.AddColumn("RESOURCE_ID", ResourceInfo.ResourceId);
            oWebSurvRequest.AddCondition("CATEGORY = " + Functions.QuoteString(Code));

            return oWebSurvRequest;
        }
        #endregion
		#endregion
	}
	#endregion
}
