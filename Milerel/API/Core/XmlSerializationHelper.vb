Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization

Namespace API.Core
  ''' <summary>
  ''' Contains a set of SerializationXmlFormat objects, each of which defines an encoding format for a specific type.
  ''' </summary>
  Public Class XmlSerializationHelper
    ''' <summary>Writes an XML attribute.</summary>
    ''' <param name="xmlWriter">The XmlWriter object.</param>
    ''' <param name="attributeName">The name of the attribute.</param>
    ''' <param name="attributeValue">The value of the attribute.</param>
    Public Shared Sub WriteAttribute(ByVal xmlWriter As XmlWriter, ByVal attributeName As String, ByVal attributeValue As Object)
      ' A Nothing value writes no attribute at all, so ReadAttribute returns Nothing for it and
      ' the value survives a round trip.
      If attributeValue Is Nothing Then
        Return
      End If
      xmlWriter.WriteAttributeString(attributeName, attributeValue.ToString())
    End Sub

    ''' <summary>Writes the header of an Xml element.</summary>
    ''' <param name="xmlWriter">The XmlWriter object.</param>
    ''' <param name="elementName">The name of the element to write.</param>
    Public Shared Sub WriteStartElement(ByVal xmlWriter As XmlWriter, ByVal elementName As String)
      xmlWriter.WriteStartElement(elementName)
    End Sub

    ''' <summary>Writes an element completely out.</summary>
    ''' <param name="xmlWriter">The XmlWriter object.</param>
    ''' <param name="elementName">The name of the element to write.</param>
    ''' <param name="elementValue">The value of the element to write.</param>
    Public Shared Sub WriteElementValue(ByVal xmlWriter As XmlWriter, ByVal elementName As String, ByVal elementValue As Object)
      ' A Nothing value omits the element entirely rather than writing an empty one.
      If elementValue Is Nothing Then
        Return
      End If
      xmlWriter.WriteStartElement(elementName)
      ' The format follows the value's runtime type. The conversion runs after the start tag is
      ' written, so an unsupported type throws with that element still open.
      xmlWriter.WriteValue(SoapSchemaDatatypeEncoding.ConvertTypeValueIntoSoapFormat(elementValue.GetType(), elementValue))
      xmlWriter.WriteEndElement()
    End Sub

    ''' <summary>Reads an XML attribute.</summary>
    ''' <param name="xmlReader">The XmlReader object.</param>
    ''' <param name="attributeName">The name of the attribute to read.</param>
    ''' <returns>The value of the read attribute.</returns>
    Public Shared Function ReadAttribute(ByVal xmlReader As XmlReader, ByVal attributeName As String) As String
      ' Returns Nothing when the attribute is absent.
      Return xmlReader.GetAttribute(attributeName)
    End Function

  End Class

End Namespace
