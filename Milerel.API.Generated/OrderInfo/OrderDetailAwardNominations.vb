' Holds a typed collection of order-detail award nomination records mapped to the
' ORDER_DETAIL_AWARD_NOMINATION table. InitializeClass records the list and item types and
' resolves their runtime implementations through [Global].App. InitializeSchema then describes
' each column, its key position and limits, and registers the schema; it reads _List, so it
' depends on InitializeClass having run first. Fill narrows the shared Filter to one order line
' before loading. Find and FindAll apply predicates to the collection that Expand returns, and the
' Item, Add and Remove overloads cast through the base collection.
Imports System.Reflection
Imports Milerel.API.Core
Imports PropertyStatusEnum = TIMSS.Enumerations.PropertyStatusEnum
Imports AccessModifiers = TIMSS.Enumerations.AccessModifiers
Imports PropertyTypeEnum = TIMSS.Enumerations.PropertyTypeEnum
Imports NamespaceEnum = TIMSS.Enumerations.NamespaceEnum
Imports System.ComponentModel
Imports Milerel.Logging
Namespace OrderInfo
    <Serializable(),
     Description("OrderDetailAwardNominations"),
     Bindable(True),
     ComponentModel.ListBindable(True)>
    Public Class OrderDetailAwardNominations
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' Shared by all instances; the public members log a debug entry on entry, most of them
        ''' with the BusinessContext.
        ''' </summary>
        Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        Public Sub New()
        End Sub
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' Has the serialization-info signature and passes both arguments straight to the base.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A Name that is already non-empty is kept; only an empty Name gets the class name as
            ' its default.
            If Name.Length = 0 Then
                Name = "OrderDetailAwardNominations"
            End If
            MilerelNamespace = NamespaceEnum.OrderInfo
            _List = GetType(OrderDetailAwardNominations)
            ' The declared types are mapped to runtime implementation types. _List must be set
            ' here because InitializeSchema falls back to _List.FullName.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(OrderDetailAwardNomination)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
        Default Overloads ReadOnly Property Item(ByVal nIndex As Integer) As OrderDetailAwardNomination
            Get
                ' An out-of-range index returns Nothing instead of throwing. For example, with 3
                ' items, indexes -1 and 3 both give Nothing, while 0 to 2 return the cast item.
                If ((nIndex >= 0) And (nIndex < Count)) Then
                    Return DirectCast(MyBase.Item(nIndex), OrderDetailAwardNomination)
                End If
                Return Nothing
            End Get
        End Property
        Public Function Find(ByVal Match As System.Predicate(Of OrderDetailAwardNomination)) As OrderDetailAwardNomination
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderDetailAwardNomination))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' The predicate runs over the collection returned by Expand(), not over Me directly.
            ' The result is the first match, or Nothing if there is no match.
            Return (From obj As OrderDetailAwardNomination In Expand()
                    Where Match(obj)).FirstOrDefault()
        End Function

        Public Function FindAll(ByVal Match As System.Predicate(Of OrderDetailAwardNomination)) As List(Of OrderDetailAwardNomination)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDetailAwardNomination))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Works like Find but gathers every match into a new List. That list is empty, not
            ' Nothing, when nothing matches.
            Return (From obj As OrderDetailAwardNomination In Expand()
                    Where Match(obj)).ToList()
        End Function

		''' <summary>
		''' These overloads give Expand a typed return value and add logging; the base does the
		''' work.
		''' </summary>
		Public Overloads Function Expand() As OrderDetailAwardNominations
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return MyBase.Expand()
		End Function

		Public Overloads Function Expand(ByVal newFilter As Filter) As OrderDetailAwardNominations
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return MyBase.Expand(newFilter)
		End Function

		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderDetailAwardNominations
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return MyBase.Expand(newFilter, append)
		End Function

		Public Overridable Overloads Sub Fill(ByVal OrderNumber As String, ByVal OrderLineNumber As Decimal)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Decimal)")
			' Reset clears earlier criteria, so the order from a previous Fill is not combined
			' with the new one.
			Me.Filter.Reset()
			Me.Filter.Add("OrderNumber", OrderNumber)
			' The line number is added as text. For example, 2D becomes "2" and 1.5D becomes
			' "1.5".
			Me.Filter.Add("OrderLineNumber", CStr(OrderLineNumber))
			' Loads using the filter just built, which matches the two key columns: order number
			' at key position 1 and line at position 2.
			Fill()
		End Sub

		Public Overridable Overloads Function Add(ByVal Item As OrderDetailAwardNomination) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDetailAwardNomination)")
			MyBase.Add(Item)
			' Returns the position of the last item after the add. With 4 items beforehand, this
			' returns 4.
			Return Count - 1
		End Function

		Public Overridable Overloads Function Add() As OrderDetailAwardNomination
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			' The parameterless base Add returns the new entry, which is cast here to the typed
			' item.
			Return DirectCast(MyBase.Add, OrderDetailAwardNomination)
		End Function

		Public Overridable Overloads Sub Remove(ByVal Item As OrderDetailAwardNomination)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDetailAwardNomination)")
			MyBase.Remove(Item)
		End Sub

		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim objSchema As Schema
			objSchema = New Schema
			' A caller-given name takes precedence; otherwise the schema uses the list type's full
			' name.
			If Not String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = strFullName
			Else
				objSchema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				objSchema.ItemCaption = "Order Detail Award Nomination"
			End If
			objSchema.TableName = "ORDER_DETAIL_AWARD_NOMINATION"
			' Each property info below ties a property name to a column in this table.
			objSchema.UsePrimarySearchGroup = True
			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			' AddedBy and ChangedBy are both USER_ID strings of 0 to 20 characters; only AddedBy
			' is required.
			Dim objAddedByPropertyInfo As New StringValuePropertyInfo
			With objAddedByPropertyInfo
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
			objSchema.Add(objAddedByPropertyInfo)
			' No range is set on the date properties, only type and caption.
			Dim objAddedOnPropertyInfo As New DateValuePropertyInfo
			With objAddedOnPropertyInfo
				.Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Added On"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(objAddedOnPropertyInfo)
			' This property, OrderNumber and OrderLineNumber are the only ones marked read-only on
			' update. This one allows 0 to 99999999.
			Dim objAwardNomineeNominationIdPropertyInfo As New LongValuePropertyInfo
			With objAwardNomineeNominationIdPropertyInfo
				.Name = "AwardNomineeNominationId"
				.ColumnName = "AWARD_NOMINEE_NOMINATION_ID"
				.Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Award Nominee Nomination Id"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 99999999
			End With
			objSchema.Add(objAwardNomineeNominationIdPropertyInfo)
			Dim objChangedByPropertyInfo As New StringValuePropertyInfo
			With objChangedByPropertyInfo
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
			objSchema.Add(objChangedByPropertyInfo)
			Dim objChangedOnPropertyInfo As New DateValuePropertyInfo
			With objChangedOnPropertyInfo
				.Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Changed On"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Public
			End With
			objSchema.Add(objChangedOnPropertyInfo)
			' Required, with a range of 0 to 999999999999, which is wider than the nomination id's
			' range.
			Dim objConcurrencyIdPropertyInfo As New LongValuePropertyInfo
			With objConcurrencyIdPropertyInfo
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
				.MinValue = 0
				.MaxValue = 999999999999
			End With
			objSchema.Add(objConcurrencyIdPropertyInfo)
			Dim objOrderLineNumberPropertyInfo As New DecimalValuePropertyInfo
			With objOrderLineNumberPropertyInfo
				.Name = "OrderLineNumber"
				.ColumnName = "ORDER_LINE_NO"
				.Type = GetType(Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Order Line Number"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				' The second part of the composite key, after OrderNumber; Fill filters on exactly
				' these two columns. The line number is a Decimal limited to 0 to 999.
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = AccessModifiers.Public
				.MinValue = 0
				.MaxValue = 999
			End With
			objSchema.Add(objOrderLineNumberPropertyInfo)
			Dim objOrderNumberPropertyInfo As New StringValuePropertyInfo
			With objOrderNumberPropertyInfo
				.Name = "OrderNumber"
				.ColumnName = "ORDER_NO"
				.Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Order Number"
				.IsValueType = True
				.IsRequired = True
				.IsReadOnly.OnUpdate = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORDER_NO"
				.AccessModifier = AccessModifiers.Public
				.MinLength = 0
				' Order numbers are held as non-Unicode strings of up to 10 characters.
				.MaxLength = 10
			End With
			objSchema.Add(objOrderNumberPropertyInfo)
			' The finished schema is appended to the collection's Schemas, making this column set
			' available to the base.
			Schemas.Add(objSchema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

		Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			' Resolves the implementation type for the item, so no collection instance is needed.
			Dim ior As Type = [Global].App.GetAPITypeForInterface(GetType(OrderDetailAwardNomination))
			' FlattenHierarchy lets an inherited public static PropertyDescriptors on the
			' implementation type be found as well.
			Dim objMethod As MethodInfo = ior.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
			If objMethod Is Nothing Then
				' With no such method, the descriptors come from reflecting over the
				' implementation type through TypeDescriptor.
				Return TypeDescriptor.GetProperties(ior)
			Else
				' The static method is invoked with no target and no arguments, and its result is
				' cast to the collection type.
				Return DirectCast(objMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
		End Function

	End Class

End Namespace
