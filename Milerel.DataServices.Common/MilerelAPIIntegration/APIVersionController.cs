/*
 * Decides whether the running Milerel API is new enough, or old enough, for a given release label.
 * Release data comes from an embedded XML resource in which Version elements hold Label elements
 * with Name and StartingBuildNumber attributes. That resource is parsed once and cached, like the
 * version list and both assembly versions. IsCompatible turns a label into a four-part Version
 * through its starting build number and compares it with a given version, and
 * GetFriendlyVersionName maps a version back to a label name.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;
using System.Diagnostics;
using Milerel.DataServices.Common.Helpers;

namespace Milerel.DataServices.Common.MilerelAPIIntegration
{
    /// <summary>
    /// Determines Version Compatibility amongst Data Services Assemblies and API
    /// </summary>
    public class APIVersionController
    {
        private static TypeConverter.StandardValuesCollection _availableAPIVersions;
        private static XDocument _apiVersionInfo = null;
        private static Version _currentAPIVersion;
        private static Version _DesignTimeAPIVersion;

        private static XDocument APIVersionInfo
        {
            get
            {
                _apiVersionInfo = _apiVersionInfo ?? XDocument.Parse(Properties.Resources.APIVersionInfo);
                return _apiVersionInfo;
            }
        }

        /// <summary>
        /// Gets the current version of the API.
        /// </summary>
        public static Version CurrentAPIVersion
        {
            get
            {
                if (_currentAPIVersion == null)
                {
                    var assemblyLocation = ReflectionHelper.GetBinFolderPath();
                    // The product version of TIMSS.API.Generated.dll in the bin folder is read
                    // once; new Version throws if that string is not a valid version.
                    _currentAPIVersion = new Version(FileVersionInfo.GetVersionInfo(Path.Combine(assemblyLocation, "TIMSS.API.Generated.dll")).ProductVersion);
                }

                return _currentAPIVersion;
            }
        }

        /// <summary>
        /// Gets version of API used at design time for Data Service
        /// </summary>
        public static Version DesignTimeAPIVersion
        {
            get
            {
                if (_DesignTimeAPIVersion == null)
                {
                    string assemblyLocation = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
                    // Reads the same file, but next to the executing assembly rather than in the
                    // bin folder.
                    _DesignTimeAPIVersion = new Version(FileVersionInfo.GetVersionInfo(Path.Combine(assemblyLocation, "TIMSS.API.Generated.dll")).ProductVersion);
                }

                return _DesignTimeAPIVersion;
            }
        }

        /// <summary>
        /// Gets the available Milerel API versions.
        /// </summary>
        /// <returns></returns>
        public static TypeConverter.StandardValuesCollection GetAvailableAPIVersions()
        {
            if (_availableAPIVersions == null)
            {
                // Label names come in document order, across every Version element.
                var versions = APIVersionInfo.Descendants("Label").Attributes("Name").Select(attribute => attribute.Value).ToArray();
                _availableAPIVersions = new TypeConverter.StandardValuesCollection(versions);
            }

            return _availableAPIVersions;
        }


        /// <summary>
        /// Determines whether the specified label is compatible with the current Milerel API version.
        /// </summary>
        /// <param name="label">The label.</param>
        /// <returns>
        ///   <c>true</c> if the current Milerel API version is at least the version of the specified label; otherwise, <c>false</c>.
        /// </returns>
        public static bool IsCompatible(string label)
        {
            return IsCompatible(label, CurrentAPIVersion);

        }

        public static bool IsCompatible(string label, Version CurrentVersion, bool isCeilingVersion = false)
        {
            if (string.IsNullOrEmpty(label))
            {
                throw new ArgumentNullException("Milerel API version label is null or empty");
            }

            // The label is uppercased before lookup, so Name attributes in the resource must match
            // in uppercase. An unknown label gets build number "0".
            label = label.ToUpper().Trim();

            string buildNumber = GetBuildNumberForLabel(label);

            if (label.Contains("SP"))
            {
                label = label.Substring(0, label.IndexOf("SP")).Trim();
            }

            label = label + "." + buildNumber;

            // With isCeilingVersion the test is reversed: the given version must not exceed the
            // label's version.
            if (!isCeilingVersion)
                return CurrentVersion.CompareTo(new Version(label)) >= 0;
            else
                return CurrentVersion.CompareTo(new Version(label)) <= 0;

        }

        /// <summary>
        /// Gets the build number for label.
        /// </summary>
        /// <param name="label">The label.</param>
        /// <returns></returns>
        private static string GetBuildNumberForLabel(string label)
        {
            string buildNumber = "0";

            // SingleOrDefault throws when the same label name appears more than once.
            var attribute = APIVersionInfo.Descendants("Label").Attributes("Name").Where((xe) => xe.Value == label).SingleOrDefault();
            if (attribute != null)
            {
                buildNumber = attribute.Parent.Attribute("StartingBuildNumber").Value;
            }

            return buildNumber;
        }

        public static string GetFriendlyVersionName(Version version)
        {
            string friendlyName = string.Empty;
            string strVersion = version.Major + "." + version.Minor + "." + version.Build;
            
            XAttribute verAttribute = APIVersionInfo.Descendants("Version").Attributes("Name").Where((xe) => xe.Value == strVersion).SingleOrDefault();
            if (verAttribute != null)
            {
                foreach (var lblVer in verAttribute.Parent.Elements())
                {
                    XAttribute buildNumberAtt = lblVer.Attributes("StartingBuildNumber").SingleOrDefault();
                    XAttribute NameAtt = lblVer.Attributes("Name").SingleOrDefault();
                    if (buildNumberAtt != null && NameAtt != null && !string.IsNullOrEmpty(buildNumberAtt.Value) && !string.IsNullOrEmpty(NameAtt.Value))
                    {
                        if (int.Parse(buildNumberAtt.Value) > version.Revision)
                        {
                            break;
                        }
                        friendlyName = NameAtt.Value;
                    }
                }
            }
            if (!string.IsNullOrEmpty(friendlyName))
            {
                return friendlyName;
            }
            return strVersion;
        }
    }
}
