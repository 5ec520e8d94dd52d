/*
 * Two extension helpers: ForEach runs an action on each item of any sequence in order, and
 * ToSerializedXml turns an object into XML text using XmlSerializer.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace Milerel.DataServices.Common
{
    public static class ExtensionHelpers
    {
        public static void ForEach<T>
        (this IEnumerable<T> enumerable, Action<T> action)
        {
            foreach (T item in enumerable)
            {
                action(item);
            }
        }

        public static string ToSerializedXml(this object o)
        {
            // A null object yields null rather than an exception.
            if (o == null)
            {
                return null;
            }
            // The serializer is built for the runtime type, so a derived instance is written with
            // its own members.
            XmlSerializer xmlSerializer = new XmlSerializer(o.GetType());
            System.IO.StringWriter textWriter = new System.IO.StringWriter();
            try
            {
                xmlSerializer.Serialize(textWriter, o);
                return textWriter.ToString();
            }
            finally
            {
                if (textWriter != null)
                    textWriter.Dispose();
            }
        }
    }
}
