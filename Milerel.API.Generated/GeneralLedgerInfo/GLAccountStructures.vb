Imports System.CodeDom
Imports TIMSS.Enumerations
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace GeneralLedgerInfo


<Serializable()> _
<System.ComponentModel.Description("GLAccountStructures")> _
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class GLAccountStructures
  Inherits BusinessObjectCollection

    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

  Public Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  ''' User, organization and organization unit are passed to the base unchanged.
  ''' </summary>
  Public Sub New (UserId as String, OrgId as String, OrgUnitId as String)
    MyBase.New (UserId, OrgId, OrgUnitId)
  End Sub

  ''' <summary>
  ''' This constructor is used for a collection named as a child of another business object.
  ''' </summary>
  Public Sub New(Name as String, ParentObject as BusinessObject)
    MyBase.New(Name, ParentObject)
  End Sub

  ''' <summary>
  ''' This is the deserialization constructor, and the stored state is handed unchanged to the base.
  ''' </summary>
  Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
    MyBase.new(info, context)
  End Sub

#End Region

#Region "Initialize Class"

  ''' <summary>
  ''' Sets some metadata about the class and its child items 
  ''' </summary>
  ''' <remarks>NOTE: This routine is used to set the list and item names as
  ''' well as their corresponding types (.NET types and APITypes) to be used
  ''' when creating, reading and serializing instances.
  ''' </remarks>
  Protected Overrides Sub InitializeClass()
_logger.Debug("Entering InitializeClass()")

    ' A name passed to the constructor is kept, and the default applies only when the name is
    ' empty.
    If Me.Name.Length = 0 Then Me.Name = "GLAccountStructures"
    Me.MilerelNamespace = NamespaceEnum.GeneralLedgerInfo 
    ' The name of .NET type (interface) for the List
    _List = GetType (GLAccountStructures)
    _ListType = App.GetAPITypeForInterface(_List)
    ' The name of .NET type (interface) for the Items in the List
    _Item = GetType (GLAccountStructure)
    ' The API type is resolved from the interface type, so item creation and the cast in the
    ' indexer depend on this mapping.
    _ItemType = App.GetAPITypeForInterface(_Item)


_logger.Debug("Exiting InitializeClass()")
  End Sub

#End Region

#Region "Type-safe List Accessor"

  ''' <summary>
  ''' Returns GLAccountStructure type item from the GLAccountStructures based on the item index
  ''' </summary>
  Default Public ReadOnly Property Item(nIndex As Integer) As GLAccountStructure
    Get
      ' Both comparisons are always evaluated, and any index outside 0 to Count - 1, negative ones
      ' included, returns Nothing instead of throwing. Callers must check for Nothing.
      If nIndex >= 0 And nIndex < DirectCast(Me, List(Of BusinessObject)).Count Then
        Return CType(MyBase.Item(nIndex), GLAccountStructure)
      Else
        Return Nothing
      End If
    End Get
  End Property

#End Region

#Region "Common Collection Methods"

#Region "Public Methods"


  ''' <summary>
  ''' Allows searching this collection, Returns the type safe item based on the search criteria. Searches
  ''' in this collection first. Supports lazy loading.
  ''' </summary>
  ''' <param name="Match">The predicate that defines the conditions of the element to search for. </param>
  ''' <returns>The first element that contains the defined predicate. </returns>
  ''' <exception cref="ArgumentNullException">Match is null.</exception>
  ''' <exception cref="InvalidOperationException">The collection to search is marked as reloadable and reloading the collection requires a filter to be defined</exception>
  ''' <remarks>
  ''' List.Find(obj => obj.SomeProperty=someValue) 
  ''' </remarks>
  Public Overloads Function Find(Match As Predicate(Of GLAccountStructure)) As GLAccountStructure
_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of GLAccountStructure))")
		' The predicate is checked before Expand, so a null argument never triggers a load.
		If IsNothing(Match) Then
			Throw New System.ArgumentNullException("Match")
		End If
    Dim c = Me.Expand()
    ' Expand may first load items from the data store, so the match runs over loaded items as well
    ' as ones already present. Returns Nothing when nothing matches, and the cast throws if an
    ' item is not a GLAccountStructure.
    Return c.Select (Function (obj As BusinessObject) CType(obj, GLAccountStructure)).Where (Function (obj) Match(obj)).FirstOrDefault
  End Function

  ''' <summary>
  ''' Allows searching this collection and any data in the data store based on the search criteria. 
  ''' Searches in this collection first and then in the data store. Supports lazy loading.
  ''' </summary>
  ''' <param name="Match">The predicate that defines the conditions of the element to search for. </param>
  ''' <returns>A List of the items matching the criteria specified. </returns>
  ''' <exception cref="ArgumentNullException">Match is null.</exception>
  ''' <exception cref="InvalidOperationException">The collection to search is marked as reloadable and reloading the collection requires a filter to be defined</exception>
  ''' <remarks>
  ''' List.FindAll(obj => obj.SomeProperty=someValue) 
  ''' </remarks>
  Public Overloads Function FindAll(Match As Predicate(Of GLAccountStructure)) As List(Of GLAccountStructure)
_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of GLAccountStructure))")
		If IsNothing(Match) Then
			Throw New System.ArgumentNullException("Match")
		End If
    Dim c = Me.Expand()
    ' Returns an empty list, never Nothing, when no item matches.
    Return c.Select (Function (obj As BusinessObject) CType(obj, GLAccountStructure)).Where (Function (obj) Match(obj)).ToList
  End Function

#End Region

#End Region

#Region "Type-Safe Collection Methods"

  ''' <summary>
  ''' Loads (lazily) the items of the collection if filter is defined via this collection's Fill method 
  ''' or if the collection is nested, loads the items in the collection
  ''' </summary>
  ''' <remarks>
  ''' SampleList.Expand()
  ''' </remarks>
  ''' <returns>
  ''' A reference to this object for using this method in a "fluid" manner
  ''' </returns>
  Public Overloads Function Expand() As GLAccountStructures
_logger.Debug(BusinessContext, "Executing Expand()")
    Return CType(MyBase.Expand(), GLAccountStructures)
  End Function

  ''' <summary>
  ''' Expands the business collection based on the input filter
  ''' </summary>
  ''' <param name="newFilter">The new filter to be used for expand operation</param>
  ''' <remarks>
  ''' Instead of loading all items of a collection, child collections, or attributes of a Business object in one call, based on input filter the items are retreived from the data store.
  ''' The returned items replace the existing child items within the collection/object <para/>
  ''' Folliwng sample expands the GLAccountStructures on GLAccountStructure objects based on a given filter:<para/>
  ''' SampleList.Expand(Filter)<para/>
  ''' </remarks>
  ''' <returns>
  ''' A reference to this object for using this method in a "fluid" manner
  ''' </returns>
  Public Overloads Function Expand(newFilter As Filter) As GLAccountStructures
_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
    Return CType(MyBase.Expand(newFilter), GLAccountStructures)
  End Function

  ''' <summary>
  ''' Expands the Business Object's  attribute or business collection based on the input filter. This is a more intelligent version than the original expand method
  ''' </summary>
  ''' <param name="newFilter">The new filter to be used for expand operation</param>
  ''' <param name="append">Whether or not the result items should be appended to the end of the existing child items in the collection or object</param>
  ''' <remarks>
  ''' Instead of loading all items of a collection, child collections, or attributes of a Business object in one call, based on input filter the items are retreived from the data store.
  ''' The returned items either replace the existing child items within the collection/object or are appended to the end of the end of the Business object, based on the 
  ''' appendDomainObjects parameter passed into this method. Folliwng sample loads the Instructor and appends it to given Instructor attributes :<para/>
  ''' Instructor.expand( InstructorFilter, True )
  ''' </remarks>
  ''' <returns>
  ''' A reference to this object for using this method in a "fluid" manner
  ''' </returns>
  Public Overloads Function Expand(newFilter As Filter, append As Boolean) As GLAccountStructures
_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
    Return CType(MyBase.Expand(newFilter, append), GLAccountStructures)
  End Function


  ''' <summary>
  ''' Fills the GLAccountStructures by the given OrganizationId and SegmentNumber parameters
  ''' </summary>
  ''' <param name="OrganizationId">The OrganizationId</param>
  ''' <param name="SegmentNumber">The SegmentNumber</param>
  Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal SegmentNumber As Long)
_logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal SegmentNumber As Long)")
    ' The filter is cleared first so that criteria from an earlier Fill or Expand are not combined
    ' with these two.
    Filter.Reset()
    ' OrganizationId and SegmentNumber are the two key columns in the schema below, so this loads
    ' by the full key.
    Filter.Add("OrganizationId", OrganizationId)
    ' The number is passed as text, for example 3 becomes "3".
    Filter.Add("SegmentNumber", CStr(SegmentNumber))
    Fill()
  End Sub

  ''' <summary>
  ''' Add a new item of GLAccountStructure to the GLAccountStructures
  ''' </summary>
  ''' <param name="Item">The GLAccountStructure</param>
  ''' <returns>
  ''' Index of the newly added GLAccountStructure
  ''' </returns>
  Public Overridable Function Add(Item As GLAccountStructure) As Integer
_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As GeneralLedgerInfo.GLAccountStructure)")
    DirectCast(Me, List(Of BusinessObject)).Add(Item)
    ' List.Add appends at the end, so the new index is Count - 1. With 4 items before the call,
    ' Count becomes 5 and 4 is returned.
    Return DirectCast(Me, List(Of BusinessObject)).Count - 1
  End Function

  ''' <summary>
  ''' Adds a new item to the GLAccountStructures 
  ''' </summary>
  ''' <returns>
  ''' The newly added GLAccountStructure
  ''' </returns>
  Public Overridable Function Add() As GLAccountStructure
_logger.Debug(BusinessContext, "Executing Add()")
    ' The base creates the item, and this cast relies on _Item being set to GLAccountStructure in
    ' InitializeClass.
    Return CType (MyBase.Add (), GLAccountStructure)
  End Function

  ''' <summary>
  ''' Removes the GLAccountStructure form the GLAccountStructures
  ''' </summary>
  ''' <param name="Item">THe GLAccountStructure</param>
  Public Overridable Sub Remove(Item As GLAccountStructure)
_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As GeneralLedgerInfo.GLAccountStructure)")
    MyBase.Remove (Item)
  End Sub

#End Region

#Region "Schema Initialization"

  ''' <summary>
  ''' Initializes the schema for this Business Object.
  ''' </summary>
  ''' <remarks>
  ''' Sets property information for this Business Object. Schema is a collection of PropertyInfo objects
  ''' detailing the database table, Business Object name and its properties.
  ''' </remarks>
   Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
_logger.Debug("Entering InitializeSchema")
    Dim schema as New Schema
    If Not String.IsNullOrEmpty(strFullName) Then
      schema.Name = strFullName
    Else
      ' This reads _List, which InitializeClass sets. Null or empty arguments fall back to the
      ' defaults here and below.
      schema.Name = _List.FullName
    End If
    If Not String.IsNullOrEmpty(strItemCaption) Then
      schema.ItemCaption = strItemCaption
    Else
      schema.ItemCaption = "GL Account Structure"
    End If
    ' Every property below maps to a column of this table.
    schema.TableName = "FGL_ACCOUNT_STRUCTURE"
	schema.UsePrimarySearchGroup = True
    ' This marks the source as a table rather than another database object type.
    schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

    Dim p As StringValuePropertyInfo
	Dim p1 As DateValuePropertyInfo
	Dim p2 As StringValuePropertyInfo
	Dim p3 As DateValuePropertyInfo
	Dim p4 As BooleanValuePropertyInfo
	Dim p5 As LongValuePropertyInfo
	Dim p6 As StringValuePropertyInfo
	Dim p7 As StringValuePropertyInfo
	Dim p8 As LongValuePropertyInfo
	Dim p9 As LongValuePropertyInfo
	Dim p10 As LongValuePropertyInfo
	Dim p11 As CodePropertyInfo
	p = new StringValuePropertyInfo
  with p
  .Name="AddedBy"
  .ColumnName = "ADDOPER"
  .Type = GetType(String)
  .PropertyType=PropertyTypeEnum.Value
  .Caption="Added by"
  .IsValueType=True
  ' AddedBy and ChangedBy are both capped at 20 characters, and only AddedBy is required.
  .IsRequired = True
  .IsNumberGeneratedUpfront = false
  .Unicode=False
  .TypeRef="USER_ID"
  .AccessModifier = AccessModifiers.Public
.MaxLength=20
  End with
	schema.Add(p)
	p1 = new DateValuePropertyInfo
  with p1
  .Name="AddedOn"
  .ColumnName = "ADDDATE"
  .Type = GetType(Date)
  .PropertyType=PropertyTypeEnum.Value
  .Caption="Added on"
  .IsValueType=True
  .IsNumberGeneratedUpfront = false
  .Unicode=False
  .TypeRef="datetime"
  .AccessModifier = AccessModifiers.Public
  End with
	schema.Add(p1)
	p2 = new StringValuePropertyInfo
  with p2
  .Name="ChangedBy"
  .ColumnName = "MODOPER"
  .Type = GetType(String)
  .PropertyType=PropertyTypeEnum.Value
  .Caption="Modified by"
  .IsValueType=True
  .IsNumberGeneratedUpfront = false
  .Unicode=False
  .TypeRef="USER_ID"
  .AccessModifier = AccessModifiers.Public
.MaxLength=20
  End with
	schema.Add(p2)
	p3 = new DateValuePropertyInfo
  with p3
  .Name="ChangedOn"
  .ColumnName = "MODDATE"
  .Type = GetType(Date)
  .PropertyType=PropertyTypeEnum.Value
  .Caption="Modified on"
  .IsValueType=True
  .IsNumberGeneratedUpfront = false
  .Unicode=False
  .TypeRef="datetime"
  .AccessModifier = AccessModifiers.Public
  End with
	schema.Add(p3)
	p4 = new BooleanValuePropertyInfo
  with p4
  .Name="CompanySegmentFlag"
  .ColumnName = "COMPANY_SEGMENT_FLAG"
  .Type = GetType(Boolean)
  .PropertyType=PropertyTypeEnum.Value
  .Caption="Company Segment"
  .IsValueType=True
  .IsNumberGeneratedUpfront = false
  .Unicode=False
  .TypeRef="YES_NO"
  .AccessModifier = AccessModifiers.Public
' A new segment is not a company segment unless set otherwise.
.DefaultValue =  false
  End with
	schema.Add(p4)
	p5 = new LongValuePropertyInfo
  with p5
  .Name="ConcurrencyId"
  .ColumnName = "CONCURRENCY_ID"
  .Type = GetType(Long)
  .PropertyType=PropertyTypeEnum.Value
  .Caption="Concurrency ID"
  .IsValueType=True
  .IsNumberGeneratedUpfront = false
  .Unicode=False
  .TypeRef="CONCURRENCY_ID"
  .AccessModifier = AccessModifiers.Public
.MinValue=0
' 999999999999 is twelve nines. Together with MinValue 0 it keeps the concurrency id non-negative.
.MaxValue=999999999999
  End with
	schema.Add(p5)
	p6 = new StringValuePropertyInfo
  with p6
  .Name="OrganizationId"
  .ColumnName = "ORG_ID"
  .Type = GetType(String)
  .PropertyType=PropertyTypeEnum.Value
  .Caption="Organization"
  .IsValueType=True
  .IsRequired = True
  .IsReadOnly.OnUpdate = True
  ' OrganizationId is key part 1 and may be set on insert but not changed on update.
  .KeyPosition = 1
  .IsNumberGeneratedUpfront = false
  .Unicode=False
  .TypeRef="ORG"
  .AccessModifier = AccessModifiers.Public
' The organization id is limited to 8 characters.
.MaxLength=8
  End with
	schema.Add(p6)
	p7 = new StringValuePropertyInfo
  with p7
  .Name="SegmentDescription"
  .ColumnName = "SEGMENT_DESCRIPTION"
  .Type = GetType(String)
  .PropertyType=PropertyTypeEnum.Value
  .Caption="Description"
  .IsValueType=True
  .IsRequired = True
  .IsNumberGeneratedUpfront = false
  .Unicode=False
  .TypeRef="MEDIUM_DESCRIPTION"
  .AccessModifier = AccessModifiers.Public
' The description is required and limited to 50 characters.
.MaxLength=50
  End with
	schema.Add(p7)
	p8 = new LongValuePropertyInfo
  with p8
  .Name="SegmentLength"
  .ColumnName = "SEGMENT_LENGTH"
  .Type = GetType(Long)
  .PropertyType=PropertyTypeEnum.Value
  .Caption="Segment Length"
  .IsValueType=True
  .IsRequired = True
  .IsNumberGeneratedUpfront = false
  .Unicode=False
  .TypeRef="numeric"
  .AccessModifier = AccessModifiers.Public
' Only an upper bound is set here. No MinValue is given, unlike ConcurrencyId.
.MaxValue=999
  End with
	schema.Add(p8)
	p9 = new LongValuePropertyInfo
  with p9
  .Name="SegmentNumber"
  .ColumnName = "SEGMENT_NO"
  .Type = GetType(Long)
  .PropertyType=PropertyTypeEnum.Value
  .Caption="Segment Number"
  .IsValueType=True
  .IsRequired = True
  ' Unlike OrganizationId, SegmentNumber is read-only on insert as well as update.
  .IsReadOnly.OnInsert = True
  .IsReadOnly.OnUpdate = True
  ' This is key part 2, after OrganizationId.
  .KeyPosition = 2
  .IsNumberGeneratedUpfront = false
  .Unicode=False
  .TypeRef="numeric"
  .AccessModifier = AccessModifiers.Public
' Eighteen nines (about 1e18) is still below the Long maximum of about 9.22e18, so the bound fits
' the declared type.
.MaxValue=999999999999999999
  End with
	schema.Add(p9)
	p10 = new LongValuePropertyInfo
  with p10
  .Name="SegmentStartPosition"
  .ColumnName = "SEGMENT_START_POSITION"
  .Type = GetType(Long)
  .PropertyType=PropertyTypeEnum.Value
  .Caption="Segment Start Position"
  .IsValueType=True
  .IsRequired = True
  .IsNumberGeneratedUpfront = false
  .Unicode=False
  .TypeRef="int"
  .AccessModifier = AccessModifiers.Public
' The start position is capped at 9999, while the length is capped at 999.
.MaxValue=9999
  End with
	schema.Add(p10)
	p11 = new CodePropertyInfo
  with p11
			  ' Values come from the application code lookup rather than a plain column, which is
			  ' why PropertyType is LookupProperty.
			  .LookupType = LookupEnums.LookupConfigType.AppCodeLookup
			  .LookupName = "AppCodeLookup"
  .Name="GLSegmentTypeCode"
  .ColumnName = "GL_SEGMENT_TYPE_CODE"
  .Type = GetType(String)
  .PropertyType=PropertyTypeEnum.Code
  .Caption="GL Segment Type"
  .IsValueType=True
  .IsRequired = True
  .Unicode=False
  .TypeRef="CODE_CODE"
  .AccessModifier = AccessModifiers.Public
       ' These two parameters narrow the lookup to the FGL subsystem's GL_SEGMENT_TYPE codes.
       .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "FGL", False))
       .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "GL_SEGMENT_TYPE", False))
    End With
  schema.Add(p11)
  ' The schema is registered only after every property has been added to it.
  Me.Schemas.Add (schema)
_logger.Debug("Exiting InitializeSchema")
  End Sub

#End Region

  Public shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
      Dim t As Type = App.GetAPITypeForInterface(GetType(GLAccountStructure))
      ' FlattenHierarchy also finds a public static PropertyDescriptors declared on a base type of
      ' the item type.
      Dim mDescriptor = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
      ' If the item type has no such method, the descriptors come from standard reflection over
      ' its properties.
      If mDescriptor Is Nothing Then
          ' Return default property descriptors.
          Return System.ComponentModel.TypeDescriptor.GetProperties(t)
      Else
          ' The target is Nothing because the method is static, and the second Nothing means it is
          ' called with no arguments.
          Return CType(mDescriptor.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
      End If
  End Function
End Class

End Namespace
