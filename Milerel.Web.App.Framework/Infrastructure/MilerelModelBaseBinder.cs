/*
 * Binds form data with empty strings kept as empty strings rather than null. When the target type
 * is exactly BaseIssueViewModel it reads the posted IssueType value to create the matching derived
 * issue view model, so fields of that derived class bind too. If the value is missing, the type
 * cannot be found or it cannot be created, it falls back to default creation of the declared type.
 */
using Milerel.Logging;
using Milerel.Web.Common;
using System;
using System.Web.Mvc;

namespace Milerel.Web.App.Framework.Infrastructure
{
    public class MilerelModelBaseBinder : DefaultModelBinder
    {
        private static Logger _logger = LogManager.GetCurrentClassLogger();

        public override object BindModel(ControllerContext controllerContext, ModelBindingContext bindingContext)
        {
            // The default binder turns posted empty strings into null; turning this off makes an
            // empty text field bind as "".
            bindingContext.ModelMetadata.ConvertEmptyStringToNull = false;
            return base.BindModel(controllerContext, bindingContext);
        }

        protected override object CreateModel(ControllerContext controllerContext, ModelBindingContext bindingContext, Type modelType)
        {

            // Only the exact base type takes this path; properties declared as a derived issue
            // type bind normally.
            if (modelType.FullName == "Milerel.Web.Models.Shared.ValidationIssues.BaseIssueViewModel")
            {
                // The type name is read from the model's own prefix, so for ModelName "Issues[0]"
                // the value comes from "Issues[0].IssueType".
                ValueProviderResult valueProvider = bindingContext.ValueProvider.GetValue(bindingContext.ModelName + ".IssueType");
                if (valueProvider != null)
                {
                    string issueType = (string)valueProvider.ConvertTo(typeof(string));
                    _logger.Debug("ModelBinder.CreateModel: figuring out validation issue type for: " + issueType);
                    // For example, an IssueType of "Address" resolves to
                    // Milerel.Web.Models.Shared.ValidationIssues.AddressIssueViewModel in the
                    // Milerel.Web.Models.Shared assembly.
                    string issueTypeName = string.Format("Milerel.Web.Models.Shared.ValidationIssues.{0}IssueViewModel, Milerel.Web.Models.Shared", issueType);
                    _logger.Debug("ModelBinder.CreateModel: trying to find type: " + issueTypeName);
                    // Passing false returns null instead of throwing when the type is not found,
                    // and the assembly-qualified name makes the lookup search that assembly.
                    Type issueModelType = Type.GetType(issueTypeName, false);
                    if (issueModelType == null)
                    {
                        _logger.Error("ERROR: could not find validation issue type for (IssueType): " + issueType + " with type name: " + issueTypeName);
                        return base.CreateModel(controllerContext, bindingContext, modelType);
                    }
                    _logger.Debug("ModelBinder.CreateModel: Identified validation issue type: " + issueModelType.ToString() + " with type name: " + issueTypeName);
                    try
                    {
                        _logger.Debug("ModelBinder.CreateModel: creating instance of type: " + issueTypeName);
                        object obj = Activator.CreateInstance(issueModelType);
                        // Swapping the metadata to the derived type makes the default binder fill
                        // that type's properties, not only those on the base type.
                        bindingContext.ModelMetadata = ModelMetadataProviders.Current.GetMetadataForType(() => obj, issueModelType);
                        return obj;
                    }
                    catch (Exception ex)
                    {
                        _logger.Error("ERROR: could not create instance of type : " + issueTypeName, ex);
                        // A type that exists but cannot be created also falls back to the declared
                        // type.
                        return base.CreateModel(controllerContext, bindingContext, modelType);
                    }
                }
            }

            return base.CreateModel(controllerContext, bindingContext, modelType);
        }
    }
}
