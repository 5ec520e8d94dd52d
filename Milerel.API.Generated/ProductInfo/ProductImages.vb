' Holds a typed collection of product image business objects stored in the PRODUCT_IMAGE table,
' built on BusinessObjectCollection. InitializeClass names the collection and resolves its list
' and item interface types to concrete API types through [Global].App. InitializeSchema then
' describes the columns, the two-part key (ProductId, ResourceId), the image type code lookup and
' a one-to-one link to application resources. Find and FindAll call Expand before testing their
' predicate. Fill loads rows matching one key pair, and the typed Item, Add and Remove members
' wrap base members with casts.
Imports Milerel.API.Core
Imports Milerel.Logging

Imports TIMSS
Imports TIMSS.Enumerations

Namespace ProductInfo
<Serializable(), _
System.ComponentModel.Description("ProductImages"), _
System.ComponentModel.Bindable(True), _
System.ComponentModel.ListBindable(True)> _
Public Class ProductImages
	Inherits BusinessObjectCollection

	''' <summary>
	''' One shared logger for the class, used only for debug tracing on entry to and exit from
	''' members.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " Constructor(s)"

	Public Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
		MyBase.New(UserId, OrgId, OrgUnitId)
	End Sub

	''' <summary>
	''' Passes the name and owning business object to the base class unchanged.
	''' </summary>
	Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub

	''' <summary>
	''' Deserialization constructor; it hands the serialized state straight to the base class.
	''' </summary>
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub

#End Region 'Constructor(s)

#Region " Initialize"

	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' Set up the BO level info
		If (Me.Name.Length = 0) Then
			Me.Name = "ProductImages"
		End If
		'Set up a few base class members
		Me.MilerelNamespace = NamespaceEnum.ProductInfo
		' Set the list interface type.
		Me._List = GetType(ProductImages)
		' The interface type is mapped to the concrete API type registered with the application.
		' InitializeSchema reads _List.FullName when no name is passed, so _List must be set
		' before the schema is built.
		Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
		' Set the item interface type
		Me._Item = GetType(ProductImage)
		' The item type is resolved the same way; PropertyDescriptors below performs the same
		' lookup for ProductImage.
		Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)
		_logger.Debug("Exiting InitializeClass()")
	End Sub

#End Region 'Initialize

#Region " Public Properties"

	''' <summary>
	''' The indexer returns Nothing instead of throwing when the index is out of range. For example,
	''' with Count = 3, indexes -1 and 3 both give Nothing, and 0 to 2 return the cast item.
	''' </summary>
	Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ProductImage
		Get
			If (nIndex >= 0 And nIndex < Me.Count) Then
				Item = DirectCast(MyBase.Item(nIndex), ProductImage)
			Else
				Return Nothing
			End If
		End Get
	End Property

#End Region 'Public Properties

#Region " Public List Methods"

	''' <summary>
	''' Returns the first expanded item for which the predicate is true, or Nothing when none
	''' matches.
	''' </summary>
	Public Overloads Function Find(ByVal [Match] As Predicate(Of ProductImage)) As ProductImage
		_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ProductImage))")

		' A missing predicate is rejected before any expansion work is done.
		If (Match Is Nothing) Then
			Throw New ArgumentNullException("Match")
		End If

		' First, we need to make sure that the collection is fully expanded
		Dim objList As ProductImages = Me.Expand

		' Now, do the actual find, which finds the first fully expanded object that matches the predicate
		Return (From objItem As ProductImage In objList Where [Match].Invoke(objItem)).FirstOrDefault
	End Function

	''' <summary>
	''' Returns a new List holding every matching expanded item, empty when nothing matches. Adding
	''' to or removing from that list leaves this collection unchanged.
	''' </summary>
	Public Overloads Function FindAll(ByVal [Match] As Predicate(Of ProductImage)) As List(Of ProductImage)
		_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ProductImage))")

		If (Match Is Nothing) Then
			Throw New ArgumentNullException("Match")
		End If

		' First, we need to make sure that the collection is fully expanded
		Dim objList As ProductImages = Me.Expand

		' Now, do the actual find, which gets all matching, fully expanded objects
		Return (From objItem As ProductImage In objList Where [Match].Invoke(objItem)).ToList
	End Function

#End Region 'Public List Methods

#Region " Public Methods (super-type overrides)"

	''' <summary>
	''' Each Expand overload casts the base result back to ProductImages. A base result of another
	''' type would raise InvalidCastException.
	''' </summary>
	Public Overloads Function Expand() As ProductImages
		_logger.Debug(Me.BusinessContext, "Executing Expand()")
		Return DirectCast(MyBase.Expand, ProductImages)
	End Function

	Public Overloads Function Expand(ByVal newFilter As Filter) As ProductImages
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
		Return DirectCast(MyBase.Expand(newFilter), ProductImages)
	End Function

	''' <summary>
	''' The append flag is passed to the base Expand without change.
	''' </summary>
	Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductImages
		_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		Return DirectCast(MyBase.Expand(newFilter, append), ProductImages)
	End Function

	''' <summary>
	''' Loads the images for one ProductId/ResourceId pair. The filter is reset before both key
	''' columns are added, so conditions from earlier calls are not combined with these. For
	''' example, Fill(10, 5) filters on ProductId = 10 and ResourceId = 5 and then runs the
	''' parameterless Fill.
	''' </summary>
	Public Overridable Overloads Sub Fill(ByVal ProductId As Long, ByVal ResourceId As Long)
		_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal ResourceId As Long)")
		Filter.Reset()
		Filter.Add("ProductId", ProductId)
		Filter.Add("ResourceId", ResourceId)
		Fill()
	End Sub

#End Region 'Public Methods (super-type overrides)

#Region " Public Methods (Add / Remove)"

	''' <summary>
	''' The returned index is Count - 1 after the base Add, which assumes the item was appended at
	''' the end. Adding to a collection of two items returns 2.
	''' </summary>
	Public Overridable Overloads Function Add(ByVal Item As ProductImage) As Integer
		_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductImage)")
		MyBase.Add(DirectCast(Item, BusinessObject))
		Return (Count - 1) 'return the index into the array
	End Function

	''' <summary>
	''' The base class creates the new item, and it is cast to ProductImage for the caller.
	''' </summary>
	Public Overridable Overloads Function Add() As ProductImage
		_logger.Debug(Me.BusinessContext, "Executing Add()")
		Return DirectCast(MyBase.Add, ProductImage)
	End Function

	Public Overridable Overloads Sub Remove(ByVal Item As ProductImage)
		_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductImage)")
		MyBase.Remove(DirectCast(Item, BusinessObject))
	End Sub

#End Region 'Public Methods (Add / Remove)

#Region " Schema"

	''' <summary>
	''' Builds the single schema for this collection. Both arguments are optional, and empty or
	''' missing values fall back to the list type's full name and the caption "Product Image".
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")

		' Set up the Schema object - defines this BO
		Dim BOSchema As New Schema()

		If (Not String.IsNullOrEmpty(strFullName)) Then
			BOSchema.Name = strFullName
		Else
			BOSchema.Name = Me._List.FullName
		End If
		If (Not String.IsNullOrEmpty(strItemCaption)) Then
			BOSchema.ItemCaption = strItemCaption
		Else
			BOSchema.ItemCaption = "Product Image"
		End If
		' Rows come straight from the PRODUCT_IMAGE table rather than from any other kind of
		' database object.
		BOSchema.TableName = "PRODUCT_IMAGE"
		BOSchema.UsePrimarySearchGroup = True
		BOSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

		' Add the Properties to the Schema
		Dim pdAddedBy As New StringValuePropertyInfo()
		' AddedBy is required and limited to 0 to 20 characters.
		With pdAddedBy
			.Name = "AddedBy"
			.ColumnName = "ADDOPER"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added By"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
		End With
		BOSchema.Add(pdAddedBy)
		Dim pdAddedOn As New DateValuePropertyInfo()
		With pdAddedOn
			.Name = "AddedOn"
			.ColumnName = "ADDDATE"
			.Type = GetType(Date)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Added On"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
			' The default date is taken when the schema is built, not when an item is created.
			.DefaultValue = Date.Today.Date
		End With
		BOSchema.Add(pdAddedOn)
		Dim pdChangedBy As New StringValuePropertyInfo()
		' ChangedBy and ChangedOn, unlike the added fields, are not marked required.
		With pdChangedBy
			.Name = "ChangedBy"
			.ColumnName = "MODOPER"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed By"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "USER_ID"
			.AccessModifier = AccessModifiers.Public
			.MinLength = 0
			.MaxLength = 20
		End With
		BOSchema.Add(pdChangedBy)
		Dim pdChangedOn As New DateValuePropertyInfo()
		With pdChangedOn
			.Name = "ChangedOn"
			.ColumnName = "MODDATE"
			.Type = GetType(Date)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Changed On"
			.IsValueType = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "datetime"
			.AccessModifier = AccessModifiers.Public
		End With
		BOSchema.Add(pdChangedOn)
		Dim pdConcurrencyId As New LongValuePropertyInfo()
		' ConcurrencyId is required and defaults to 0, with a range of -999999999999 to
		' 999999999999.
		With pdConcurrencyId
			.Name = "ConcurrencyId"
			.ColumnName = "CONCURRENCY_ID"
			.Type = GetType(Long)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Concurrency Id"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = 0
			.MinValue = -999999999999
			.MaxValue = 999999999999
		End With
		BOSchema.Add(pdConcurrencyId)
		Dim pdDisplayOrder As New IntegerValuePropertyInfo()
		' DisplayOrder is required and defaults to 0, with a range of 0 to 999.
		With pdDisplayOrder
			.Name = "DisplayOrder"
			.ColumnName = "DISPLAY_ORDER"
			.Type = GetType(Integer)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Display Order"
			.IsValueType = True
			.IsRequired = True
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "SUB_SEQUENCE"
			.AccessModifier = AccessModifiers.Public
			.DefaultValue = 0
			.MinValue = 0
			.MaxValue = 999
		End With
		BOSchema.Add(pdDisplayOrder)
		Dim pdProductId As New LongValuePropertyInfo()
		' ProductId is key position 1 and cannot be changed on update. Together with ResourceId it
		' forms the key pair that Fill filters on.
		With pdProductId
			.Name = "ProductId"
			.ColumnName = "PRODUCT_ID"
			.Type = GetType(Long)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Product Id"
			.IsValueType = True
			.IsRequired = True
			.IsReadOnly.OnUpdate = True
			.KeyPosition = 1
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = AccessModifiers.Public
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		BOSchema.Add(pdProductId)
		Dim pdResourceId As New LongValuePropertyInfo()
		' ResourceId is key position 2, is also read-only on update, and is the column that
		' ResourceInfo joins on.
		With pdResourceId
			.Name = "ResourceId"
			.ColumnName = "RESOURCE_ID"
			.Type = GetType(Long)
			.PropertyType = PropertyTypeEnum.Value
			.Caption = "Resource Id"
			.IsValueType = True
			.IsRequired = True
			.IsReadOnly.OnUpdate = True
			.KeyPosition = 2
			.IsNumberGeneratedUpfront = False
			.Unicode = False
			.TypeRef = "NUMERIC_ID"
			.AccessModifier = AccessModifiers.Public
			.MinValue = 0
			.MaxValue = 999999999999
		End With
		BOSchema.Add(pdResourceId)
		Dim pdProductImageTypeCode As New CodePropertyInfo()
		' The image type code is validated against the application code lookup, using subsystem
		' APP and type PRODUCT_IMAGE_TYPE.
		With pdProductImageTypeCode
			.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
			.LookupName = "AppCodeLookup"
			.Name = "ProductImageTypeCode"
			.ColumnName = "PRODUCT_IMAGE_TYPE_CODE"
			.Type = GetType(String)
			.PropertyType = PropertyTypeEnum.Code
			.Caption = "Image Type"
			.IsValueType = True
			.IsRequired = True
			.Unicode = False
			.TypeRef = "CODE_CODE"
			.AccessModifier = AccessModifiers.Public
			.Parameters.Add(New CodeParameter("Subsystem", "APP", False))
			.Parameters.Add(New CodeParameter("Type", "PRODUCT_IMAGE_TYPE", False))
		End With
		BOSchema.Add(pdProductImageTypeCode)
		Dim pdResourceInfo As New ListPropertyInfo()
		' ResourceInfo links each image to at most one ApplicationResource, from zero to one
		' occurrence. It matches this item's ResourceId to the target's ResourceId and uses the
		' DoNotCopy propagation flag.
		With pdResourceInfo
			.Name = "ResourceInfo"
			.Type = GetType(Milerel.API.Generated.ApplicationInfo.ApplicationResource)
			.PropertyType = PropertyTypeEnum.List
			.Caption = "Resource Info"
			.IsValueType = False
			.AccessModifier = AccessModifiers.Public
			' Create the Relationship
			.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ApplicationInfo.ApplicationResources)
			.Relationship.MinOccurs = 0
			.Relationship.MaxOccurs = 1
			.Relationship.RelationshipType = RelationshipTypeEnum.OneToOne
			' Create the Relationship Pairs
			.Relationship.Add(New RelationshipPair("ResourceId", "ResourceId", True, ValuePropogationFlags.DoNotCopy))
		End With
		BOSchema.Add(pdResourceInfo)

		' The finished schema is registered only after every property has been added.
		Me.Schemas.Add(BOSchema)
		_logger.Debug("Exiting InitializeSchema")
	End Sub

#End Region 'Schema

#Region " Property Descriptors"

	''' <summary>
	''' Returns the PropertyDescriptorCollection for this business object.
	''' </summary>
	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		' Resolves the concrete item type first, so descriptors describe the registered
		' implementation rather than the interface.
		Dim theType As Type = [Global].App.GetAPITypeForInterface(GetType(ProductImage))
		' FlattenHierarchy lets a public static PropertyDescriptors method inherited from a base
		' type also be found.
		Dim method As System.Reflection.MethodInfo = theType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or _
																								Reflection.BindingFlags.Public Or _
																								Reflection.BindingFlags.FlattenHierarchy)
		' When the item type has no such method, the standard component-model descriptors for the
		' type are returned instead.
		If (method Is Nothing) Then
			Return System.ComponentModel.TypeDescriptor.GetProperties(theType)
		End If
		' The method is static and takes no arguments, so it is invoked with no instance and no
		' parameters.
		Return DirectCast(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
	End Function

#End Region 'Property Descriptors

End Class 'ProductImages
End Namespace
