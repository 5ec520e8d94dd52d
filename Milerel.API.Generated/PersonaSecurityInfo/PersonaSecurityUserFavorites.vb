' Defines a typed collection of PersonaSecurityUserFavorite business objects over the shared
' BusinessObjectCollection base, and describes how those items map onto the PSM_USER_FAVORITE
' table. InitializeClass records the collection and item types, each resolved to a concrete API
' type through App.GetAPITypeForInterface. InitializeSchema builds one Schema holding the column
' mappings, a three-part key, several unmapped properties and a Product relationship, then adds it
' to Schemas. The remaining members log a trace line, forward to the base class and narrow its
' results to the favorite types. Find and FindAll search the result of Expand, while the keyed
' Fill rebuilds Filter before loading.
Option Strict On

Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace PersonaSecurityInfo
<Serializable()> _
<Description("PersonaSecurityUserFavorites")> _
<Bindable(True)> _
<ListBindable(True)> _
Public Class PersonaSecurityUserFavorites
    Inherits BusinessObjectCollection

        ''' <summary>
        ''' Shared by every instance of the class, and used only for the debug trace lines written
        ''' on entry to and exit from each member.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Constructors"
        ''' <summary>
        ''' Leaves Name to the base; InitializeClass then supplies the default name if Name is still
        ''' empty.
        ''' </summary>
        Public Sub New()
        MyBase.New
    End Sub


    ''' <summary>
    ''' Passes the user, organization and organization unit identifiers to the base unchanged.
    ''' </summary>
    Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub


		''' <summary>
		''' Gives the base a name and a parent object for this collection; a non-empty name here
		''' keeps InitializeClass from replacing it.
		''' </summary>
		Public Sub New(Name As String, ParentObject As BusinessObject)
				MyBase.New(Name, ParentObject)
		End Sub


    ''' <summary>
    ''' Deserialization constructor that goes with the Serializable attribute; all state is restored
    ''' by the base.
    ''' </summary>
    Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

#End Region

    ''' <summary>
    ''' When no name is passed, InitializeSchema falls back to _List.FullName, so it relies on _List
    ''' being set here. _List and _Item hold the interface types, and _ListType and _ItemType hold
    ''' the concrete API types that App resolves from them.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")

        ' Only an empty name is replaced, so a name given earlier is kept.
        If Name.Length = 0 Then Name = "PersonaSecurityUserFavorites"

			MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.PersonaSecurityInfo
        _List = GetType(PersonaSecurityUserFavorites)
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(PersonaSecurityUserFavorite)
        _ItemType = App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Hides the base indexer so callers get a typed item. An index outside 0 to Count - 1 returns
    ''' Nothing rather than throwing: with Count = 3, index 3 or -1 gives Nothing.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As PersonaSecurityUserFavorite
	    Get
        	If nIndex >= 0 And nIndex < Count Then
		        Return CType(MyBase.Item(nIndex), PersonaSecurityUserFavorite)
	        Else
		        Return Nothing
	        End If
	    End Get
    End Property

		''' <summary>
		''' A null predicate throws before Expand is called. Otherwise the predicate runs over the
		''' collection that Expand returns, not over Me, and the first item in that order that
		''' matches is returned, or Nothing if none does.
		''' </summary>
		Public Shadows Function Find(Match As Predicate(Of PersonaSecurityUserFavorite)) As PersonaSecurityUserFavorite
				_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of PersonaSecurityUserFavorite))")
				If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
				Dim oExpand As PersonaSecurityUserFavorites = Expand()
				Return (From obj In oExpand Select CType(obj, PersonaSecurityUserFavorite)).Where(Function(obj As PersonaSecurityUserFavorite) Match(obj)).FirstOrDefault
		End Function

		''' <summary>
		''' Same search as Find, but it gathers every matching item into a new List, which is empty
		''' when nothing matches.
		''' </summary>
		Public Shadows Function FindAll(Match As Predicate(Of PersonaSecurityUserFavorite)) As List(Of PersonaSecurityUserFavorite)
				_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of PersonaSecurityUserFavorite))")
				If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
				Dim oExpand As PersonaSecurityUserFavorites = Expand()
				Return (From obj In oExpand Select CType(obj, PersonaSecurityUserFavorite)).Where(Function(obj As PersonaSecurityUserFavorite) Match(obj)).ToList
		End Function

		''' <summary>
		''' Each Expand overload writes a log line and narrows the base result with CType, so its
		''' behaviour otherwise comes entirely from the base Expand.
		''' </summary>
		Public Overloads Function Expand() As PersonaSecurityUserFavorites
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand(), PersonaSecurityUserFavorites)
    End Function

    Public Overloads Function Expand(newFilter As Filter) As PersonaSecurityUserFavorites
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), PersonaSecurityUserFavorites)
    End Function

    ''' <summary>
    ''' The append flag is forwarded unchanged to the base Expand.
    ''' </summary>
    Public Overloads Function Expand(newFilter As Filter, append As Boolean) As PersonaSecurityUserFavorites
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), PersonaSecurityUserFavorites)
    End Function

    ''' <summary>
    ''' Loads the favorites for one full key. Filter.Reset first clears earlier criteria so they do
    ''' not combine with the new ones. The three key columns are then added, and the parameterless
    ''' Fill runs with that filter.
    ''' </summary>
    Public Overridable Overloads Sub Fill (PersonaSecurityUserId As String,FavoriteTypeCode As String,ProductId As Long)
      _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal PersonaSecurityUserId As String,ByVal FavoriteTypeCode As String,ByVal ProductId As Long)")
      Filter.Reset
      Filter.Add("PersonaSecurityUserId", PersonaSecurityUserId)
      Filter.Add("FavoriteTypeCode", FavoriteTypeCode)
      ' ProductId is turned into its string form for the filter, so 42 becomes "42".
      Filter.Add("ProductId", CStr(ProductId))
      Fill
    End Sub

    ''' <summary>
    ''' The returned index is read from Count after the base Add runs: with 4 items before the call,
    ''' Count becomes 5 and 4 is returned.
    ''' </summary>
    Public Overridable Overloads Function Add(Item As PersonaSecurityUserFavorite) As Integer
      _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityUserFavorite)")
      MyBase.Add(Item)
      Return MyBase.Count - 1
    End Function

	  ''' <summary>
	  ''' The base creates the new item, and it is cast to the favorite type before being returned.
	  ''' </summary>
	  Public Overridable Overloads Function Add() As PersonaSecurityUserFavorite
		  _logger.Debug(Me.BusinessContext, "Executing Add()")
		  Return CType(MyBase.Add(), PersonaSecurityUserFavorite)
	  End Function

	  Public Overridable Overloads Sub Remove(Item As PersonaSecurityUserFavorite)
      _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityUserFavorite)")
        ' The cast to BusinessObject picks the base Remove overload rather than calling this
        ' method again.
        MyBase.Remove(CType(Item,BusinessObject))
    End Sub

#Region "Schema"
    ''' <summary>
    ''' Either optional argument, when empty, falls back to a default: the interface's full name for
    ''' the schema name and a fixed caption for the item caption.
    ''' </summary>
    Protected Overrides Sub InitializeSchema (Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim oSchema As New Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            oSchema.Name = strFullName
        Else
            oSchema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
  	    oSchema.ItemCaption = strItemCaption
        Else
  	    oSchema.ItemCaption = "Persona Security User Favorite"
        End If
        oSchema.TableName = "PSM_USER_FAVORITE"

        oSchema.UsePrimarySearchGroup = True
      oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        ' PersonaSecurityUserId is key position 1 and is read-only on update, so the key cannot
        ' change after insert; its length is limited to 0–20.
        Dim oPropPersonaSecurityUserId As New StringValuePropertyInfo
        With oPropPersonaSecurityUserId
      .Name = "PersonaSecurityUserId"
      .ColumnName = "PSM_USER_ID"
        .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Persona Security User Id"
      .IsValueType = True
      .IsReadOnly.OnUpdate = True
      .KeyPosition = 1
        .IsNumberGeneratedUpfront = False
        .Unicode = False
      .TypeRef = "USER_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
	  .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
  End With
  oSchema.Add(oPropPersonaSecurityUserId)
  ' ProductId is key position 3. Its upper limit of 999999999999 exceeds the Integer range, which
  ' is why it is a Long.
  Dim oPropProductId As New LongValuePropertyInfo
  With oPropProductId
      .Name = "ProductId"
      .ColumnName = "PRODUCT_ID"
  .Type = GetType(Long)
  .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
  .Caption = "Product Id"
  .IsValueType = True
  .IsReadOnly.OnUpdate = True
	  .KeyPosition = 3
  .IsNumberGeneratedUpfront = False
  .Unicode = False
	  .TypeRef = "NUMERIC_ID"
  .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinValue = 0
        .MaxValue = 999999999999
  End With
  oSchema.Add(oPropProductId)
  ' The audit columns ADDOPER and MODOPER share the 20-character USER_ID limits with the user key.
  Dim oPropAddedBy As New StringValuePropertyInfo
  With oPropAddedBy
      .Name = "AddedBy"
      .ColumnName = "ADDOPER"
  .Type = GetType(String)
  .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
  .Caption = "Added By"
  .IsValueType = True
	  .IsNumberGeneratedUpfront = False
	  .Unicode = False
	  .TypeRef = "USER_ID"
  .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
	  .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
  End With
  oSchema.Add(oPropAddedBy)
  Dim oPropAddedOn As New DateValuePropertyInfo
  With oPropAddedOn
      .Name = "AddedOn"
      .ColumnName = "ADDDATE"
  .Type = GetType(DateTime)
  .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
  .Caption = "Added On"
  .IsValueType = True
	  .IsNumberGeneratedUpfront = False
	  .Unicode = False
	  .TypeRef = "datetime"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        ' The default is the server date with the time part dropped. It is computed once, when
        ' this schema is built, not when each row is added.
        .DefaultValue = App.ServerDateTime.[Date]
  End With
  oSchema.Add(oPropAddedOn)
  Dim oPropChangedBy As New StringValuePropertyInfo
  With oPropChangedBy
      .Name = "ChangedBy"
      .ColumnName = "MODOPER"
  .Type = GetType(String)
  .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
  .Caption = "Changed By"
  .IsValueType = True
	  .IsNumberGeneratedUpfront = False
	  .Unicode = False
	  .TypeRef = "USER_ID"
  .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
	  .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
  End With
  oSchema.Add(oPropChangedBy)
  Dim oPropChangedOn As New DateValuePropertyInfo
  With oPropChangedOn
      .Name = "ChangedOn"
      .ColumnName = "MODDATE"
  .Type = GetType(DateTime)
  .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
  .Caption = "Changed On"
  .IsValueType = True
	  .IsNumberGeneratedUpfront = False
	  .Unicode = False
	  .TypeRef = "datetime"
	  .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
  End With
  oSchema.Add(oPropChangedOn)
  ' ConcurrencyId starts at 0 and is limited to 0 through 999999999999.
  Dim oPropConcurrencyId As New LongValuePropertyInfo
  With oPropConcurrencyId
      .Name = "ConcurrencyId"
      .ColumnName = "CONCURRENCY_ID"
  .Type = GetType(Long)
  .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
  .Caption = "Concurrency Id"
  .IsValueType = True
  .IsNumberGeneratedUpfront = False
	  .Unicode = False
	  .TypeRef = "CONCURRENCY_ID"
  .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .DefaultValue = 0
        .MinValue = 0
        .MaxValue = 999999999999
  End With
  oSchema.Add(oPropConcurrencyId)
  Dim oPropSortOrder As New IntegerValuePropertyInfo
  With oPropSortOrder
      .Name = "SortOrder"
      .ColumnName = "SORT_ORDER"
  .Type = GetType(Integer)
  .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
  .Caption = "Sort Order"
  .IsValueType = True
  .IsNumberGeneratedUpfront = False
	  .Unicode = False
	  .TypeRef = "int"
  .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      ' SortOrder allows -999999999 through 999999999 and has no default.
      .MinValue = - 999999999
      .MaxValue = 999999999
  End With
  oSchema.Add(oPropSortOrder)
  ' FavoriteTypeCode is key position 2 and is read-only on update. Its values come from the custom
  ' AppCodeLookup.
  Dim oPropFavoriteTypeCode As New CodePropertyInfo
  With oPropFavoriteTypeCode
	  .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Custom
	  .LookupName = "AppCodeLookup"
      .Name = "FavoriteTypeCode"
      .ColumnName = "FAVORITE_TYPE_CODE"
  .Type = GetType(String)
  .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
  .Caption = "Favorite Type Code"
  .IsValueType = True
  .IsReadOnly.OnUpdate = True
    .KeyPosition = 2
	  .Unicode = False
	  .TypeRef = "CODE_CODE"
  .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			' The two parameters narrow the lookup to codes with subsystem ORD and type
			' FAVORITE_TYPE.
			.Parameters.Add(New CodeParameter("Subsystem", "ORD", False))
    	.Parameters.Add(New CodeParameter("Type", "FAVORITE_TYPE", False))
  End With
  oSchema.Add(oPropFavoriteTypeCode)
  ' ParentProduct, ProductCode, ProductLongName and Subsystem are given no ColumnName, unlike the
  ' properties above, so this schema maps none of them to a table column.
  Dim oPropParentProduct As New StringValuePropertyInfo
  With oPropParentProduct
      .Name = "ParentProduct"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .IsValueType = True
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
  End With
  oSchema.Add(oPropParentProduct)
  Dim oPropProductCode As New StringValuePropertyInfo
  With oPropProductCode
      .Name = "ProductCode"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Product Code"
      .IsValueType = True
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
  End With
  oSchema.Add(oPropProductCode)
  Dim oPropProductLongName As New ObjectValuePropertyInfo
  With oPropProductLongName
      .Name = "ProductLongName"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Product Long Name"
      .IsValueType = True
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
  End With
  oSchema.Add(oPropProductLongName)
  Dim oPropSubsystem As New ObjectValuePropertyInfo
  With oPropSubsystem
      .Name = "Subsystem"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Subsystem"
      .IsValueType = True
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
  End With
  oSchema.Add(oPropSubsystem)
  ' Links each favorite to at most one Product (MinOccurs 0, MaxOccurs 1) as a prerequisite. The
  ' link pairs ProductId with the Product's ProductId under the Copy propagation flag.
  Dim oPropProduct As New ListPropertyInfo
  With oPropProduct
	  .Name = "Product"
	  .Type = GetType(Milerel.API.Generated.ProductInfo.Product)
	  .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
	  .Caption = "Product"
	  .IsValueType = False
	  .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			.Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.Products)
	  .Relationship.MinOccurs = 0
	  .Relationship.MaxOccurs = 1
	  .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
	  .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
  End With
  oSchema.Add(oPropProduct)

        ' The schema is registered only after every property has been added to it.
        Schemas.Add(oSchema)
    _logger.Debug("Exiting InitializeSchema")

  End Sub
#End Region

	''' <summary>
	''' Resolves the concrete item type and, if it exposes a public static PropertyDescriptors
	''' method (inherited ones count through FlattenHierarchy), returns that method's result.
	''' Otherwise it falls back to the standard TypeDescriptor.GetProperties for that type.
	''' </summary>
	Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
      Dim typBase As Type = App.GetAPITypeForInterface(GetType(PersonaSecurityUserFavorite))
			Dim myPropInfo As Reflection.MethodInfo = typBase.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Static)
			If Not myPropInfo Is Nothing Then
				Return CType(myPropInfo.Invoke(Nothing,Nothing),PropertyDescriptorCollection)
			End If
			Return TypeDescriptor.GetProperties(typBase)
	End Function

	Public Overridable Overloads Sub AddToFavorite(favoriteType As String, subsystem As String, productCode As String, parentProduct As String)
		Throw New NotImplementedException(" AddToFavorite is not implemeted in the generated layer.  Please use the base layer method.")
	End Sub

End Class
End Namespace
