using Milerel.API.Base.CustomerInfo;
using System;
using System.Globalization;
using System.IO;
using TIMSS.Enumerations;

namespace Milerel.Web.UI.Action.Test
{
    [Microsoft.VisualStudio.TestTools.UnitTesting.TestClass]
    public class ContactTrackingTest
    {

        [Microsoft.VisualStudio.TestTools.UnitTesting.ClassInitialize]
		public static void ClassInit(Microsoft.VisualStudio.TestTools.UnitTesting.TestContext context) {
            // Code to execute during class initialize
            Console.WriteLine("ContactTrackingTest - Class Initialize - Start");
            Console.WriteLine("ContactTrackingTest - Class Initialize - End");
        }

		[Microsoft.VisualStudio.TestTools.UnitTesting.TestInitialize]
		public void TestInit() {
            // Code to execute during test initialize
            Console.WriteLine("ContactTrackingTest - Test Initialize - Start");
            Console.WriteLine("ContactTrackingTest - Test Initialize - End");
        }

		[Microsoft.VisualStudio.TestTools.UnitTesting.TestCleanup]
		public void TestCleanup() {
            // Code to execute during test cleanup
            Console.WriteLine("ContactTrackingTest - Test Cleanup - Start");
            Console.WriteLine("ContactTrackingTest - Test Cleanup - End");
        }


        /// <summary>
        /// Creates the contact tracking activity document() function test.
        /// </summary>
        [Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod]

		public void ContactTrackingActivity_CreateActivityDocumentSerialize_Test()
		{
			//Test Initialization
            Console.WriteLine("ContactTrackingActivity Test - ContactTrackingActivity_CreateActivity_Test - Start");



            //Local Initialization
			string saveMessage = string.Empty;
			//Create a new contact tracking activity
			// Get a BOC for Contact Authorized Person 
			var contactTrackingActivitiesBOC = (Milerel.API.Base.CustomerInfo.ContactTrackingActivities)Milerel.Global.GetCollection(UnitTestContext.Context, NamespaceEnum.CustomerInfo, "ContactTrackingActivities");

			Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(contactTrackingActivitiesBOC != null, "ContactTrackingActivities collection is empty");


			// The new activity is added to the collection but not saved, so this test only checks
			// in-memory state and session round-tripping.
			ContactTrackingActivity newContactTracking = (ContactTrackingActivity)contactTrackingActivitiesBOC.Add();
            newContactTracking.MasterCustomerId = "COTTONWOOD";
            newContactTracking.SubCustomerId = 0;
            newContactTracking.CallTopicCode = "EXHIBIT";
			newContactTracking.ActivityDate = DateTime.Now;
			newContactTracking.FollowupDate = System.DateTime.Now.AddDays(7);
			newContactTracking.FollowupActionDate = System.DateTime.Now.AddDays(7);

			string newFile = this.GetTempFile("txt");
			string uploadNewFilename = Path.GetFileName(newFile);
			// Creating the document marks it for upload; the flag must survive the session round
			// trip below, since the later save in a separate request depends on it.
			newContactTracking.CreateActivityDocument(newFile, uploadNewFilename);

			Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(newContactTracking.ActivityDocs[0].IsFileUploadRequired, "The FileUploadRequired is not set to true;");

			//Save it to sessiong and get it back
			string sessionKey = "SessionKey" + newContactTracking.CustomerActivityId;
			ActionHandler.SetBOCToSession<ContactTrackingActivities>(sessionKey, contactTrackingActivitiesBOC);
            contactTrackingActivitiesBOC = ActionHandler.GetBOCFromSession<ContactTrackingActivities>(sessionKey);
			Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(contactTrackingActivitiesBOC[0].ActivityDocs[0].IsFileUploadRequired, "The FileUploadRequired is not set to true;");


			//End
            Console.WriteLine("ContactTrackingActivity Test - ContactTrackingActivity_CreateActivity_Test - End");
        }

        [Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod]
		public void ContactTrackingActivity_CreateActivityDocument_Test()
		{
			//Test Initialization
			Console.WriteLine("ContactTrackingActivity Test - ContactTrackingActivity_CreateActivity_Test - Start");

			//Local Initialization
			string saveMessage = string.Empty;

			//Create a new contact tracking activity
			// Get a BOC for Contact Authorized Person 
			var contactTrackingActivitiesBOC = (Milerel.API.Generated.CustomerInfo.ContactTrackingActivities)Milerel.Global.GetCollection(UnitTestContext.Context, NamespaceEnum.CustomerInfo, "ContactTrackingActivities");
			Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(contactTrackingActivitiesBOC != null, "ContactTrackingActivities collection is empty");
			// This test uses the generated collection type, while the session reads back the base
			// type; the round trip must preserve the object across both.
			var newContactTracking = contactTrackingActivitiesBOC.Add();
			newContactTracking.MasterCustomerId = "COTTONWOOD";
			newContactTracking.SubCustomerId = 0;
			newContactTracking.CallTopicCode = "EXHIBIT";
			newContactTracking.ActivityDate = DateTime.Now;
			newContactTracking.FollowupDate = System.DateTime.Now.AddDays(7);
			newContactTracking.FollowupActionDate = System.DateTime.Now.AddDays(7);

			string newFile = this.GetTempFile("txt");
			string uploadNewFilename = Path.GetFileName(newFile);
			Milerel.API.Generated.CustomerInfo.CustomerActivityDocument newActivityDocument = newContactTracking.CreateActivityDocument(newFile, uploadNewFilename);
			//Save it to session and get it back
			string sessionKey = "SessionKey" + newContactTracking.CustomerActivityId;
			ActionHandler.SetBOCToSession<Milerel.API.Generated.CustomerInfo.ContactTrackingActivities>(sessionKey, contactTrackingActivitiesBOC);
			contactTrackingActivitiesBOC = ActionHandler.GetBOCFromSession<ContactTrackingActivities>(sessionKey);

			//Save
			Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(contactTrackingActivitiesBOC.Save(), "Could not save Contact Tracking Activity after adding new contact tracking record.");

			//Check if the Resource File is created on the server
			Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(ThirdPartyInterfaces.FileOperation.ResourceFileExist(TIMSS.Server.BusinessMessages.FileUploadDownload.UploadResourceType.CustomerActivityDocument, newActivityDocument.DocumentDescription, ref saveMessage, newActivityDocument.CustomerActivityId.ToString(CultureInfo.InvariantCulture)), "Resource file is not uploaded to server after adding the new contract tracking record.");

			//Now download the file and see if we are able to locate the file.
			byte[] fileContent = ThirdPartyInterfaces.FileOperation.DownLoadFile(TIMSS.Server.BusinessMessages.FileUploadDownload.UploadResourceType.CustomerActivityDocument, newActivityDocument.DocumentDescription, newActivityDocument.CustomerActivityId.ToString(CultureInfo.InvariantCulture));
			Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(fileContent != null, "The file not downloaded from server.");
			//Create a local temp file with the contents
			Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(CreateFileInTemp(newActivityDocument.DocumentUploadPath, fileContent), "Cannot create a local temp file.");
			// The id is captured after the save so the collection can be reloaded from the
			// database by the stored id.
			long newActivityId = newContactTracking.CustomerActivityId;

			// Reloading discards the session copy, proving the second document is added to a
			// persisted activity rather than an in-memory one.
			contactTrackingActivitiesBOC = (Milerel.API.Generated.CustomerInfo.ContactTrackingActivities)Milerel.Global.GetCollection(UnitTestContext.Context, NamespaceEnum.CustomerInfo, "ContactTrackingActivities");
			Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(contactTrackingActivitiesBOC != null, "ContactTrackingActivities collection is empty");
			contactTrackingActivitiesBOC.Filter.Add("CustomerActivityId", newActivityId.ToString(CultureInfo.InvariantCulture));
			contactTrackingActivitiesBOC.Fill();
			Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(contactTrackingActivitiesBOC.Count == 1, "Failed to fill the CustomerCommunications collection.");
			newContactTracking = contactTrackingActivitiesBOC[0];

			//Add another document to the activity
			newActivityDocument = newContactTracking.CreateActivityDocument(newFile, uploadNewFilename);

			//Save it to session and get it back
			ActionHandler.SetBOCToSession<Milerel.API.Generated.CustomerInfo.ContactTrackingActivities>(sessionKey, contactTrackingActivitiesBOC);
			contactTrackingActivitiesBOC = ActionHandler.GetBOCFromSession<ContactTrackingActivities>(sessionKey);

			//Save
			Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(contactTrackingActivitiesBOC.Save(), "Could not save Contact Tracking Activity after deleting document record.");

			//Reload the ontact tracking collection
			contactTrackingActivitiesBOC = (Milerel.API.Generated.CustomerInfo.ContactTrackingActivities)Milerel.Global.GetCollection(UnitTestContext.Context, NamespaceEnum.CustomerInfo, "ContactTrackingActivities");
			Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(contactTrackingActivitiesBOC != null, "ContactTrackingActivities collection is empty");
			contactTrackingActivitiesBOC.Filter.Add("CustomerActivityId", newActivityId.ToString(CultureInfo.InvariantCulture));
			contactTrackingActivitiesBOC.Fill();
			Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(contactTrackingActivitiesBOC.Count == 1, "Failed to fill the CustomerCommunications collection.");
			newContactTracking = contactTrackingActivitiesBOC[0];

			// Expand()[0] takes the first stored document, which may be either of the two added,
			// and deletes it; the final check looks for that document's resource.
			newActivityDocument = contactTrackingActivitiesBOC[0].ActivityDocs.Expand()[0];
			long actvityDocumntId = newActivityDocument.CustomerActivityDocumentId;
			newContactTracking.DeleteActivityDocument(actvityDocumntId);


			//Save it to session and get it back
			ActionHandler.SetBOCToSession<Milerel.API.Generated.CustomerInfo.ContactTrackingActivities>(sessionKey, contactTrackingActivitiesBOC);
			contactTrackingActivitiesBOC = ActionHandler.GetBOCFromSession<Milerel.API.Base.CustomerInfo.ContactTrackingActivities>(sessionKey);

			//Save
			Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(contactTrackingActivitiesBOC.Save(), "Could not save Contact Tracking Activity after deleting document record.");

			//Check if the Resource File is deleted from the server
			Microsoft.VisualStudio.TestTools.UnitTesting.Assert.IsTrue(!ThirdPartyInterfaces.FileOperation.ResourceFileExist(TIMSS.Server.BusinessMessages.FileUploadDownload.UploadResourceType.CustomerActivityDocument, newActivityDocument.DocumentDescription, ref saveMessage, newActivityDocument.CustomerActivityId.ToString(CultureInfo.InvariantCulture)), "Resource file is not deleted from server after deleting document record.");

			//End
			Console.WriteLine("ContactTrackingActivity Test - ContactTrackingActivity_CreateActivity_Test - End");
		}


		/// <summary>
		/// Returns false instead of throwing on null content, an empty path or any IO error, so
		/// callers see failure only through the return value.
		/// </summary>
		private bool CreateFileInTemp(string LocalFullPath, byte[] content)
		{
			//Create a local temp file with the contents
			if (content == null || string.IsNullOrEmpty(LocalFullPath))
			{
				return false;
			}
			try
			{
				// The existing file is removed first so the write starts from an empty file;
				// File.Delete does not throw when the file is missing.
				File.Delete(LocalFullPath);
				FileStream objfilestream = new FileStream(LocalFullPath, FileMode.Create, FileAccess.Write);
				BinaryWriter objbinarywrite = new BinaryWriter(objfilestream);
				// Seeking to the end of a file just created with FileMode.Create is position zero,
				// so the content is written from the start.
				objbinarywrite.BaseStream.Seek(0, SeekOrigin.End);
				objbinarywrite.Write(content);
				objbinarywrite.Close();
				return true;
			}
			catch
			{
				return false;
			}
		}

		/// <summary>
		/// Loops until it creates a new file under the temp folder named by a fresh GUID plus the
		/// extension, e.g. "&lt;guid&gt;.txt"; the file is left on disk after the test.
		/// </summary>
		private string GetTempFile(string fileExtension)
		{
			string tempFullPath = string.Empty;

			while (true)
			{
				string tempFileName = string.Format("{0}.{1}", System.Guid.NewGuid().ToString(), fileExtension);
				tempFullPath = System.IO.Path.Combine(System.IO.Path.GetTempPath(), tempFileName);

				// Does file exist in temp?
				// NOTE: This is a poor way to check for uniqueness - but simple enough and GUID should minimize potential collision
				if (!System.IO.File.Exists(tempFullPath))
				{
					try
					{
						// Looks like it's unique, let's "touch" the file so that it is no longer unique
						// NOTE: Another process could actually create the file - but once again, GUID collision
						using (System.IO.StreamWriter sw = new System.IO.StreamWriter(tempFullPath))
						{
							// The file gets one line of text so the upload has non-empty content.
							sw.WriteLine("Your error message");
							sw.Flush();
							sw.Close();
						}
						break;
					}
					catch (Exception)
					{
						// silently try to create another file
						continue;
					}
				}
			}

			return tempFullPath;
		}
	}
}
