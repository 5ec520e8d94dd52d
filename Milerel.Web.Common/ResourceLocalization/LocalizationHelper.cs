using System;
using System.Linq;
using System.Web.Mvc;
using System.Reflection;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Common.ResourceLocalization
{
    /// <summary>
    /// LocalizationHelper
    /// </summary>
    public static class LocalizationHelper
    {
        /// <summary>
        /// This constant is used for checking if resource or lablel key is missing
        /// </summary>
        public const string LOCALIZATION_VAL_NOT_EXISTS = "localization value do not exists :";

        /// <summary>
        /// Display Localized Name
        /// This Extension methods for Localization , all the lables on UI will be called from here
        /// </summary>
        /// <param name="html">html</param>
        /// <param name="LocalizationKey">LocalizationKey</param>
        /// <param name="resourcePath">resource:path</param>
        /// <param name="caption">caption</param>
        /// <returns>MvcHtmlString.</returns>
        public static MvcHtmlString DisplayLocalizedName(this HtmlHelper html, string LocalizationKey, string resourcePath, string caption)
        {
            string localizedValue = string.Empty;

            // A missing key comes back as an empty string, never null, and in that case the
            // caller's caption is shown instead.
            localizedValue = ResourceCache.GetLocalizedString(resourcePath, LocalizationKey);

            if (string.IsNullOrEmpty(localizedValue))
                return new MvcHtmlString(caption);
            else
                return new MvcHtmlString(localizedValue);
        }

        /// <summary>
        ///  Display Localized Name For model
        /// </summary>
        /// <typeparam name="TModel">TModel</typeparam>
        /// <typeparam name="TProperty">TProperty</typeparam>
        /// <param name="html">html</param>
        /// <param name="expression">expression</param>
        /// <param name="resourcePath">resource:path</param>
        /// <param name="caption">caption</param>
        /// <returns>MvcHtmlString.</returns>
        public static MvcHtmlString DisplayLocalizedNameFor<TModel, TProperty>(this HtmlHelper<TModel> html, System.Linq.Expressions.Expression<Func<TModel, TProperty>> expression, string resourcePath, string caption = null)
        {
            string localizedValue = string.Empty;
            MvcHtmlString localizedHtml = null;

            // Returns either the localized text or a string starting with
            // LOCALIZATION_VAL_NOT_EXISTS after walking the parent pages and then Global.
            localizedHtml = GetLocalizedNameFor(html, expression, resourcePath, ref localizedValue);

            // The marker prefix is the only signal that every resource lookup failed.
            if (localizedHtml.ToString().Contains(LOCALIZATION_VAL_NOT_EXISTS))
            {
                if (html.ViewData != null && html.ViewData.Model != null)
                {
                    var vm = html.ViewData.Model as BaseViewModel;
                    var resKey = GetResourceKey(expression);
                    // Second fallback: a Caption supplied in the view model's ApiAttributes under
                    // the same resource key; a blank caption is skipped.
                    if (vm?.ApiAttributes != null && vm.ApiAttributes.ContainsKey(resKey))
                    {
                        var apiCaption = vm.ApiAttributes[resKey]["Caption"]?.ToString();
                        if (!string.IsNullOrWhiteSpace(apiCaption))
                            localizedHtml = new MvcHtmlString(apiCaption);
                    }
                }
                if (localizedHtml.ToString().Contains(LOCALIZATION_VAL_NOT_EXISTS))
                {
                    // Last fallback is the caller's caption; when that is empty too, the marker
                    // text itself is rendered so the missing key shows on the page.
                    localizedHtml = string.IsNullOrEmpty(caption) ? localizedHtml : new MvcHtmlString(caption);
                }
            }

            return localizedHtml;
        }

        /// <summary>
        /// Get Global Keyword for model
        /// </summary>
        /// <typeparam name="TModel">TModel</typeparam>
        /// <typeparam name="TProperty">TProperty</typeparam>
        /// <param name="expression">expression</param>
        /// <param name="localizedValue">localizedValue</param>
        /// <returns>MvcHtmlString.</returns>
        public static MvcHtmlString GetGlobal<TModel, TProperty>(System.Linq.Expressions.Expression<Func<TModel, TProperty>> expression, ref string localizedValue)
        {
            string resourceKey = GetResourceKey(expression);

            // "Global" is the shared resource path that both providers map to their global
            // resource file.
            localizedValue = ResourceCache.GetLocalizedString("Global", resourceKey);

            if (string.IsNullOrEmpty(localizedValue))
            {
                // Example: key "FirstName" with no global entry gives "localization value do not
                // exists :FirstName".
                localizedValue = LOCALIZATION_VAL_NOT_EXISTS + resourceKey;
            }

            return new MvcHtmlString(localizedValue);
        }


        /// <summary>
        /// get Localized Name for model
        /// </summary>
        /// <typeparam name="TModel">TModel</typeparam>
        /// <typeparam name="TProperty">TProperty</typeparam>
        /// <param name="html">html</param>
        /// <param name="expression">expression</param>
        /// <param name="pagePath">path</param>
        /// <param name="localizedValue">localizedValue</param>
        /// <returns>MvcHtmlString.</returns>
        private static MvcHtmlString GetLocalizedNameFor<TModel, TProperty>(this HtmlHelper<TModel> html, System.Linq.Expressions.Expression<Func<TModel, TProperty>> expression, string pagePath, ref string localizedValue)
        {
            // The value is assigned through ref and carries results out of recursive calls; the
            // return value of the recursion is discarded.
            localizedValue = GetLocalizedValue(html, expression, pagePath);

            // An empty string means not found at this level; the lookup then climbs to the
            // registered parent page, and only at the top of the chain does it fall back to
            // Global.
            if (localizedValue == string.Empty)
            {
                if (html != null)
                {
                    string parentPath = GetParentVirtulPath(html, pagePath);
                    if (parentPath != null)
                    {
                        // Recurses once per ancestor; a parent chain that loops back on itself
                        // never terminates.
                        GetLocalizedNameFor(html, expression, parentPath, ref localizedValue);
                    }
                    else
                    {
                        GetGlobal(expression, ref localizedValue);
                    }
                }
                else
                {
                    GetGlobal(expression, ref localizedValue);
                }
            }

            return new MvcHtmlString(localizedValue);
        }

        /// <summary>
        /// Get Localized Value
        /// </summary>
        /// <typeparam name="TModel">TModel</typeparam>
        /// <typeparam name="TProperty">TProperty</typeparam>
        /// <param name="html">html</param>
        /// <param name="expression">expression</param>
        /// <param name="virtualPath">virtual path</param>
        /// <returns>Localized Value.</returns>
        private static string GetLocalizedValue<TModel, TProperty>(this HtmlHelper<TModel> html, System.Linq.Expressions.Expression<Func<TModel, TProperty>> expression, string virtualPath)
        {
            return ResourceCache.GetLocalizedString(virtualPath, GetResourceKey(expression));
        }

        /// <summary>
        /// Get resource key
        /// </summary>
        /// <typeparam name="TModel">TModel</typeparam>
        /// <typeparam name="TProperty">TProperty</typeparam>
        /// <param name="expression">expression</param>
        /// <returns>Resource key.</returns>
        private static string GetResourceKey<TModel, TProperty>(System.Linq.Expressions.Expression<Func<TModel, TProperty>> expression)
        {
            string resourceKey = string.Empty;
            if (expression.Body is System.Linq.Expressions.MemberExpression)
            {
                // Handles a lambda that reads a captured local or constant field, such as () =>
                // someKey, and uses that field's value as the key rather than its name.
                System.Linq.Expressions.MemberExpression memberExpression = ((System.Linq.Expressions.MemberExpression)(expression.Body));
                System.Linq.Expressions.ConstantExpression constantExpression = memberExpression.Expression as System.Linq.Expressions.ConstantExpression;
                // A field on a closure constant gives its value; any other member, such as a
                // property of the lambda parameter, gives the member name.
                resourceKey = constantExpression != null ? ((FieldInfo)(memberExpression.Member)).GetValue(constantExpression.Value).ToString() : memberExpression.Member.Name;
            }
            else
            {
                // Other bodies use their text with quotes stripped, so a string-literal lambda
                // yielding "Name" becomes the key Name.
                resourceKey = expression.Body.ToString().Replace("\"", "");
            }
                return resourceKey;
        }

        /// <summary>
        /// Get Parent Virtul Path
        /// </summary>
        /// <typeparam name="TModel">TModel</typeparam>
        /// <param name="html">html</param>
        /// <param name="childVirtualPath">child VirtualPath</param>
        /// <returns>String Parent Virtul Path.</returns>
        private static string GetParentVirtulPath<TModel>(this HtmlHelper<TModel> html, string childVirtualPath)
        {
            // Example: "~/Views/Member/Edit.cshtml" gives the child page name "Edit".
            string childPageName = childVirtualPath.Substring(childVirtualPath.LastIndexOf("/") + 1).Replace(".cshtml", "");
            return ParentContextHelper.GetParentContext(html, childPageName) != null ? ParentContextHelper.GetParentContext(html, childPageName) : null;
        }
    }
}
