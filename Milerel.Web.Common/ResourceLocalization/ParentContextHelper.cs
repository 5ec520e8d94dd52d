/*
 * Keeps a per-request map from child view keys to parent page paths in RouteData.Values under
 * "ParentContext", so localization can walk from a partial view up to the page that hosts it.
 * SetParentContext creates the map on first use and records a mapping. GetParentContext looks up a
 * parent by page name.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web.Mvc;

namespace Milerel.Web.Common.ResourceLocalization
{
    /// <summary>
    /// ParentContextHelper class
    /// </summary>
    public static class ParentContextHelper
    {
        /// <summary>
        /// Set Parent Context
        /// </summary>
        /// <param name="html">html</param>
        /// <param name="childContextKey">childContextKey</param>
        /// <param name="parentPage">parentPage</param>
        /// <returns>MvcHtmlString.</returns>
        public static MvcHtmlString SetParentContext(this HtmlHelper html, string childContextKey, string parentPage)
        {
            Dictionary<string, string> parentContext = null;
            if (!html.ViewContext.RouteData.Values.ContainsKey("ParentContext"))
            {
                parentContext = new Dictionary<string, string>();
                html.ViewContext.RouteData.Values.Add("ParentContext", parentContext);
            }
            else
            {
                parentContext = (Dictionary<string, string>)html.ViewContext.RouteData.Values["ParentContext"];
            }

            if (parentContext != null)
            {
                // The first mapping for a key wins; later calls with the same key leave it
                // unchanged.
                if (!parentContext.ContainsKey(childContextKey))
                {
                    parentContext.Add(childContextKey, parentPage);
                }
            }
            // Returns empty markup, so a view can call it inline without emitting anything.
            return new MvcHtmlString(string.Empty);
        }

        /// <summary>
        /// Get Parent Context
        /// </summary>
        /// <param name="html">html</param>
        /// <param name="childPageName">child PageName</param>
        /// <returns>string.</returns>
        public static string GetParentContext(this HtmlHelper html, string childPageName)
        {
            if (html.ViewContext.RouteData.Values.ContainsKey("ParentContext"))
            {
                Dictionary<string, string> parentContext = (Dictionary<string, string>)html.ViewContext.RouteData.Values["ParentContext"];
                if (parentContext != null)
                {
                    foreach (var key in parentContext.Keys)
                    {
                        // This is a case-sensitive substring match: the child name "Phone" matches
                        // the key "AddPhone". When several keys match, whichever the dictionary
                        // enumerates first is returned.
                        if (key.Contains(childPageName))
                        {
                            return parentContext[key];
                        }
                    }
                }
            }
            return null;
        }
    }
}
