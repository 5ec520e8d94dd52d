/*
 * Renders a partial view for part of the current model while carrying an HTML field name prefix,
 * so inputs in the partial post back under the parent's property path. PartialFor builds that
 * prefix from the expression and the current prefix, and RenderPartial takes a prefix as given;
 * both build view data from the current view data with only the template info replaced.
 */
using System;
using System.Web.Mvc;
using System.Web.Mvc.Html;
using System.Linq.Expressions;

namespace Milerel.Web.App.Framework
{
    public static class HelperExtensions
    {
        public static MvcHtmlString PartialFor<TModel, TProperty>(this HtmlHelper<TModel> helper,Expression<Func<TModel, TProperty>> expression, string partialViewName)
        {
            // For m => m.Address.City this yields "Address.City".
            string expressionText = ExpressionHelper.GetExpressionText(expression);
            TProperty model = expression.Compile()(helper.ViewData.Model);

            // Deal properly with things like ASP.NET IDs and MVC collection bindings
            var prefix = helper.ViewData.TemplateInfo.HtmlFieldPrefix;
            // With an outer prefix of "Order" the result is "Order.Address.City"; an empty prefix
            // leaves the expression text alone so no leading dot appears.
            if (prefix != "")
                expressionText = prefix + "." + expressionText; //If HtmlFieldPrefix is not empty add it to the start of the string = "prefix.myProperty"

            // Built from the current view data so other entries remain visible to the partial,
            // while the new prefix changes the names of the fields it renders.
            ViewDataDictionary newViewData = new ViewDataDictionary(helper.ViewData)
            {
                TemplateInfo = new TemplateInfo
                {
                    HtmlFieldPrefix = expressionText
                }
            };
            
            return helper.Partial(partialViewName, model, newViewData);
        }

        public static void RenderPartial(this HtmlHelper helper, string partialViewName, object model, string prefix)
        {
            ViewDataDictionary vd = new ViewDataDictionary(helper.ViewData)
            {
                TemplateInfo = new TemplateInfo()
                {
                    HtmlFieldPrefix = prefix
                }
            };
            helper.RenderPartial(partialViewName,model,vd);
        }
    }

}
