' Provides a typed collection of product cancel fee schedule detail records on top of
' BusinessObjectCollection. InitializeClass records the list and item types, and InitializeSchema
' describes the backing table's columns, key order and value limits. Fill loads rows by setting
' filter values on the four key properties and then calling the base Fill. Find and FindAll run a
' predicate over the typed result of Expand. Add and Remove cast their arguments to BusinessObject
' and hand them to the base collection, so the base class owns storage and deletion tracking.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports TIMSS.Shared

Namespace ProductInfo
<System.Serializable(),System.ComponentModel.Bindable(True),System.ComponentModel.ListBindable(True),System.ComponentModel.Description("ProductCancelFeeScheduleDetails")> Public Class ProductCancelFeeScheduleDetails
  Inherits BusinessObjectCollection


#Region " Class Member Declarations "
     ''' <summary>
     ''' A single shared logger serves every instance of the collection, and all debug output from
     ''' these methods goes through it.
     ''' </summary>
     Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#End Region

#Region " Constructors "

  Public Sub New() : End Sub
  Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
    MyBase.New(UserId, OrgId, OrgUnitId)
  End Sub
  Public Sub New(Name As String, ParentObject As BusinessObject)
    MyBase.New(Name, ParentObject)
  End Sub
  ''' <summary>
  ''' The class is marked Serializable, so runtime deserialization uses this constructor and passes
  ''' the serialized state straight to the base class.
  ''' </summary>
  Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
    MyBase.New(info, context)
  End Sub

#End Region

''' <summary>
''' This overrides the base initialization hook. A name given to a constructor is kept, and only an
''' empty name is replaced with the class name.
''' </summary>
protected overrides sub InitializeClass()
      _logger.Debug("Entering InitializeClass()")
if Name.Length = 0 then name = "ProductCancelFeeScheduleDetails"
MilerelNamespace = NamespaceEnum.ProductInfo
' _List and _Item keep the declared types. _ListType and _ItemType keep whatever concrete type the
' application maps each one to, so the types used at run time can differ from these two.
_List = GetType(Global.Milerel.API.Generated.ProductInfo.ProductCancelFeeScheduleDetails)
_ListType = [Global].App.GetAPITypeForInterface(_List)
_Item = GetType(Global.Milerel.API.Generated.ProductInfo.ProductCancelFeeScheduleDetail)
_ItemType = [Global].App.GetAPITypeForInterface(_Item)
      _logger.Debug("Exiting InitializeClass()")
end sub

#Region " Properties "

  ''' <summary>
  ''' An out-of-range index returns Nothing instead of throwing. For example, with Count = 3, both
  ''' -1 and 3 return Nothing and 0 to 2 return items. Because And does not short-circuit, both
  ''' comparisons are always evaluated.
  ''' </summary>
  Default Public ReadOnly Property Item(nIndex As Integer) As ProductCancelFeeScheduleDetail
    Get
      If nIndex >= 0 And nIndex < Count Then
        Return MyBase.Item(nIndex)
      Else
        Return Nothing
      End If
    End Get
  End Property

#End Region

#Region " Methods "

  ''' <summary>
  ''' Returns the first ProductCancelFeeScheduleDetail entry that corresponds to the match condition.
  ''' </summary>
    Public Function Find(Match As System.Predicate(Of ProductCancelFeeScheduleDetail)) As ProductCancelFeeScheduleDetail
      _logger.Debug(Me.BusinessContext,"Executing Find(Match As Predicate(Of ProductCancelFeeScheduleDetail))")
      If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
      ' The search runs over what Expand returns, not over the list as it stands. Every element is
      ' cast with DirectCast, and FirstOrDefault stops at the first match or returns Nothing when
      ' none matches.
      Return Expand.Select(Function(obj) DirectCast(obj,ProductCancelFeeScheduleDetail)).Where(Function(obj) Match(obj)).FirstOrDefault
    End Function

  ''' <summary>
  ''' Returns a list of ProductCancelFeeScheduleDetail objects that contain a particular type of value.  
  ''' Use an expression to specify the match condition.
  ''' </summary>
    Public Function FindAll(Match As System.Predicate(Of ProductCancelFeeScheduleDetail)) As List(Of ProductCancelFeeScheduleDetail)
      _logger.Debug(Me.BusinessContext,"Executing FindAll(Match As Predicate(Of ProductCancelFeeScheduleDetail))")
      If Match Is Nothing Then Throw New System.ArgumentNullException("Match")
      ' ToList always builds a new list, which is empty when nothing matches and is never Nothing.
      Return Expand.Select(Function(obj) DirectCast(obj,ProductCancelFeeScheduleDetail)).Where(Function(obj) Match(obj)).ToList
    End Function

  ''' <summary>
  ''' Expands the current list items in the collection
  ''' </summary>
  Public Shadows Function Expand() As ProductCancelFeeScheduleDetails
      _logger.Debug(Me.BusinessContext,"Executing Expand()")
    ' Shadows hides the base Expand so callers get the typed collection. The DirectCast succeeds
    ' only if the base result is this type or a type derived from it.
    Return DirectCast(MyBase.Expand(),ProductCancelFeeScheduleDetails)
  End Function

  ''' <summary>
  ''' Expands the current list items in the collection
  ''' </summary>
  Public Shadows Function Expand(newFilter As Filter) As ProductCancelFeeScheduleDetails
      _logger.Debug(Me.BusinessContext,"Executing Expand(newFilter As Filter)")
    ' This is the same typed wrapper as above, with the filter passed through unchanged to the
    ' base Expand.
    Return DirectCast(MyBase.Expand(newFilter),ProductCancelFeeScheduleDetails)
  End Function

  ''' <summary>
  ''' Expands the current list items in the collection
  ''' </summary>
  Public Shadows Function Expand(newFilter As Filter, append As Boolean) As ProductCancelFeeScheduleDetails
      _logger.Debug(Me.BusinessContext,"Executing Expand(newFilter As Filter, ByVal append As Boolean)")
    ' Both arguments go unchanged to the base Expand, and only the return value is narrowed to
    ' this collection type.
    Return DirectCast(MyBase.Expand(newFilter,append),ProductCancelFeeScheduleDetails)
  End Function

  ''' <summary>
  ''' Fills the collection with all objects matching the filter argumnts
  ''' </summary>
  Public Overridable Overloads Sub Fill(OrganizationId As String,OrganizationUnitId As String,ScheduleId As String,MinimumUnitsFromBasisDate As Decimal)
      _logger.Debug(Me.BusinessContext,"Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal ScheduleId As String,ByVal MinimumUnitsFromBasisDate As Decimal)")
      ' Reset clears criteria left over from earlier calls, so each Fill filters on these four
      ' values alone.
      Filter.Reset
    ' The four filter names are the same properties the schema marks with KeyPosition 1 to 4.
    Filter.Add("OrganizationId", OrganizationId)
    Filter.Add("OrganizationUnitId", OrganizationUnitId)
    Filter.Add("ScheduleId", ScheduleId)
    ' CStr formats with the current culture, so 2.5 can become "2.5" or "2,5" depending on the
    ' thread's culture settings.
    Filter.Add("MinimumUnitsFromBasisDate", CStr(MinimumUnitsFromBasisDate))
    ' After the filter is set, the parameterless Fill does the actual load.
    Me.Fill()
  End Sub

  ''' <summary>
  ''' Adds an Item to the collection and returns its ordinal position
  ''' </summary>
  ''' <param name="Item">The ProductCancelFeeScheduleDetail object to add</param>
  Public Overridable Shadows Function Add(Item As ProductCancelFeeScheduleDetail) As Integer
    _logger.Debug(Me.BusinessContext,"Execuint Add(ByVal Item As ProductInfo.ProductCancelFeeScheduleDetail)")
    ' The item is upcast because the base Add accepts a BusinessObject.
    MyBase.Add(DirectCast(Item,BusinessObject))
    ' The returned index is the last position after the add. For example, with 2 items before the
    ' call, Count becomes 3 and 2 is returned. This relies on the base Add appending at the end.
    Return MyBase.Count - 1
  End Function

  ''' <summary>
  ''' Creates a new ProductCancelFeeScheduleDetail and adds it to the collection
  ''' </summary>
  Public Overridable Shadows Function Add() As ProductCancelFeeScheduleDetail
    _logger.Debug(Me.BusinessContext,"Executing Add()")
    ' The base class creates the new element and adds it, and the result is narrowed to the item
    ' type. The cast fails if the base creates an object of another type.
    Return DirectCast(MyBase.Add(),ProductCancelFeeScheduleDetail)
  End Function

  ''' <summary>
  ''' Removes an ProductCancelFeeScheduleDetail from the collection and marks it for deletion
  ''' </summary>
  Public Overridable Overloads Sub Remove(Item as ProductCancelFeeScheduleDetail)
    _logger.Debug(Me.BusinessContext,"Executing Remove(ByVal Item As ProductInfo.ProductCancelFeeScheduleDetail)")
    MyBase.Remove(DirectCast(Item,BusinessObject))
  End sub
  ''' <summary>
  ''' Sets up the schema for the ProductCancelFeeScheduleDetails object
  ''' </summary>
  Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
      _logger.Debug("Entering InitializeSchema")
      ' One Schema is built here and registered with MyBase.Schemas only after all of its
      ' properties have been added.
      Dim objSchema As New Schema

    ' Non-empty optional arguments override the defaults. Null or empty values fall back to the
    ' list type's full name and to the fixed caption below.
    If Not String.IsNullOrEmpty(strFullName) Then
      objSchema.Name = strFullName
    Else
      objSchema.Name = _List.FullName
    End If

    If Not String.IsNullOrEmpty(strItemCaption) Then
      objSchema.ItemCaption = strItemCaption
    Else
      objSchema.ItemCaption = "Product Cancel Fee Schedule Detail"
    End If

        objSchema.TableName   = "PRODUCT_CANCEL_FEE_SCHEDULE_DETAIL"

    objSchema.UsePrimarySearchGroup = True
    objSchema.DatabaseObjectType = Core.DatabaseObjectTypeEnum.Table
    ' START CUSTOM CODE HERE

Dim objAddedBy As New StringValuePropertyInfo
' AddedBy is required and limited to 20 characters. ChangedBy, further down, carries no IsRequired
' flag.
With objAddedBy
    .Name="AddedBy"
    .ColumnName = "ADDOPER"
    .Type=GetType(String)
    .PropertyType = PropertyTypeEnum.Value
    .Caption = "Added By"
    .IsValueType=True
    .IsRequired=True
    .IsNumberGeneratedUpfront = False
    .Unicode = False
    .TypeRef="USER_ID"
    .AccessModifier=AccessModifiers.Public
    .minLength=0
    .maxLength=20
End With
objSchema.Add(objAddedBy)

Dim objAddedOn As New DateValuePropertyInfo
With objAddedOn
    .Name="AddedOn"
    .ColumnName = "ADDDATE"
    .Type=GetType(Date)
    .PropertyType = PropertyTypeEnum.Value
    .Caption = "Added On"
    .IsValueType=True
    .IsRequired=True
    .IsNumberGeneratedUpfront = False
    .Unicode = False
    .TypeRef="datetime"
    .AccessModifier=AccessModifiers.Public
End With
objSchema.Add(objAddedOn)

' The cancel amount defaults to 0 and must lie between 0 and 9999999999.99.
Dim objCancelAmount As New DecimalValuePropertyInfo
With objCancelAmount
    .Name="CancelAmount"
    .ColumnName = "CANCEL_AMOUNT"
    .Type=GetType(Decimal)
    .PropertyType = PropertyTypeEnum.Value
    .Caption = "Cancel Fee Amount"
    .IsValueType=True
    .IsRequired=True
    .IsNumberGeneratedUpfront = False
    .Unicode = False
    .TypeRef="AMOUNT"
    .AccessModifier=AccessModifiers.Public
    .DefaultValue = 0
    .MinValue = 0
    .MaxValue = 9999999999.99D
End With
objSchema.Add(objCancelAmount)

' The cancel percentage defaults to 0 and its upper bound is 999.999, so three decimal places fit
' within that range.
Dim objCancelPCT As New DecimalValuePropertyInfo
With objCancelPCT
    .Name="CancelPCT"
    .ColumnName = "CANCEL_PCT"
    .Type=GetType(Decimal)
    .PropertyType = PropertyTypeEnum.Value
    .Caption = "Cancel Fee Percent"
    .IsValueType=True
    .IsRequired=True
    .IsNumberGeneratedUpfront = False
    .Unicode = False
    .TypeRef="PERCENTAGE"
    .AccessModifier=AccessModifiers.Public
    .DefaultValue = 0
    .MinValue = 0
    .MaxValue = 999.999D
End With
objSchema.Add(objCancelPCT)

Dim objChangedBy As New StringValuePropertyInfo
With objChangedBy
    .Name="ChangedBy"
    .ColumnName = "MODOPER"
    .Type=GetType(String)
    .PropertyType = PropertyTypeEnum.Value
    .Caption = "Changed By"
    .IsValueType=True
    .IsNumberGeneratedUpfront = False
    .Unicode = False
    .TypeRef="USER_ID"
    .AccessModifier=AccessModifiers.Public
    .minLength=0
    .maxLength=20
End With
objSchema.Add(objChangedBy)

Dim objChangedOn As New DateValuePropertyInfo
With objChangedOn
    .Name="ChangedOn"
    .ColumnName = "MODDATE"
    .Type=GetType(Date)
    .PropertyType = PropertyTypeEnum.Value
    .Caption = "Changed On"
    .IsValueType=True
    .IsNumberGeneratedUpfront = False
    .Unicode = False
    .TypeRef="datetime"
    .AccessModifier=AccessModifiers.Public
End With
objSchema.Add(objChangedOn)

' ConcurrencyId is a required Long limited to plus or minus 999999999999, with a default of 0.
Dim objConcurrencyId As New LongValuePropertyInfo
With objConcurrencyId
    .Name="ConcurrencyId"
    .ColumnName = "CONCURRENCY_ID"
    .Type=GetType(Long)
    .PropertyType = PropertyTypeEnum.Value
    .Caption = "Concurrency Id"
    .IsValueType=True
    .IsRequired=True
    .IsNumberGeneratedUpfront = False
    .Unicode = False
    .TypeRef="CONCURRENCY_ID"
    .AccessModifier=AccessModifiers.Public
    .DefaultValue = 0
    .MinValue = -999999999999
    .MaxValue = 999999999999
End With
objSchema.Add(objConcurrencyId)

' The maximum units value has no key position and no IsRequired flag, while the minimum units
' value below is required.
Dim objMaximumUnitsToBasisDate As New DecimalValuePropertyInfo
With objMaximumUnitsToBasisDate
    .Name="MaximumUnitsToBasisDate"
    .ColumnName = "MAX_UNITS_TO_BASIS_DATE"
    .Type=GetType(Decimal)
    .PropertyType = PropertyTypeEnum.Value
    .Caption = "Max Units from Basis Date"
    .IsValueType=True
    .IsNumberGeneratedUpfront = False
    .Unicode = False
    .TypeRef="numeric"
    .AccessModifier=AccessModifiers.Public
    .MinValue = 0
    .MaxValue = 999
End With
objSchema.Add(objMaximumUnitsToBasisDate)

Dim objMinimumUnitsFromBasisDate As New DecimalValuePropertyInfo
' This is the fourth key part and matches the last filter value set in Fill. Unlike key parts 1 to
' 3, it sets no IsReadOnly.OnUpdate flag. Its range is 0 to 999.
With objMinimumUnitsFromBasisDate
    .Name="MinimumUnitsFromBasisDate"
    .ColumnName = "MIN_UNITS_FROM_BASIS_DATE"
    .Type=GetType(Decimal)
    .PropertyType = PropertyTypeEnum.Value
    .Caption = "Min Units from Basis Date"
    .IsValueType=True
    .IsRequired=True
    .KeyPosition=4
    .IsNumberGeneratedUpfront = False
    .Unicode = False
    .TypeRef="numeric"
    .AccessModifier=AccessModifiers.Public
    .MinValue = 0
    .MaxValue = 999
End With
objSchema.Add(objMinimumUnitsFromBasisDate)

Dim objOrganizationId As New StringValuePropertyInfo
' The organization id is key part 1, at most 8 characters, and read-only once a row is being
' updated.
With objOrganizationId
    .Name="OrganizationId"
    .ColumnName = "ORG_ID"
    .Type=GetType(String)
    .PropertyType = PropertyTypeEnum.Value
    .Caption = "Organization Id"
    .IsValueType=True
    .IsRequired=True
    .IsReadOnly.OnUpdate = True
    .KeyPosition=1
    .IsNumberGeneratedUpfront = False
    .Unicode = False
    .TypeRef="ORG"
    .AccessModifier=AccessModifiers.Public
    .minLength=0
    .maxLength=8
End With
objSchema.Add(objOrganizationId)

Dim objOrganizationUnitId As New StringValuePropertyInfo
' The organization unit id is key part 2 and follows the same 8-character, read-only-on-update
' rules as the organization id.
With objOrganizationUnitId
    .Name="OrganizationUnitId"
    .ColumnName = "ORG_UNIT_ID"
    .Type=GetType(String)
    .PropertyType = PropertyTypeEnum.Value
    .Caption = "Organization Unit Id"
    .IsValueType=True
    .IsRequired=True
    .IsReadOnly.OnUpdate = True
    .KeyPosition=2
    .IsNumberGeneratedUpfront = False
    .Unicode = False
    .TypeRef="ORG"
    .AccessModifier=AccessModifiers.Public
    .minLength=0
    .maxLength=8
End With
objSchema.Add(objOrganizationUnitId)

Dim objScheduleId As New StringValuePropertyInfo
' The schedule id is key part 3, allows up to 12 characters, and is read-only on update.
With objScheduleId
    .Name="ScheduleId"
    .ColumnName = "SCHEDULE_ID"
    .Type=GetType(String)
    .PropertyType = PropertyTypeEnum.Value
    .Caption = "Schedule ID"
    .IsValueType=True
    .IsRequired=True
    .IsReadOnly.OnUpdate = True
    .KeyPosition=3
    .IsNumberGeneratedUpfront = False
    .Unicode = False
    .TypeRef="varchar"
    .AccessModifier=AccessModifiers.Public
    .minLength=0
    .maxLength=12
End With
objSchema.Add(objScheduleId)

    ' END CUSTOM CODE
    MyBase.Schemas.Add(objSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

  ''' <summary>
  ''' This resolves the item interface to its mapped concrete type and looks for a public static
  ''' PropertyDescriptors method on it. FlattenHierarchy lets an inherited static method count. If
  ''' such a method exists it is invoked with no arguments. Otherwise the descriptors come from
  ''' TypeDescriptor.GetProperties on the mapped type.
  ''' </summary>
  Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
    Dim type As Type = [Global].App.GetAPITypeForInterface(GetType(ProductCancelFeeScheduleDetail))
    Dim m As System.Reflection.MethodInfo = type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy )
    If m Is Nothing Then
      Return System.ComponentModel.TypeDescriptor.GetProperties(type)
    Else
      Return DirectCast(m.Invoke(Nothing, Nothing),System.ComponentModel.PropertyDescriptorCollection)
    End If
  End Function

#End Region

End Class
End Namespace
