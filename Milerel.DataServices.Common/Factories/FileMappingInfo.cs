/*
 * Loads a map from API collection names to the property that holds a file path, read from
 * FileAttachmentPropertyMapping.xml in the bin folder. The static constructor fills it once before
 * the type is first used, and GetApiPropertyForAttachment looks names up in that dictionary. A
 * load failure is thrown out of the static constructor, so callers receive it wrapped in a
 * TypeInitializationException and the type cannot be used afterward.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Xml.Linq;
using Milerel.DataServices.Common.Helpers;
using Milerel.DataServices.Common;

namespace Milerel.DataServices.Common.Factories
{
    /// <summary>
    /// Maps the One-of Property to be used for File Attachment
    /// </summary>
    public class FileMappingInfo
    {
        /// <summary>
        /// Set only by the static constructor, and null until the file loads.
        /// </summary>
        private static Dictionary<string, string> PropMap = null;

        private static object syncLockPropMap = new object();
      
        static FileMappingInfo()
        {    
            if (PropMap == null)
            {
                lock (syncLockPropMap)
                {
                    if (PropMap == null)
                    {
                        // Read the mapping file to derive the file attachment property mapping
                        string fileName = Path.Combine(ReflectionHelper.GetBinFolderPath(), "FileAttachmentPropertyMapping.xml");
                        try
                        {
                            XDocument XmlDoc = XDocument.Load(fileName);
                            PropMap = new Dictionary<string, string>();

                            // Only PropertyMapping elements with both ApiCollection and
                            // PropertyForFilePath attributes are added; for example,
                            // ApiCollection="X" with PropertyForFilePath="Y" maps X to Y. A
                            // repeated ApiCollection value makes Dictionary.Add throw, and the
                            // catch below turns that into the load error.
                            XmlDoc.Descendants("PropertyMapping").ForEach(o =>
                            {
                                if (o.Attribute("ApiCollection") != null && o.Attribute("PropertyForFilePath") != null)
                                {
                                    PropMap.Add(o.Attribute("ApiCollection").Value, o.Attribute("PropertyForFilePath").Value);
                                }
                            });

                        }
                        catch (Exception e)
                        {
                            // The new exception carries only the original message text, not the
                            // original exception as an inner exception.
                            throw new Exception(string.Format("Unable to load {0}. Error:{1}", fileName, e.Message));
                        }
                    }
                }
            }
        }

        public static string GetApiPropertyForAttachment(string ApiCollectionName)
        {
            if (PropMap == null)
                throw new Exception("File Attachment API Property Mapping file is not available/loaded");

            string PropName;
            // For an unmapped name TryGetValue leaves PropName null, so the method returns null
            // instead of throwing.
            PropMap.TryGetValue(ApiCollectionName, out PropName);
            return PropName;
        }
    }
}
