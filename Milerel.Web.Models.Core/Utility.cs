/*
 * Copies property values from one view model onto another by reflection, and adds small helpers
 * for lists, dictionaries and view-model path strings. CopyValues walks the readable, writable
 * properties of the source's runtime type and routes each by kind: non-generic values to
 * SetValueBasedOnTypeCode, nullables to SetNullableValueBasedOnTypeCode, string lists to
 * TryCopyListOfStrings, and nested models and model lists back into CopyValues. The target is
 * updated in place, and a null source value never clears it. The field-dictionary helpers read
 * string arrays whose slot 0 names a type and whose slot 1 holds the value.
 */
using Milerel.Web.Common;
using Milerel.Web.Common.Attributes;
using Milerel.Web.Common.Models;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Text;

namespace Milerel.Web.Models.Core
{
    public static class Utility
    {
        /// <summary>
        /// Overlays source onto target, writing only values the source carries, so the target keeps
        /// whatever the source leaves null, DateTime.MinValue or, for integer and decimal types,
        /// zero. setDefaults applies only at this top level; every recursive call passes false, so
        /// zeros in nested models are never copied.
        /// </summary>
        public static void CopyValues<T>(T source, T target, bool setDefaults = false)
        {
            // Properties come from source's runtime type, not from T, so a derived instance passed
            // as a base T still has its extra properties copied. Each PropertyInfo is then applied
            // to target, so target is expected to be of that type too, and a null source throws
            // here.
            Type t = source.GetType();
            IEnumerable<PropertyInfo> props = from prop in t.GetProperties()
                                              where prop.CanRead && prop.CanWrite
                                              select prop;

            foreach (var prop in props)
            {
                // ViewModelGuid and VmPath are never copied, so the target keeps its own values
                // for them; the same holds for any property marked SkipContextCopy, inherited
                // attributes included.
                var condition = !(prop.Name.Equals("ViewModelGuid") || prop.Name.Equals("VmPath")) &&
                                             // Exclude properties that are marked as SkipContextCopy.
                                             (!prop.GetCustomAttributes(typeof(Milerel.Web.Common.Attributes.SkipContextCopy), inherit: true).Any());

                if (!condition) { continue; }

                // Non-generic covers strings, arrays and plain classes as well as primitives; the
                // type code then picks the rule.
                if (!prop.PropertyType.IsGenericType)
                {
                    //primitive types are always copied, except to check for defaults
                    SetValueBasedOnTypeCode(source, target, prop, Type.GetTypeCode(prop.PropertyType),setDefaults);
                        
                }
                else
                {
                    // Only Dictionary<string, string> and Dictionary<long, int> are handled, and
                    // other dictionary types are skipped. A non-empty source is passed to Merge
                    // with allowOverwrite true and reassigned when the target has a dictionary, or
                    // assigned outright when it has none; an empty or null source changes nothing.
                    if (prop.PropertyType.GetGenericTypeDefinition() ==  typeof(Dictionary<,>))
                    {
                        var value = prop.GetValue(source, null);
                        var sSource = value as Dictionary<string, string>;

                        if (sSource != null && sSource.Count > 0)
                        {
                            var old = prop.GetValue(target, null);
                            var sTarget = old as Dictionary<string, string>;

                            if (sTarget != null)
                            {
                                sTarget.Merge(sSource, allowOverwrite: true);
                                prop.SetValue(target, sTarget, null);
                            }
                            else
                            {
                                prop.SetValue(target, sSource, null);
                            }
                        }
                        else
                        {
                            var sSource1 = value as Dictionary<long, int>;
                            if (sSource1 != null && sSource1.Count > 0)
                            {
                                var old = prop.GetValue(target, null);
                                var sTarget = old as Dictionary<long, int>;

                                if (sTarget != null)
                                {
                                    sTarget.Merge(sSource1, allowOverwrite: true);
                                    prop.SetValue(target, sTarget, null);
                                }
                                else
                                {
                                    prop.SetValue(target, sSource1, null);
                                }
                            }
                        }

                    }
                    else if (prop.PropertyType.GetGenericTypeDefinition() == typeof (List<>))
                    {
                        // Lists whose element type lives under a Milerel.Web.Models namespace are
                        // copied item by item. Lists of LookUpTypeViewModel and
                        // QuestionIssueResponse fall to the string-list path instead, and so are
                        // left unchanged.
                        if ( prop.PropertyType.IsClass &&  prop.PropertyType.GetGenericArguments().Length > 0 && prop.PropertyType.GetGenericArguments()[0].Namespace.StartsWith("Milerel.Web.Models") &&  !prop.PropertyType.GetGenericArguments()[0].FullName.Equals("Milerel.Web.Models.Core.LookUpTypeViewModel") && !prop.PropertyType.GetGenericArguments()[0].FullName.Equals("Milerel.Web.Models.Shared.ValidationIssues.QuestionIssueResponse"))
                        {
                            if (prop.GetValue(source, null) is IList && prop.GetValue(target, null) is IList)
                            {
                                if ((prop.GetValue(source, null) as IList).OfType<BaseViewModel>() != null &&  (prop.GetValue(target, null) as IList).OfType<BaseViewModel>() != null)
                                {
                                    if ((prop.GetValue(source, null) as IList).Cast<BaseViewModel>() != null && (prop.GetValue(target, null) as IList).Cast<BaseViewModel>() != null)
                                    {
                                        try
                                        {
                                            // Cast is lazy, so an element that is not a
                                            // BaseViewModel throws only at ToList; the empty catch
                                            // turns that, and any later failure, into a silent
                                            // stop.
                                            var sourceList = (prop.GetValue(source, null) as IList).Cast<BaseViewModel>().ToList();
                                            var targetList = (prop.GetValue(target, null) as IList).Cast<BaseViewModel>().ToList();

                                            if (sourceList != null && targetList != null)
                                            {
                                                // Items are paired by index over the target's
                                                // length, and each pair is copied in place. E.g.
                                                // with 3 target items and 2 source items, pairs 0
                                                // and 1 are copied, then index 2 throws and the
                                                // catch ends the loop. Extra source items are never
                                                // added.
                                                for (var i = 0; i < targetList.Count; i++)
                                                {
                                                    CopyValues(sourceList[i], targetList[i], setDefaults: false);
                                                }
                                            }
                                        }
                                        catch
                                        {
                                        }
                                    }
                                }
                            }
                        }
                        else
                            TryCopyListOfStrings(source, target, prop);
                    }
                    else if (prop.PropertyType.GetGenericTypeDefinition().Equals(typeof (Nullable<>)))
                    {
                        // Nullable values are copied whenever they hold a value, zero included,
                        // unlike the non-nullable path.
                        SetNullableValueBasedOnTypeCode(
                            source, target, prop, Type.GetTypeCode(Nullable.GetUnderlyingType(prop.PropertyType)));
                    }
                    else if (prop.PropertyType.IsClass && prop.PropertyType.Namespace.StartsWith("Milerel.Web.Models"))
                    {
                        //deep copy again
                        var sourcePropValue = prop.GetValue(source, null);
                        var targetPropValue = prop.GetValue(target, null);

                        // A nested model is only updated in place: if either side is null nothing
                        // is copied, so a null target member stays null even when the source has
                        // one.
                        if (sourcePropValue != null && targetPropValue != null)
                        {
                            CopyValues(sourcePropValue, targetPropValue, setDefaults: false);
                        }
                    }
                    else //do a best effort shallow copy
                    {
                        // Any other generic type, such as a HashSet or a generic class outside the
                        // model namespace, has its reference assigned when non-null.
                        var value = prop.GetValue(source, null);

                        if (value != null)
                            prop.SetValue(target, value, null);
                    }
                }
            }
        }

        /// <summary>
        /// Acts only when the source value is a non-empty List&lt;string&gt;; any other list type
        /// routed here is left alone. New strings are appended to a non-empty target list through
        /// Merge, e.g. target [a, b] and source [b, c] give [a, b, c]. A null or empty target is
        /// replaced by the source list.
        /// </summary>
        private static void TryCopyListOfStrings<T>(T source, T target, PropertyInfo prop)
        {
            var value = prop.GetValue(source, null);
            var sSource = value as List<string>;

            if (sSource != null && sSource.Count > 0)
            {
                var old = prop.GetValue(target, null);
                var sTarget = old as List<string>;

                if (sTarget != null && sTarget.Count > 0)
                {
                    sTarget.Merge(sSource);
                    prop.SetValue(target, sTarget, null);
                }
                else
                {
                    prop.SetValue(target, sSource, null);
                }
            }
        }

        /// <summary>
        /// Copies a nullable property whenever the source has a value: a source int? of 0
        /// overwrites a target 7, while a null source leaves the 7. Every case boxes the same
        /// value, so the cases differ only in the cast used to test HasValue.
        /// </summary>
        private static void SetNullableValueBasedOnTypeCode<T>(T source, T target, PropertyInfo prop, TypeCode typeCode)
        {
            switch (typeCode)
            {
                case TypeCode.DateTime:
                    DateTime? dateValue = (DateTime?)prop.GetValue(source, null);

                    if (dateValue.HasValue)
                    {
                        prop.SetValue(target, dateValue, null);
                    }
                    break;

                case TypeCode.Boolean:

                    bool? boolValue = (bool?)prop.GetValue(source, null);
                    if (boolValue.HasValue)
                    {
                        prop.SetValue(target, boolValue, null);
                    }
                    break;

                case TypeCode.Int16:

                    short? int16Value = (short?)prop.GetValue(source, null);
                    if (int16Value.HasValue)
                    {
                        prop.SetValue(target, int16Value.Value, null);
                    }
                    break;

                case TypeCode.Int32:

                    int? int32Value = (int?)prop.GetValue(source, null);
                    if (int32Value.HasValue)
                    {
                        prop.SetValue(target, int32Value.Value, null);
                    }
                    break;

                case TypeCode.Int64:

                    long? longValue = (long?)prop.GetValue(source, null);
                    if (longValue.HasValue)
                    {
                        prop.SetValue(target, longValue.Value, null);
                    }
                    break;

                // Other underlying types, such as decimal? or double?, land here; the boxed value
                // is null exactly when the nullable is empty, so the rule matches the cases above.
                default:
                    {
                        var value = prop.GetValue(source, null);

                        if (value != null)
                            prop.SetValue(target, value, null);
                    }
                    break;
            }
        }

        /// <summary>
        /// Applies the per-type rules for non-generic properties; only the integer and decimal
        /// cases consult setDefaults.
        /// </summary>
        private static void SetValueBasedOnTypeCode<T>(T source, T target, PropertyInfo prop, TypeCode typeCode, bool setDefaults = false)
        {
            switch (typeCode)
            {
                case TypeCode.DateTime:
                    // DateTime.MinValue counts as unset and is never copied, so a default date in
                    // source leaves the target's date intact.
                    var dateValue = (DateTime)prop.GetValue(source, null);
                    if (!dateValue.Equals(DateTime.MinValue)) { prop.SetValue(target, dateValue, null); }
                    break;

                case TypeCode.Boolean:

                    // Booleans are always copied, so a false source overwrites a true target.
                    var boolValue = (bool)prop.GetValue(source, null);
                    if (boolValue) { prop.SetValue(target, boolValue, null); }
                    else { prop.SetValue(target, boolValue, null); }
                    break;

                case TypeCode.Int16:

                    // Zero counts as unset: source 0 and target 5 leave 5, unless setDefaults is
                    // true, which writes the 0. Int32, Int64 and Decimal below follow the same
                    // rule.
                    if (Convert.ToInt16(prop.GetValue(source, null)) != 0 | setDefaults == true)
                        prop.SetValue(target, Convert.ToInt16(prop.GetValue(source, null)), null);

                    break;

                case TypeCode.Int32:

                    if (Convert.ToInt32(prop.GetValue(source, null)) != 0 | setDefaults == true)
                        prop.SetValue(target, Convert.ToInt32(prop.GetValue(source, null)), null);

                    break;

                case TypeCode.Int64:

                    if (Convert.ToInt64(prop.GetValue(source, null)) != 0 | setDefaults == true)
                        prop.SetValue(target, Convert.ToInt64(prop.GetValue(source, null)), null);

                    break;

                case TypeCode.Decimal:

                    if (Convert.ToDecimal(prop.GetValue(source, null)) != 0 | setDefaults == true)
                        prop.SetValue(target, Convert.ToDecimal(prop.GetValue(source, null)), null);

                    break;

                default:
                    // Types with other codes land here, such as strings, double and classes.
                    // Non-generic classes from Milerel.Web.Models or Milerel.Web.Common.Models are
                    // deep-copied in place when both sides are non-null, whereas the generic path
                    // above recurses only for Milerel.Web.Models.
                    if ((prop.PropertyType.IsClass && prop.PropertyType.Namespace.StartsWith("Milerel.Web.Models")) || (prop.PropertyType.IsClass && prop.PropertyType.Namespace.StartsWith("Milerel.Web.Common.Models")))
                    {
                        //deep copy again
                        var sourcePropValue = prop.GetValue(source, null);
                        var targetPropValue = prop.GetValue(target, null);

                        if (sourcePropValue != null && targetPropValue != null)
                        {
                            CopyValues(sourcePropValue, targetPropValue, setDefaults: false);
                        }
                    }
                    else //do a best effort shallow copy
                    {
                        // Null values are skipped, so a null string never blanks a target string;
                        // value types such as double box to non-null and so are always copied,
                        // zero included.
                        var value = prop.GetValue(source, null);

                        if (value != null)
                            prop.SetValue(target, value, null);
                    }
                    break;
            }
        }

        /// <summary>
        /// Appends each item of second that first lacks, in order, using Contains and thus the
        /// type's equality; duplicates inside second are added once. E.g. [1, 2] merged with [2, 3,
        /// 3] gives [1, 2, 3]. A null list on either side does nothing, and first must accept Add.
        /// </summary>
        public static void Merge<T>(this IList<T> first, IList<T> second)
        {
            if (second == null || first == null) return;
            foreach (var item in second)
            {
                if (!first.Contains(item))
                {
                    first.Add(item);
                }
            }
        }

        /// <summary>
        /// Returns the stored value for key, or defaultValue when the key is absent; a present key
        /// mapped to null still returns that null.
        /// </summary>
        public static TValue GetValueOrDefault<TKey, TValue>(
            this IDictionary<TKey, TValue> dictionary, TKey key, TValue defaultValue)
        {
            TValue value;
            return dictionary.TryGetValue(key, out value) ? value : defaultValue;
        }

        /// <summary>
        /// Converts with Convert.ChangeType using the current culture; a string that does not parse
        /// throws FormatException, and ChangeType throws for a nullable T.
        /// </summary>
        public static T GetValue<T>(string value)
        {
            return (T)Convert.ChangeType(value, typeof(T));
        }

        /// <summary>
        /// Returns defaultValue when the key is missing, the array has fewer than two slots, or
        /// slot 1 is null or empty; otherwise it converts slot 1 through GetValue, whose errors are
        /// not caught. The type slot is not consulted, e.g. ["System.Int32", "42"] read as int
        /// gives 42.
        /// </summary>
        public static T GetFieldValueOrDefault<T>(
            this IDictionary<string, string[]> dictionary, string key, T defaultValue)
        {
            string[] value;

             if (dictionary.TryGetValue(key, out value))
            {
                // index 0 has type information and index 1 has the value
                if (value != null && value.Length > 1 && !string.IsNullOrEmpty(value[1]))
                {
                    return GetValue<T>(value[1]);
                }
            }

            return defaultValue;
        }

        //Will make all attempts to format a date
        public static string GetFormattedValueOrDefault(
            this IDictionary<string, string[]> dictionary, string key, string defaultValue = "", string format = "")
        {
            string[] value;

            if (dictionary.TryGetValue(key, out value))
            {
                // index 0 has type information and index 1 has the value
                
                if (value != null && value.Length > 1)
                {
                    // Slot 0 must be a type name that Type.GetType can resolve, such as
                    // System.DateTime; an unresolved name yields null, whose type code is Empty,
                    // so the default case returns the raw value.
                    switch (Type.GetTypeCode(Type.GetType(value[0])))
                    {
                        case TypeCode.DateTime:

                            DateTime dt;
                            if (DateTime.TryParse(value[1], out dt))
                            {
                                // An empty format uses the application's date format, and any
                                // other string is passed on as the format; a date that fails to
                                // parse falls through to defaultValue, and format must not be
                                // null.
                                if (format.Equals(""))
                                    return Common.CodingExtensions.GetDateAsFormattedString(dt); //This will use application format
                                else
                                    return Common.CodingExtensions.GetDateAsFormattedString(dt, format);
                            }
                            break;
                        case TypeCode.Boolean:

                            bool bv;
                            if (bool.TryParse(value[1], out bv))
                            {
                                // Booleans are shown as Yes or No, e.g. slot 1 "true" gives Yes;
                                // an unparsable value returns defaultValue.
                                return bv ? "Yes" : "No";
                            }

                            break;
                        default:
                            // Every other type returns slot 1 unformatted, even when it is null or
                            // empty, unlike GetFieldValueOrDefault.
                            return value[1];
                    }
                } 
            }

            return defaultValue;
        }

        //This is intended to return the expected view model path for a parent, provided the structure is correct
        public static string GetParentVMPath(this string currentVMPath, int level = 0)
        {
            // Drops the last 1 + level dash-separated segments after removing empty ones. E.g.
            // "a-b-c-d" gives "a-b-c" at level 0 and "a-b" at level 1, and "a--b-" gives "a"; a
            // null or empty input, or a level that covers every segment, gives an empty string.
            var sb = new StringBuilder();
            if (!string.IsNullOrEmpty(currentVMPath))
            {
                var pathData = currentVMPath.Split(new[] { "-" }, StringSplitOptions.RemoveEmptyEntries);
                if (pathData != null && pathData.Length > 0)
                {
                    sb.Append(string.Join("-", pathData, 0, Math.Max(0, pathData.Length - 1 - level)));
                }
            }
            return sb.ToString();
        }

        //copied from 'discussion' on http://stackoverflow.com/questions/7845078/merge-two-dictionaries-and-override-duplicate-keys
        public static void AddRange<T, S>(this Dictionary<T, S> source, Dictionary<T, S> collection)
        {
            if (collection == null)
            {
                throw new ArgumentNullException("Collection is null");
            }

            foreach (var item in collection)
            {
                // Only keys missing from source are added, and keys already present keep source's
                // values, e.g. {x:1} plus {x:2, y:3} gives {x:1, y:3}; a null collection throws
                // ArgumentNullException.
                if (!source.ContainsKey(item.Key))
                {
                    source.Add(item.Key, item.Value);
                }
            }
        }

        /// <summary>
        /// Returns "hidden" when the condition is false and an empty string when it is true.
        /// </summary>
        public static string ShowOrHideElement(bool showCondition)
        {
            return showCondition ? string.Empty : "hidden";
        }
    }
}
