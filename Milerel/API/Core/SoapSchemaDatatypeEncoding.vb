Imports System.Globalization
Imports System.Text
Imports System.Xml

Namespace API.Core
  ''' <summary>
  ''' Helper class for encoding basic types into SOAP-compatible string representations.
  ''' </summary>
  Public Class SoapSchemaDatatypeEncoding
    ' This helper class is for internal use only.
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Gets the XML type of a type, which is serialized by the StreamSerializer's BasicTypesStreamSerializer object.
    ''' </summary>
    ''' <param name="type">The type for which the name should be obtained.</param>
    ''' <returns>A string representing the type name.</returns>
    ''' <exception cref="NotSupportedException">The type passed is not supported.</exception>
    Public Shared Function GetTypeString(ByVal type As Type) As String
      ' Int16, Int64 and Byte all map to "int", so the type name alone cannot restore the original
      ' width.
      Select Case type.FullName
        Case "System.Int32", "System.Int64", "System.Int16", "System.Byte" ' SOAP name "integer"
          Return "int"
        Case "System.String" ' SOAP name "string"
          Return "string"
        Case "System.Decimal" ' SOAP name "decimal"
          Return "decimal"
        Case "System.Boolean" ' SOAP name "boolean"
          Return "boolean"
        Case "System.Single" ' SOAP name "float"
          Return "float"
        Case "System.Double" ' SOAP name "double"
          Return "double"
        Case "System.DateTime" ' SOAP name "dateTime"
          Return "dateTime"
      End Select

      Throw New NotSupportedException("Serialization of the type " & type.FullName &
                                      " is not supported.")
    End Function

    ''' <summary>
    ''' Converts the value, for which Type is known, into a string which represents it in SOAP-compatible format.
    ''' </summary>
    ''' <param name="type">The type to be saved by a BasicTypeStreamSerializer object.</param>
    ''' <param name="value">The object to be converted</param>
    ''' <returns>A SOAP-compatible string representation of provided value.</returns>
    ''' <exception cref="NotSupportedException">If specified type is not supported.</exception>
    Public Shared Function ConvertTypeValueIntoSoapFormat(ByVal type As Type, ByVal value As Object) As String
      Select Case type.FullName
        Case "System.Int32", "System.Int64", "System.Int16", "System.Byte", "System.String"
          Return value.ToString()
        Case "System.Decimal", "System.Single", "System.Double"
          Return Convert.ToString(value, CultureInfo.InvariantCulture)
        Case "System.Boolean"
          Return If(Convert.ToBoolean(value), "true", "false")
        Case "System.DateTime"
          ' DateTime.MinValue is written without fraction or offset, to match XmlSerializer
          ' output. DeserializeTypeValue recognises it by its "0001" prefix.
          If DateTime.Compare(Convert.ToDateTime(value), DateTime.MinValue) = 0 Then
            Return "0001-01-01T00:00:00" ' The same as what XmlSerializer.Serialize() returns
          Else
            ' Other dates carry seven fractional digits and the machine's UTC offset in +hh:mm
            ' form, e.g. T14:05:09.1234567+02:00.
            Return CDate(value).ToString("yyyy\-MM\-dd\THH:mm:ss\.ffffffzzz")
          End If
      End Select

      ' A value with no defined name is written as its number, and flag combinations are written
      ' as comma-separated names.
      If type.IsEnum Then
        ' Serialize enumerations as string written in the invariant culture.
        Return [Enum].Format(type, value, "g")
      End If

      Throw New NotSupportedException("Serialization of the type " & type.FullName &
                                      " is not supported.")
    End Function

    ''' <summary>
    ''' Reads from the XmlReader to querq content of the current elements (unless it's
    ''' an EndElement node) while returning into content of the first startElement.
    ''' </summary>
    ''' <param name="xmlReader">The System.Xml.XmlReader from which the contents should be read</param>
    Public Shared Sub SkipAllStartElements(ByVal xmlReader As XmlReader)
      ' IsStartElement moves past whitespace and comments first. The loop stops at the first end
      ' element or at end of input, leaving the reader there.
      While xmlReader.IsStartElement()
        xmlReader.Skip()
      End While
    End Sub

    ''' <summary>
    ''' Reads from the XmlReader to skip the current contents (unless
    ''' it's EndElement node) until a StartElement node is found.
    ''' </summary>
    ''' <param name="xmlReader">The System.Xml.XmlReader from which the contents should be read</param>
    Public Shared Sub MoveToNextStartElement(ByVal xmlReader As XmlReader)
      ' Among XmlNodeType values, only EndElement contains every bit of this mask. So the loop
      ' reads past consecutive end tags and stops at any other content node, or at None at end of
      ' input.
      While (xmlReader.MoveToContent() And XmlNodeType.EndElement) = XmlNodeType.EndElement
        xmlReader.Read()
      End While
    End Sub

    ''' <summary>
    ''' Reads from the XmlReader to deserialize a string into a an object instance of
    ''' a provided type.
    ''' </summary>
    ''' <param name="xmlReader">The System.Xml.XmlReader from which the contents should be read.</param>
    ''' <param name="expectedType">The type that should be instantiated.</param>
    ''' <returns>The deserialized object value.</returns>
    Public Shared Function DeserializeTypeValue(ByVal xmlReader As XmlReader, ByVal expectedType As Type) As Object
      Dim value As String = Nothing

      If expectedType Is Nothing Then Throw New XmlDeserializationException("The type of the object is not specified at " & xmlReader.ReadOuterXml(), Nothing)

      ' ICode values are read from the Value child element and returned as its string, not as an
      ' ICode instance. Closing the subtree reader leaves the outer reader on the wrapper's end
      ' tag, which ReadEndElement then consumes.
      If expectedType.GetInterface("Milerel.API.Core.ICode", True) IsNot Nothing Then
        Dim cxmlreader As XmlReader = xmlReader
        xmlReader = xmlReader.ReadSubtree()
        If Not xmlReader.ReadToDescendant("Value") Then
          xmlReader.Close()
          cxmlreader.Read()
          Return Nothing
        End If
        value = xmlReader.ReadElementString()
        xmlReader.Close()
        cxmlreader.ReadEndElement()
        Return value
      End If

      ' For all other types the element's text is the value. ReadElementString throws if the
      ' element has child elements.
      value = xmlReader.ReadElementString()

      Try
        ' Matching uses the CLR short type name in lower case, e.g. "int32" for Integer.
        Select Case expectedType.Name.ToLower()
          Case "int32"
            Return Integer.Parse(value)
          Case "int64"
            Return Long.Parse(value)
          Case "int16"
            Return Short.Parse(value)
          Case "byte"
            Return Byte.Parse(value)

          Case "string"
            ' See where the value should be empty (and not null)
            Return value

          Case "decimal"
            Return Decimal.Parse(value, CultureInfo.InvariantCulture)
          Case "boolean"
            Return Boolean.Parse(value)
          Case "single"
            Return Single.Parse(value, CultureInfo.InvariantCulture)
          Case "double"
            Return Double.Parse(value, CultureInfo.InvariantCulture)
          Case "datetime"
            ' XmlSerializer.Serialize() returns "0001-01-01T00:00:00" for DateTime.NullValue.
            If value.StartsWith("0001") Then
              Return DateTime.MinValue
            Else
              Return value
            End If
        End Select
        If expectedType.GetInterface("Milerel.API.Core.ICode", True) IsNot Nothing Then
          Return value
        End If
        Throw New NotSupportedException("Deserialization of the type " & expectedType.FullName & " is not supported.")
      Catch ex As Exception
        Throw New XmlDeserializationException("Cannot deserialize value " & value & " of type " & expectedType.FullName, ex)
      End Try
    End Function

    ''' <summary>
    ''' Converts a string which represents a single Date value into DateTime.
    ''' </summary>
    ''' <param name="value">The string to be converted.</param>
    ''' <returns>Instance of DateTime.</returns>
    Public Shared Function ParseDateTime(ByVal value As String) As DateTime
      ' Parses yyyy-MM-ddTHH:mm:ss with an optional fraction and an optional ±hh:mm offset. The
      ' result is marked UTC.
      Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(value,
                   "(?<year>\d+)-(?<month>\d+)-(?<day>\d+)T(?<hour>\d+):(?<minute>\d+):(?<second>\d+)(?<milliseconds>\.\d+)?((?<timezonehour>[+-]\d+):(?<timezoneminute>\d+))?")

      If Not m.Success Then
        Throw New ArgumentException("The specified string is not in a SOAP-compatible format.")
      End If

      ' The fraction becomes whole milliseconds: ".5" gives 500 and ".1234567" gives 123, so
      ' digits past the third are rounded away.
      Dim milliseconds As String = "0"
      If m.Groups("milliseconds").Length > 0 Then
        milliseconds = m.Groups("milliseconds").Value.Substring(1)
      End If

      Dim dt As DateTime = New DateTime(CInt(m.Groups("year").Value),
                                 CInt(m.Groups("month").Value),
                                 CInt(m.Groups("day").Value),
                                 CInt(m.Groups("hour").Value),
                                 CInt(m.Groups("minute").Value),
                                 CInt(m.Groups("second").Value),
                                 0,
                                 DateTimeKind.Utc).AddMilliseconds(CInt(1000 * CDbl("0." & milliseconds)))


      ' With no offset, or with a "Z" suffix, which the pattern does not capture, the time is kept
      ' as written and marked UTC.
      If m.Groups("timezonehour").Length > 0 Then
        Dim timeZoneHour As Integer = CInt(m.Groups("timezonehour").Value)
        Dim timeZoneMinute As Integer = 0
        If m.Groups("timezoneminute").Length > 0 Then
          timeZoneMinute = CInt(m.Groups("timezoneminute").Value)
        End If
        ' The minutes take the sign of the hours. "-05:30" subtracts -5h -30m, which adds 5:30;
        ' "+02:30" subtracts 2:30.
        If m.Groups("timezonehour").Value.StartsWith("-") Then
          timeZoneMinute = -timeZoneMinute
        End If

        dt = dt.Subtract(New TimeSpan(timeZoneHour, timeZoneMinute, 0))
      End If
      Return dt
    End Function
  End Class

  ''' <summary>
  ''' Represents an error that occurs during XML deserialization.
  ''' </summary>
  <Serializable()> _
  Public Class XmlDeserializationException
    Inherits ApplicationException

    ''' <summary>Initializes a new instance of the DeserializationException class.</summary>
    ''' <param name="message">The message describing the error.</param>
    ''' <param name="innerException">The exception that is the cause of the current exception.</param>
    Public Sub New(ByVal message As String, ByVal innerException As Exception)
      MyBase.New(message, innerException)
    End Sub

    ''' <summary>Initializes a new instance of the DeserializationException class with serialized data.</summary>
    ''' <param name="info">The object that holds the serialized object data.</param>
    ''' <param name="context">The contextual information about the source or destination.</param>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
    End Sub

  End Class
End Namespace
