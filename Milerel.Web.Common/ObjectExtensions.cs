using System;
using System.Collections.Generic;

namespace Milerel.Web.Common
{
    /// <summary>
    /// Reflection and sequence helpers used across the web parts.
    /// </summary>
    public static class ObjectExtensions
    {
        /// <summary>
        /// A new instance of the type, made through its parameterless constructor.
        /// </summary>
        public static object GetInstance(this Type type)
        {
            return Activator.CreateInstance(type);
        }

        /// <summary>
        /// The value of the object's public property with the given name; null when it has none.
        /// </summary>
        public static object GetPropValue(this object obj, string propertyName)
        {
            var property = obj.GetType().GetProperty(propertyName);
            return property == null ? null : property.GetValue(obj, null);
        }

        public static T GetPropValue<T>(this object obj, string propertyName)
        {
            var value = obj.GetPropValue(propertyName);
            return value == null ? default(T) : (T)value;
        }

        public static void ForEach<T>(this IEnumerable<T> sequence, Action<T> action)
        {
            foreach (var item in sequence)
                action(item);
        }
    }
}
