' A typed collection of exhibition customer point records, built on BusinessObjectCollection.
' InitializeClass fixes the collection name, its namespace, and the interface and concrete types
' for the list and its items. InitializeSchema then maps each property to a column of
' XBT_CUSTOMER_POINT, with its limits and key order, and adds a related product list. Fill narrows
' the filter to one record key and loads. Find and FindAll cast and search the result of Expand.
' The shared PropertyDescriptors gets binding metadata from the concrete item type.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports Milerel.API.Generated.GlobalDataCacheInfo

Namespace ExhibitionInfo
	''' <summary>
	''' Serializable lets the collection be serialized, and Bindable with ListBindable mark it for
	''' data binding as a list source.
	''' </summary>
	<Global.System.Serializable(), [Description]("ExhibitionCustomerPoints"),
	Bindable(True),
	ListBindable(True)>
	Public Class ExhibitionCustomerPoints
		Inherits BusinessObjectCollection
		#Region "Class Logger Definition"
			''' <summary>
			''' Shared, so every instance of this collection writes through the same class logger.
			''' </summary>
			Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
		#End Region
			
		#Region "Constructors"
		
		''' <summary>
		''' Each constructor only forwards its arguments to BusinessObjectCollection and adds no
		''' setup of its own.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub
		
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub
		
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub
		
		''' <summary>
		''' This (SerializationInfo, StreamingContext) signature is the one used when deserializing
		''' an ISerializable type. Both values go to the base unchanged.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub
		#End Region

		#Region "Protected Overridden Functions"
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			
			' The default name is applied only when none is set, so a name passed through the
			' (Name, ParentObject) constructor is kept.
			If Me.Name.Length = 0 Then
				Me.Name = "ExhibitionCustomerPoints"
			End If
			
			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ExhibitionInfo
			' _List and _Item hold the interface types, and App resolves each to its concrete API
			' type. When InitializeSchema gets no name, it falls back to _List.FullName, so it
			' relies on _List being set here.
			_List = GetType(ExhibitionCustomerPoints)
			_ListType = App.GetAPITypeForInterface(_List)
			_Item = GetType(ExhibitionCustomerPoint)
			_ItemType = App.GetAPITypeForInterface(_Item)
			
			_logger.Debug("Exiting InitializeClass()")
		End Sub
		
		''' <summary>
		''' An out-of-range index returns Nothing instead of throwing. With Count = 3, indexes 0 to
		''' 2 return items, while 3 and -1 both return Nothing.
		''' </summary>
		Public Default ReadOnly Property Item(ByVal nIndex As Integer) As ExhibitionCustomerPoint
			Get
				If (nIndex >= 0 And nIndex < Me.Count) Then
					Return DirectCast(MyBase.Item(nIndex), ExhibitionCustomerPoint)
				End If
				Return Nothing
			End Get
		End Property
		
		''' <summary>
		''' A null predicate is rejected at once. Otherwise each element of the collection returned
		''' by Expand is cast to ExhibitionCustomerPoint and tested in order. The first match is
		''' returned, or Nothing if none matches.
		''' </summary>
		Public Overloads Function Find(ByVal Match As Predicate(Of ExhibitionCustomerPoint)) As ExhibitionCustomerPoint
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ExhibitionCustomerPoint))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			Dim list As ExhibitionCustomerPoints = Me.Expand()
			Return list.Select(Of ExhibitionCustomerPoint)(Function(obj) DirectCast(obj, ExhibitionCustomerPoint)).Where(Function(obj) Match(obj)).FirstOrDefault
		End Function
		
		''' <summary>
		''' Works like Find but collects every match into a new List, which is empty when nothing
		''' matches.
		''' </summary>
		Public Overloads Function FindAll(ByVal Match As Predicate(Of ExhibitionCustomerPoint)) As List(Of ExhibitionCustomerPoint)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ExhibitionCustomerPoint))")
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
			Dim list As ExhibitionCustomerPoints = Me.Expand()
			Return list.Select(Of ExhibitionCustomerPoint)(Function(obj) DirectCast(obj, ExhibitionCustomerPoint)).Where(Function(obj) Match(obj)).ToList
		End Function
		
		''' <summary>
		''' These overloads only change the return type of the base Expand to this collection. The
		''' implicit conversion fails at run time if the base returns some other collection type.
		''' </summary>
		Public Overloads Function Expand() As ExhibitionCustomerPoints
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return MyBase.Expand()
		End Function
		
		Public Overloads Function Expand(ByVal newFilter As Filter) As ExhibitionCustomerPoints
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return MyBase.Expand(newFilter)
		End Function
		
		''' <summary>
		''' The append flag is passed to the base unchanged.
		''' </summary>
		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ExhibitionCustomerPoints
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return MyBase.Expand(newFilter, append)
		End Function
		
		''' <summary>
		''' The three criteria are the key columns MasterCustomerId, SubCustomerId and ProductId,
		''' key positions 1, 2 and 3 in the schema. For example, Fill("C1", 0, 42) resets the
		''' filter, adds these three values, and then calls the parameterless Fill to load the rows
		''' that match.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal ProductId As Long)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal ProductId As Long)")
			' Resetting first stops criteria from an earlier Fill or Expand being combined with
			' these three.
			Me.Filter.Reset
			Me.Filter.Add("MasterCustomerId", MasterCustomerId)
			Me.Filter.Add("SubCustomerId", SubCustomerId)
			Me.Filter.Add("ProductId", ProductId)
			Me.Fill()
		End Sub
		
		''' <summary>
		''' The returned index is Count - 1 taken after the base Add, so it assumes the item went to
		''' the end. If Count becomes 4, this returns 3.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As ExhibitionCustomerPoint) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ExhibitionInfo.ExhibitionCustomerPoint)")
			MyBase.Add(CType(Item, BusinessObject))
			Return (Me.Count - 1)
		End Function
		
		''' <summary>
		''' The base creates and adds the new item. Here it is only returned typed as
		''' ExhibitionCustomerPoint.
		''' </summary>
		Public Overridable Overloads Function Add() As ExhibitionCustomerPoint
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			Return MyBase.Add
		End Function
		
		Public Overridable Overloads Sub Remove(ByVal Item As ExhibitionCustomerPoint)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ExhibitionInfo.ExhibitionCustomerPoint)")
			MyBase.Remove(Item)
		End Sub
		
		''' <summary>
		''' Both optional arguments override the schema name and the item caption. A null or empty
		''' value falls back to _List.FullName or "Exhibition Customer Point".
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
				
			Dim sc As New Schema
			
			If String.IsNullOrEmpty(strFullName) = False Then
				sc.Name = strFullName
			Else
				sc.Name = Me._List.FullName
			End If
			
			If String.IsNullOrEmpty(strItemCaption) = False Then
				sc.ItemCaption = strItemCaption
			Else
				sc.ItemCaption = "Exhibition Customer Point"
			End If
			
			' The schema maps to a database table, not a view or procedure, and sets
			' UsePrimarySearchGroup.
			sc.TableName = "XBT_CUSTOMER_POINT"
			sc.UsePrimarySearchGroup = True
			sc.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
			
			'Added By
			Dim prop1 As New StringValuePropertyInfo
			' The audit properties AddedBy and ChangedBy are strings capped at 20 characters. Only
			' AddedBy is required. AddedOn and ChangedOn are datetime values with no required
			' flag.
			With prop1
				.Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = Gettype(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added by"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			sc.Add(prop1)
			
			'Added On
			Dim prop2 As New DateValuePropertyInfo
			With prop2
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = Gettype(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Added on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			sc.Add(prop2)
			
			'Changed By
			Dim prop3 As New StringValuePropertyInfo
			With prop3
				.Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = Gettype(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified by"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			sc.Add(prop3)
			
			'Changed on
			Dim prop4 As New DateValuePropertyInfo
			With prop4
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = Gettype(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Modified on"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			sc.Add(prop4)
			
			'Comments
			Dim prop5 As New StringValuePropertyInfo
			With prop5
				.Name = "Comments"
				.ColumnName = "COMMENTS"
				.Type = Gettype(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Comments"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COMMENTS_LONG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 2000
			End With
			sc.Add(prop5)
			
			'Concurrency ID
			Dim prop6 As New LongValuePropertyInfo
			' ConcurrencyId is a non-negative long, capped at 999999999999, stored in
			' CONCURRENCY_ID.
			With prop6
				.Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = Gettype(System.Int64)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Concurrency ID"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			sc.Add(prop6)
			
			'Exhibitor ID
			Dim prop7 As New StringValuePropertyInfo
			' MasterCustomerId is key position 1 and cannot be changed on update. Its MaxLength is
			' not fixed here: it is read from a cached application parameter, using a new
			' BusinessContext, each time the schema is built.
			With prop7
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = Gettype(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Exhibitor ID"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue
			End With
			sc.Add(prop7)
			
			'Product Id
			Dim prop8 As New LongValuePropertyInfo
			' ProductId is key position 3, is read-only on update, and ranges from 0 to
			' 999999999999. It is also the join column for the ProductInfo relationship below.
			With prop8
				.Name = "ProductId"
				.ColumnName = "PRODUCT_ID"
				.Type = Gettype(System.Int64)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Product ID"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 3
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			sc.Add(prop8)
			
			'Show Points
			Dim prop9 As New LongValuePropertyInfo
			' ShowPoints, SpacePoints, SpecialPoints and Violations are required, default to 0,
			' and allow negative values from -9999999999 to 9999999999.
			With prop9
				.Name = "ShowPoints"
				.ColumnName = "SHOW_POINTS"
				.Type = Gettype(System.Int64)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Show Points"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COUNT_LARGE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -9999999999
				.MaxValue = 9999999999
			End With
			sc.Add(prop9)
			
			'Space Points
			Dim prop10 As New LongValuePropertyInfo
			With prop10
				.Name = "SpacePoints"
				.ColumnName = "SPACE_POINTS"
				.Type = Gettype(System.Int64)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Space Points"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COUNT_LARGE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -9999999999
				.MaxValue = 9999999999
			End With
			sc.Add(prop10)
			
			'Special Points
			Dim prop11 As New LongValuePropertyInfo
			With prop11
				.Name = "SpecialPoints"
				.ColumnName = "SPECIAL_POINTS"
				.Type = Gettype(System.Int64)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Special Points"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COUNT_LARGE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -9999999999
				.MaxValue = 9999999999
			End With
			sc.Add(prop11)
			
			'Square Units
			Dim prop12 As New LongValuePropertyInfo
			' SquareUnits and TotalPoints share that range but are neither required nor given a
			' default.
			With prop12
				.Name = "SquareUnits"
				.ColumnName = "SQUARE_UNITS"
				.Type = Gettype(System.Int64)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Square Units"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COUNT_LARGE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -9999999999
				.MaxValue = 9999999999
			End With
			sc.Add(prop12)
			
			'Sub ID
			Dim prop13 As New IntegerValuePropertyInfo
			' SubCustomerId is key position 2 and is read-only on update. It is a 32-bit integer
			' limited to 0 through 999.
			With prop13
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = Gettype(System.Int32)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub ID"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End With
			sc.Add(prop13)
			
			'Total Points
			Dim prop14 As New LongValuePropertyInfo
			With prop14
				.Name = "TotalPoints"
				.ColumnName = "TOTAL_POINTS"
				.Type = Gettype(System.Int64)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Total Points"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COUNT_LARGE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -9999999999
				.MaxValue = 9999999999
			End With
			sc.Add(prop14)
			
			'Value Factor
			Dim prop15 As New DecimalValuePropertyInfo
			' ValueFactor is a required decimal that defaults to 0. Its bounds of plus or minus
			' 9999999.999 allow three decimal places.
			With prop15
				.Name = "ValueFactor"
				.ColumnName = "VALUE_FACTOR"
				.Type = Gettype(System.Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Value Factor"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -9999999.999D
				.MaxValue = 9999999.999D
			End With
			sc.Add(prop15)
			
			'Violation Point
			Dim prop16 As New LongValuePropertyInfo
			With prop16
				.Name = "Violations"
				.ColumnName = "VIOLATIONS"
				.Type = Gettype(System.Int64)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Violation Point"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COUNT_LARGE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.DefaultValue = 0
				.MinValue = -9999999999
				.MaxValue = 9999999999
			End With
			sc.Add(prop16)
			
			'Exhibition Short Name
			Dim prop17 As New StringValuePropertyInfo
			' This is the only value property here with no ColumnName or TypeRef. Every other
			' value property names a column of XBT_CUSTOMER_POINT.
			With prop17
				.Name = "ExhibitionShortName"
				.Type = Gettype(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Exhibition Short Name"
				.IsValueType = True
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			sc.Add(prop17)
			
			'Product Info
			Dim prop18 As New ListPropertyInfo
			' ProductInfo links each record to the Products collection by matching ProductId on
			' both sides, with Copy propagation. MinOccurs 0 and MaxOccurs 1 allow at most one
			' related product.
			With prop18
				.Name = "ProductInfo"
				.Type = Gettype(API.Generated.ProductInfo.Product)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
				.Caption = "Product Info"
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				With .Relationship
					.TargetCollectionInterface = GetType(API.Generated.ProductInfo.Products)
					.MinOccurs = 0
					.MaxOccurs = 1
					.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
					.Add(New RelationshipPair("ProductId", "ProductId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
				End With
			End With
			sc.Add(prop18)
			
			' The schema is registered only after all eighteen property definitions have been
			' added to it.
			Me.Schemas.Add(sc)
			
			_logger.Debug("Exiting InitializeSchema")
		End Sub
		
		''' <summary>
		''' This method reflects on the concrete item type, not the interface. FlattenHierarchy lets
		''' it find a public static PropertyDescriptors inherited from a base class. If one exists,
		''' it is invoked with no arguments. Otherwise the standard TypeDescriptor.GetProperties
		''' result for that type is returned.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim type As Type = App.GetAPITypeForInterface(GetType(ExhibitionCustomerPoint))
			Dim md As MethodInfo = type.GetMethod("PropertyDescriptors", BindingFlags.Public Or _
																			BindingFlags.Static Or _
																			BindingFlags.FlattenHierarchy)
			If md Is Nothing Then
				Return TypeDescriptor.GetProperties(type)
			Else
				Return md.Invoke(Nothing, Nothing)
			End If
		End Function
		#End Region
	End Class
End Namespace
