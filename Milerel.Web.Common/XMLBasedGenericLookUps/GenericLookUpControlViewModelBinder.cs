/*
 * MVC model binder that builds GenericLookUpViewModel by hand and hands every other type to the
 * default binder. It scans the posted form keys first at the root and then under each level of the
 * model name's prefix. It sets writable properties of simple type from matching values, and it
 * records each bound value, plus each other non-empty field, in a string dictionary that becomes
 * model.FormCollection.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web.Mvc;
using System.Reflection;
using Milerel.Web.Common.Models;

namespace Milerel.Web.Common.XMLBasedGenericLookUps
{
    public class GenericLookUpControlViewModelBinder : DefaultModelBinder
    {
        public override object BindModel(ControllerContext controllerContext, ModelBindingContext bindingContext)
        {
            // Only the exact type is handled; derived types go to the default binder.
            if (bindingContext.ModelType == typeof(GenericLookUpViewModel))
            {
                GenericLookUpViewModel model = new GenericLookUpViewModel();
                Dictionary <string, string> formCollection = new Dictionary<string, string>();
                // The FormValueProvider is used only to discover posted key names; values are read
                // through bindingContext.ValueProvider.
                var provider = new FormValueProvider(controllerContext);
                // The pass with an empty prefix covers the top-level form keys.
                ExtractFormValuesAndUpdateModel(controllerContext, bindingContext, model, formCollection, provider, string.Empty, string.Empty);
                var name = bindingContext.ModelName;
                // If any posted key lies under the whole model name, that name is used as the
                // single level; otherwise the name is split on dots. For example, "a.b" with no
                // keys under it becomes ["a", "b"].
                var fullNameKeys = provider.GetKeysFromPrefix(name).Any() ? new[] { name } :
                                         name.Split(separator: new[] { @"." }, options: StringSplitOptions.RemoveEmptyEntries);

                if (fullNameKeys != null && fullNameKeys.Length > 0)
                {
                    string keysPrefix = string.Empty;
                    string prefix = string.Empty;
                    // The prefixes accumulate in two forms. With ["a", "b"], pass 1 uses
                    // keysPrefix "a" and prefix "a"; pass 2 uses keysPrefix "a[b]" for key
                    // discovery and prefix "a.b" for reading values. Later passes overwrite
                    // earlier dictionary entries that have the same field name.
                    for (int i = 0; i < fullNameKeys.Length; i++)
                    {
                        if (i == 0)
                        {
                            keysPrefix = fullNameKeys[0];
                            prefix = fullNameKeys[0];
                        }
                        else
                        {
                            keysPrefix = keysPrefix + "[" + fullNameKeys[i] + "]";
                            prefix = prefix + "." + fullNameKeys[i];
                        }
                        ExtractFormValuesAndUpdateModel(controllerContext, bindingContext, model, formCollection, provider, keysPrefix, prefix);
                    }
                }
                // When nothing was collected, FormCollection keeps whatever the new model set it
                // to.
                if(formCollection != null && formCollection.Count>0)
                    model.FormCollection = formCollection;
                return model;
            }
            else return base.BindModel(controllerContext, bindingContext);
        }

        private void ExtractFormValuesAndUpdateModel(ControllerContext controllerContext, 
                ModelBindingContext bindingContext, 
                GenericLookUpViewModel model, 
                 Dictionary<string, string> formColl,
                FormValueProvider formprovider, string keysPrefix, string prefix)
        {
            var modelType = model.GetType();
            // Returns the child key names found under the prefix, each mapped to its full key.
            var keys = formprovider.GetKeysFromPrefix(keysPrefix);
            if (keys != null)
            {
                foreach (string fieldName in keys.Keys)
                {
                    // Property names are matched case-sensitively against the form field name.
                    if (modelType.GetProperties().Any(prop => prop.CanRead && prop.CanWrite && prop.Name.Equals(fieldName)))
                    {
                        // We are going to ignore complex types like ColumnDefinitionViewModel because we're not using many properties in that
                        // And it will further complicate the logic here considering the fact that AddColumns and DeleteColumns
                        // are not really getting used.
                        // We just need Columns because it will be needed to reconstruct the Chooser XML
                        PropertyInfo prop = modelType.GetProperties().FirstOrDefault(p => p.CanRead && p.CanWrite && p.Name.Equals(fieldName));
                        // Skips properties whose type has TypeCode Object, which includes classes,
                        // collections, Guid and nullable value types.
                        if (Type.GetTypeCode(prop.PropertyType) == TypeCode.Object)
                            continue;
                        // These two properties are bound only when a ChooserName key is posted at
                        // the same prefix level.
                        if ((prop.Name.Equals("ViewModelGuid") || prop.Name.Equals("CallerViewModelGuid")) && !keys.ContainsKey("ChooserName"))
                            continue;
                        string name = prop.Name;
                        if (!string.IsNullOrEmpty(prefix))
                        {
                            name = prefix + "." + prop.Name;
                        }
                        var value = bindingContext.ValueProvider.GetValue(name);
                        if (value != null 
                            && !String.IsNullOrEmpty(value.AttemptedValue))
                        {
                            try
                            {
                                // A failed conversion is swallowed: the property keeps its value
                                // and the field is not added to formColl.
                                prop.SetValue(model, value.ConvertTo(prop.PropertyType), null);
                                formColl[fieldName] = value.AttemptedValue;
                            }
                            catch (Exception)
                            {
                            }
                        }
                    }
                    else
                    {
                        // Fields that match no property are still recorded when both the full key
                        // and the posted value are non-empty.
                        if (!string.IsNullOrEmpty(keys[fieldName]) && !string.IsNullOrEmpty(GetValue(bindingContext, fieldName, prefix)))
                        {
                            formColl[fieldName] = GetValue(bindingContext, fieldName, prefix);
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Gives null for a missing value or an empty string, and otherwise the attempted value,
        /// reading the name under the dotted prefix when one is given.
        /// </summary>
        private string GetValue(ModelBindingContext context, string name, string prefix)
        {
            if (!string.IsNullOrEmpty(prefix))
                name = prefix + "." + name;
            System.Web.Mvc.ValueProviderResult result = context.ValueProvider.GetValue(name);
            if (result == null || result.AttemptedValue == "") //Empty string in case of Text Type input[fieldname]
            {
                return null;
            }
            return result.AttemptedValue;
        }

    }
}
