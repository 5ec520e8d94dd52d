using System.Collections.Generic;

namespace Milerel.Web.Common.ResourceLocalization
{
    /// <summary>
    /// A source of localized text: the key/value pairs for one view path, or for "Global".
    /// </summary>
    public interface IResourceProvider
    {
        Dictionary<string, string> GetResources(string virtualPath);
    }
}
