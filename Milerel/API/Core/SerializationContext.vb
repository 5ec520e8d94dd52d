Option Strict On
Option Explicit On

Imports System.Xml.Serialization
Imports System.Xml
Imports Milerel.API.Core.Validation
Imports TIMSS.Diagnostics

Namespace API.Core

	''' <summary>Maintains the state for serializing and deserializing objects.</summary>
	''' <remarks>
	''' This state information is necessary for correct interpretation of the XML representation of business
	''' objects and collections of business objects. The state includes the XML serializer used for serializing
	''' nested business objects, flag indicating whether inner collections of a collection is serialized or not,
	''' current serialization sequence, the mode of serialization, etc.
	''' </remarks>
	Public NotInheritable Class SerializationContext
    Private val_XmlSerializer As XmlSerializer
    Private val_SerializeInnerCollections As Boolean
    Private val_SerializedObjects As IDictionary(Of String, Integer) = New Dictionary(Of String, Integer)
    Private val_SerializationMode As XmlSerializationPropertyTypes
    Private val_DeserializedObjects As IDictionary(Of String, XmlElement) = New Dictionary(Of String, XmlElement)

    ''' <summary>Creates a new instance of the serialization context.</summary>
    ''' <param name="serializationMode">The mode of serialization.</param>
    ''' <param name="xmlSerializer">The XML serializer.</param>
    ''' <param name="serializeInnerCollections">
    ''' <c>True</c> means inner collections of a business object will be serialized, otherwise not serialized.
    ''' </param>
    Public Sub New(ByVal serializationMode As XmlSerializationPropertyTypes, ByVal xmlSerializer As XmlSerializer, ByVal serializeInnerCollections As Boolean)
      val_SerializationMode = serializationMode
      val_XmlSerializer = xmlSerializer
      val_SerializeInnerCollections = serializeInnerCollections
    End Sub

    ''' <summary>Gets the XML serializer.</summary>
    Public ReadOnly Property XmlSerializer() As XmlSerializer
      Get
        Return val_XmlSerializer
      End Get
    End Property

    ''' <summary>Gets a flag indicating whether inner collections should be serialized.</summary>
    Public ReadOnly Property SerializeInnerCollections() As Boolean
      Get
        Return val_SerializeInnerCollections
      End Get
    End Property

    ''' <summary>Gets a collection of primary keys of serialized business objects.</summary>
    Public ReadOnly Property SerializedObjects() As IDictionary(Of String, Integer)
      Get
        Return val_SerializedObjects
      End Get
    End Property

    ''' <summary>Gets the XML Serialization mode specified by enumeration members.</summary>
    Public ReadOnly Property SerializationMode() As XmlSerializationPropertyTypes
      Get
        Return Me.val_SerializationMode
      End Get
    End Property

    ''' <summary>Serializes a business object collection into XML representation.</summary>
    ''' <param name="businessObjectCollection">The business object collection to serialize.</param>
    ''' <param name="xmlWriter">The XML writer to be used for serialization.</param>
    Public Sub SerializeBusinessObjectCollection(ByVal businessObjectCollection As BusinessObjectCollection, ByVal xmlWriter As XmlWriter)
      ' Written in this order: PrimaryKeys, ValidationIssues, then Item. The reader dispatches on
      ' element name, so it accepts them in any order, but only names it handles may appear.
      SerializePrimaryKeys(businessObjectCollection, xmlWriter)
      SerializeValidationIssues(businessObjectCollection, xmlWriter)
      SerializeNestedBusinessObjects(businessObjectCollection, xmlWriter)
    End Sub

    Private Sub SerializeNestedBusinessObjects(ByVal businessObjectCollection As BusinessObjectCollection, ByVal xmlWriter As XmlWriter)
      ' An empty collection writes no Item element at all, and on load that gives a table with no
      ' rows.
      If businessObjectCollection.Count <= 0 Then Exit Sub

      xmlWriter.WriteStartElement("Item")
      For Each businessObject As BusinessObject In businessObjectCollection
        SerializeBusinessObject(xmlWriter, businessObject)
      Next

      xmlWriter.WriteEndElement()
    End Sub

    ''' <summary>Serializes a business object into XML representation.</summary>
    ''' <param name="businessObject">The business object to serialize.</param>
    ''' <param name="xmlWriter">The XML writer to be used for serialization.</param>
    Public Sub SerializeBusinessObject(ByVal xmlWriter As XmlWriter, ByVal businessObject As BusinessObject)
      Dim valuePropertyInfo As ValuePropertyInfo

      '' Writing BO element name
      xmlWriter.WriteStartElement(businessObject.GetType().Name)

      '' Writing properties of business object
      XmlSerializationHelper.WriteElementValue(xmlWriter, "Guid", SoapSchemaDatatypeEncoding.ConvertTypeValueIntoSoapFormat(
        GetType(String), businessObject.Guid))
      For Each valuePropertyInfo In businessObject.Schema.ValueProperties
        '' Checking if property name is in exceptional case
        Select Case valuePropertyInfo.Name
          ' Audit columns are never written, so a load never sets them from XML and their columns
          ' keep the NewRow default.
          Case "AddedBy", "AddedOn", "ChangedBy", "ChangedOn"
            '' can't overwrite from webservice.
          Case Else
            '' Condition to only serialize parent properties of the BO 
            '' The child properties will get serialized as the child BO
            If String.IsNullOrEmpty(valuePropertyInfo.ParentObject) Then
              SerializeBusinessObjectProperty(xmlWriter, businessObject, valuePropertyInfo)
            End If
        End Select
      Next

      '' Serializing PropertiesToDefault
      SerializeBusinessObjectPropertiesToDefault(xmlWriter, businessObject)

      '' Completing BO element
      xmlWriter.WriteEndElement()
    End Sub

    Private Sub SerializeBusinessObjectPropertiesToDefault(ByVal xmlWriter As XmlWriter, ByVal businessObject As BusinessObject)

      ' No recorded defaults means no PropertiesToDefault element. On load the object's list then
      ' stays as FillList created it.
      If businessObject.PropertiesToDefault.Count = 0 Then Exit Sub

      xmlWriter.WriteStartElement("PropertiesToDefault")


      For Each propertyName As String In businessObject.PropertiesToDefault
        XmlSerializationHelper.WriteElementValue(xmlWriter, "string", propertyName)
      Next

      xmlWriter.WriteEndElement()
    End Sub

    Private Sub SerializeBusinessObjectProperty(ByVal xmlWriter As XmlWriter, ByVal businessObject As BusinessObject, ByVal valuePropertyInfo As ValuePropertyInfo)
      Dim propertyValue As Object

      propertyValue = businessObject.GetPropertyValue(valuePropertyInfo.Name)

      ' A Nothing value writes no element, so on load the column keeps its NewRow default instead
      ' of being set from XML.
      If propertyValue Is Nothing Then Exit Sub


      XmlSerializationHelper.WriteElementValue(xmlWriter, valuePropertyInfo.Name, SoapSchemaDatatypeEncoding.ConvertTypeValueIntoSoapFormat(
        valuePropertyInfo.Type, propertyValue))
    End Sub


    Private Sub SerializePrimaryKeys(ByVal businessObjectCollection As BusinessObjectCollection, ByVal xmlWriter As XmlWriter)
      ' Key names are ordered by KeyPosition, not by their order in PrimaryKey. Positions of zero
      ' or less are left out, and a repeated position keeps the last name.
      Dim keyColumns As IDictionary(Of Integer, String) = New Dictionary(Of Integer, String)
      Dim columnIndex As Integer

      For Each keyValuePropertyInfo As ValuePropertyInfo In businessObjectCollection.Schema.PrimaryKey
        If keyValuePropertyInfo.KeyPosition > 0 Then
          keyColumns(keyValuePropertyInfo.KeyPosition) = keyValuePropertyInfo.Name
        End If
      Next

      '' If table has a primary key, writing it into serialization
      If keyColumns.Count > 0 Then
        xmlWriter.WriteStartElement("PrimaryKeys")
        ' Positions must run from 1 to n without gaps. Keys at positions 1 and 3 give Count 2, and
        ' the lookup of position 2 throws KeyNotFoundException.
        For columnIndex = 1 To keyColumns.Count
          XmlSerializationHelper.WriteElementValue(xmlWriter, "string", keyColumns(columnIndex))
        Next
        xmlWriter.WriteEndElement()
      End If
    End Sub

    Private Sub SerializeValidationIssues(ByVal businessObjectCollection As BusinessObjectCollection, ByVal xmlWriter As XmlWriter)
      '' Checking if the business object collection has the ValidationIssues reference object
      '' Referenced validation issues will be excluded from the serialized data item.
      If businessObjectCollection.ValidationIssues Is Nothing Then Exit Sub

      ' An empty but non-Nothing collection still writes an empty ValidationIssues element.
      xmlWriter.WriteStartElement("ValidationIssues")
      For Each validationIssue As IssueBase In businessObjectCollection.ValidationIssues
        xmlWriter.WriteStartElement("ValidationIssue")

        ' A load reads back only Key and Response. Message, Severity, Caption, ResponseRequired,
        ' Responses, Responded and Reference are skipped there.
        XmlSerializationHelper.WriteElementValue(xmlWriter, "Key", validationIssue.Key)
        XmlSerializationHelper.WriteElementValue(xmlWriter, "Message", validationIssue.Message)
        XmlSerializationHelper.WriteElementValue(xmlWriter, "Severity", validationIssue.Severity)
        XmlSerializationHelper.WriteElementValue(xmlWriter, "Caption", validationIssue.Caption)
        XmlSerializationHelper.WriteElementValue(xmlWriter, "ResponseRequired", validationIssue.ResponseRequired)

        If validationIssue.Responses.Count > 0 Then
          xmlWriter.WriteStartElement("Responses")
          For Each validationResponse As Validation.IssueResponse In validationIssue.Responses
            xmlWriter.WriteStartElement("ValidationIssueResponse")
            SerializeValidationIssueResponse(validationResponse, xmlWriter)
            xmlWriter.WriteEndElement()
          Next
          xmlWriter.WriteEndElement()
        End If

        ' This is the response a load restores, keyed by the issue's Key.
        If Not validationIssue.Response Is Nothing Then
          xmlWriter.WriteStartElement("Response")
          SerializeValidationIssueResponse(validationIssue.Response, xmlWriter)
          xmlWriter.WriteEndElement()
        End If

        XmlSerializationHelper.WriteElementValue(xmlWriter, "Responded", validationIssue.Responded)

        If Not validationIssue.Reference Is Nothing Then
          XmlSerializationHelper.WriteElementValue(xmlWriter, "Reference", validationIssue.Reference.ToString())
        End If

        xmlWriter.WriteEndElement()
      Next
      xmlWriter.WriteEndElement()
    End Sub

    Private Sub SerializeValidationIssueResponse(ByVal issueResponse As Validation.IssueResponse, ByVal xmlWriter As XmlWriter)
      XmlSerializationHelper.WriteElementValue(xmlWriter, "Value", issueResponse.Value)
      XmlSerializationHelper.WriteElementValue(xmlWriter, "Reference", issueResponse.Reference)
      XmlSerializationHelper.WriteElementValue(xmlWriter, "Description", issueResponse.Description)
    End Sub

    ''' <summary>Gets a collection of deserialized business objects.</summary>
    ''' <value>Keys are primary keys of business objcets and values are base XML elements.</value>
    Public ReadOnly Property DeserializedObjects() As IDictionary(Of String, XmlElement)
      Get
        Return val_DeserializedObjects
      End Get
    End Property

    ''' <summary>Deserializes a business object collection from XML representation.</summary>
    ''' <param name="businessObjectCollection">The business object collection being deserialized.</param>
    ''' <param name="xmlReader">The XML reader to be used for deserialization.</param>
    Public Sub DeserializeBusinessObjectCollection(ByRef businessObjectCollection As BusinessObjectCollection, ByVal xmlReader As XmlReader)
      Dim nodeType As XmlNodeType

      ' The reader is expected to sit on the collection's own start element. This Read steps
      ' inside it, and the Read after AcceptChanges steps past its end.
      xmlReader.Read()

      While True
        ' MoveToContent skips whitespace and comments, so the test below sees the next element or
        ' end tag.
        nodeType = xmlReader.MoveToContent()
        '' Not an XML element => end of business object collection
        If Not xmlReader.IsStartElement Then
          Exit While
        Else
          ' There is no Case Else, so an element with any other name is not consumed and the loop
          ' would revisit it forever. Every name the writer emits needs a case that advances the
          ' reader.
          Select Case xmlReader.Name
            Case "ValidationIssues"
              ReadValidationIssuesIntoShadowCollection(businessObjectCollection, xmlReader)
              Continue While
            Case "PrimaryKeys"
              '' Skipping PrimaryKeys tag, content is irrelevant
              xmlReader.Skip()
              Continue While
            Case "Item"
              '' The internal collection of the business object is serialized as the inner collection that aggregates a
              '' sequence of business objects.
              '' The source node has to be an XML element otherwise => end of business object collection
              If Not xmlReader.IsStartElement Then Exit While
              ' Consumes the Item start tag. Each pass of the inner loop must consume one whole
              ' object element.
              xmlReader.ReadStartElement()

              While xmlReader.IsStartElement
                '' Checking if the cursor reached to the end of the <Item> tag
                If xmlReader.MoveToContent() <> XmlNodeType.Element Then Exit While
                DeserializeCollectionItem(businessObjectCollection, xmlReader)
              End While
          End Select
        End If
      End While

      '' Completing the process of the collection loading
      businessObjectCollection.Table.AcceptChanges()
      xmlReader.Read()
    End Sub

    Private Sub DeserializeCollectionItem(ByRef businessObjectCollection As BusinessObjectCollection, ByVal xmlReader As XmlReader)
      Dim propertiesToDefault As ArrayList = Nothing
      Dim businessObject As BusinessObject
      Dim newRow As DataRow
      Dim subReader As XmlReader
      Dim innerReader As XmlReader
      Dim itemGuid As String
      Dim valuePropertyInfo As ValuePropertyInfo
      Dim propertyValue As Object
      Dim guidAsString As String
      Dim propertyName As String

      '' Exiting the reading loop if the current node is not an element.
      If Not xmlReader.IsStartElement Then Exit Sub

      '' Checking if XML element for collection item is null
      If xmlReader.MoveToAttribute("xsi:nil") Then
        DiagnosticsServices.DiagnosticsLogging.Warn(DiagnosticsEventCategory.Data,
                                                    "A null collection item is detected. It looks VERY suspicious.")
        xmlReader.Skip()
      Else
        '' Creating a row in a business object data table
        newRow = businessObjectCollection.Table.NewRow()

        '' Reading item into business object
        subReader = xmlReader
        ' ReadSubtree confines reading to this item. Once innerReader is closed, the outer reader
        ' sits on the item's end element, which the Skip below steps past.
        innerReader = xmlReader.ReadSubtree()
        innerReader.ReadStartElement()

        itemGuid = Nothing

        While innerReader.IsStartElement
          ' Each case consumes its whole element. A case that did not would stall this loop.
          Select Case innerReader.Name
            Case "Guid"
              itemGuid = CStr(SoapSchemaDatatypeEncoding.DeserializeTypeValue(innerReader, GetType(String)))
            Case "PropertiesToDefault"
              propertiesToDefault = ReadBusinessObjectPropertiesToDefault(innerReader)
            Case Else
              ' Lookup is by element name, so XML element names must match schema property names.
              valuePropertyInfo = CType(businessObjectCollection.Schema.ValueProperties(innerReader.Name), ValuePropertyInfo)
              '' The property is not recognized, thus its value is ignored.
              If valuePropertyInfo Is Nothing Then
                DiagnosticsServices.DiagnosticsLogging.Warn(DiagnosticsEventCategory.Data,
                                                            "Field {0} is ignored because it is not in the schema.", innerReader.Name)


                innerReader.Skip()
              Else
                If valuePropertyInfo.Encrypted Then
                  propertyValue = SoapSchemaDatatypeEncoding.DeserializeTypeValue(innerReader, valuePropertyInfo.Type)

                  '' Since we don't have a base Business Object here, the reads and writes to the props does not get encrypted or
                  '' decrypted, so we need to encrypt the value fetched from the webservice before storing in ds.

                  If propertyValue.ToString.Length > 0 Then
                    newRow(valuePropertyInfo.ColumnName) = TIMSS.Common.Encryption.Encrypt(propertyValue)
                  End If

                Else

                  ' Compares the column type's name, which matches System.Guid columns.
                  If newRow.Table.Columns(valuePropertyInfo.ColumnName).DataType.Name.ToUpper() = "GUID" Then
                    guidAsString = CStr(SoapSchemaDatatypeEncoding.DeserializeTypeValue(innerReader, valuePropertyInfo.Type))
                    ' A value that does not parse as a Guid is dropped and the column keeps its
                    ' default, so the row still loads.
                    If IsGUID(guidAsString) Then
                      newRow(valuePropertyInfo.ColumnName) = guidAsString
                    End If
                  Else
                    newRow(valuePropertyInfo.ColumnName) = SoapSchemaDatatypeEncoding.DeserializeTypeValue(innerReader, valuePropertyInfo.Type)
                  End If



                End If

              End If
          End Select
        End While

        '' Adding new row into the table to be wrapped around
        businessObjectCollection.Table.Rows.Add(newRow)
        '' Wrapping the row with a business object
        businessObjectCollection.Table.AcceptChanges()
        businessObjectCollection.FillList(New DataRow() {newRow}, True)
        ' Relies on FillList appending exactly one object, at the end, for this row.
        businessObject = businessObjectCollection.Item(businessObjectCollection.Count - 1)
        '' Updating properties to default
        If Not propertiesToDefault Is Nothing Then
          For Each propertyName In propertiesToDefault
            businessObject.PropertiesToDefault.Add(propertyName)
          Next
        End If
        If Not itemGuid Is Nothing Then
          businessObject.Guid = itemGuid
        End If

        '' Repositioning XML reader to the beginning of a collection item
        innerReader.Close()
        ' Steps past the item's end element, where closing innerReader left the outer reader.
        subReader.Skip()

        '' Skipping white space if the collection is loaded from XML representation.
        '' Due to multiple questionable features of .Net implementation WRT "Subtree",
        '' we have to add that hack for overcomming a side effect
        If subReader.NodeType = XmlNodeType.Whitespace Then
          subReader.Skip()

          '' Skipping closing "<Item>" node in case the previous action returned the cursor to the element node
          If subReader.Name = "Item" Then subReader.Skip()
        End If

        '' Skipping XML element for a collection item
        If subReader.NodeType = XmlNodeType.EndElement Then subReader.ReadEndElement()
      End If
    End Sub

    Private Function IsGUID(guidString As String) As Boolean

      Dim validGuid As Boolean
      Try
        ' Only FormatException is caught. A Nothing argument raises ArgumentNullException to the
        ' caller.
        Dim checkGuid = New Guid(guidString)
        validGuid = True
      Catch ex As FormatException
        validGuid = False
      End Try

      Return validGuid

    End Function

    Private Function ReadBusinessObjectPropertiesToDefault(ByVal xmlReader As XmlReader) As ArrayList
      Dim propertiesToDefault As ArrayList = New ArrayList()
      Dim propertyName As String
      Dim innerReader As XmlReader
      Dim subReader As XmlReader

      '' Exiting the reading loop if the current node is not an element.
      If Not xmlReader.IsStartElement Then Return Nothing

      '' Checking if XML element for properties to default has a null value
      If xmlReader.MoveToAttribute("xsi:nil") Then
        DiagnosticsServices.DiagnosticsLogging.Warn(DiagnosticsEventCategory.Data,
                                                    "A null collection of validation issues is detected. It looks suspicious.")
        xmlReader.Skip()
        Return Nothing 
      End If

      subReader = xmlReader
      innerReader = xmlReader.ReadSubtree()
      innerReader.ReadStartElement()

      ' Only "string" children are handled and there is no Case Else, so a child with any other
      ' name would not be consumed and the loop would not advance.
      While innerReader.IsStartElement
        Select Case innerReader.Name
          Case "string"
            propertyName = Nothing

            propertyName = innerReader.ReadElementContentAsString()
            ' An empty string element is dropped, so blank property names never reach the list.
            If Not String.IsNullOrEmpty(propertyName) Then
              propertiesToDefault.Add(propertyName)
            End If
        End Select
      End While

      '' Repositioning XML reader to the beginning of a collection item
      innerReader.Close()
      subReader.Skip()

      '' Skipping XML element for a collection item
      subReader.ReadEndElement()
      Return propertiesToDefault

    End Function

    Private Sub ReadValidationIssuesIntoShadowCollection(ByVal businessObjectCollection As BusinessObjectCollection, ByVal xmlReader As XmlReader)
      Dim innerReader As XmlReader
      Dim subReader As XmlReader
      Dim validationIssueKey As String
      Dim validationIssueResponse As Validation.IssueResponse
      ' Set only once a child is seen. For an empty ValidationIssues element no trailing end
      ' element is consumed.
      Dim validationCollectionIsntEmpty As Boolean

      '' Exiting the reading loop if the current node is not an element.
      If Not xmlReader.IsStartElement Then Exit Sub


      '' Checking if XML element for collection of issues has a null value
      If xmlReader.MoveToAttribute("xsi:nil") Then
        DiagnosticsServices.DiagnosticsLogging.Warn(DiagnosticsEventCategory.Data,
                                                    "A null collection of validation issues is detected. It looks suspicious.")
        xmlReader.Skip()
        Exit Sub
      End If


      subReader = xmlReader
      innerReader = xmlReader.ReadSubtree()
      innerReader.ReadStartElement()

      While innerReader.IsStartElement
        validationCollectionIsntEmpty = True

        ' Children other than ValidationIssue are not consumed, so they would stall this loop.
        Select Case innerReader.Name
          Case "ValidationIssue"
            innerReader.ReadStartElement()
            validationIssueKey = Nothing
            validationIssueResponse = Nothing

            While innerReader.IsStartElement
              Select Case innerReader.Name
                Case "Key"
                  validationIssueKey = innerReader.ReadElementContentAsString()
                Case "Response"
                  validationIssueResponse = ReadValidationIssueResponse(innerReader)
                Case Else
                  innerReader.Skip()
              End Select
            End While

            '' Completing the "ValidationIssue" element
            If innerReader.NodeType = XmlNodeType.EndElement Then
              innerReader.ReadEndElement()
            End If

            '' Here validationIssueKey & validationIssueResponse can be null if the serialized collection
            '' of validation issues has been saved from the BO on runtime
            If Not (validationIssueKey Is Nothing) AndAlso
               Not (validationIssueResponse Is Nothing) Then
              ' A later issue with the same Key replaces the earlier response. Issues lacking a
              ' Key or a Response are dropped.
              businessObjectCollection.ValidationIssueResponses(validationIssueKey) = validationIssueResponse
            End If
        End Select
      End While

      '' Repositioning XML reader to the beginning of a collection item
      innerReader.Close()
      ' Steps past the ValidationIssues end element, where closing innerReader left the outer
      ' reader.
      subReader.Skip()


      '' Skipping XML element for a collection of validation issues item
      If validationCollectionIsntEmpty Then

        If subReader.NodeType = XmlNodeType.EndElement Then
          subReader.ReadEndElement()

        End If
      End If

    End Sub

    Private Function ReadValidationIssueResponse(ByVal xmlReader As XmlReader) As Validation.IssueResponse
      Dim subReader As XmlReader
      Dim innerReader As XmlReader
      Dim response As String = Nothing
      Dim reference As String = Nothing
      Dim description As String = Nothing

      '' Exiting the reading loop if the current node is not an element.
      If Not xmlReader.IsStartElement Then Return Nothing


      '' Checking if XML element for collection of issues has a null value
      If xmlReader.MoveToAttribute("xsi:nil") Then
        DiagnosticsServices.DiagnosticsLogging.Warn(DiagnosticsEventCategory.Data,
                                                    "The response to validation issue is not expected to be null.")
        xmlReader.Skip()
        Return Nothing
      End If


      subReader = xmlReader
      innerReader = xmlReader.ReadSubtree()
      innerReader.ReadStartElement()

      While innerReader.IsStartElement
        Select Case innerReader.Name
          Case "Value"
            response = innerReader.ReadElementContentAsString()
          Case "Reference"
            reference = innerReader.ReadElementContentAsString()
          Case "Description"
            description = innerReader.ReadElementContentAsString()
          Case Else
            innerReader.Skip()
        End Select
      End While

      '' Repositioning XML reader to the beginning of a collection item
      innerReader.Close()
      subReader.Skip()


      '' Skipping XML element for a collection item
      If subReader.NodeType = XmlNodeType.EndElement Then
        subReader.ReadEndElement()
      End If


      ' Any child missing from the XML stays Nothing in the response.
      Return New Validation.IssueResponse(response, reference, description)
    End Function

  End Class

End Namespace
