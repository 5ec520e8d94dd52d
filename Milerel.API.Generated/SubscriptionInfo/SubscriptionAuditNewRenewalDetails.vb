' Provides a typed collection of subscription audit new-renewal detail objects built on the core
' business object collection. InitializeClass names the collection and stores the collection and
' item types along with the types that GetAPITypeForInterface returns for them. InitializeSchema,
' which reads that stored collection type, describes the SUB_AUDIT_NEW_RENEW_DETAIL table's
' columns, limits and single key. The other members wrap base-class calls in typed signatures with
' debug logging: indexed access, predicate searches over Expand(), filtered Expand overloads, Fill
' by key, Add and Remove. PropertyDescriptors asks the item's resolved type for its bindable
' properties, through its own static method or the type descriptor.
Imports Milerel.API.Core
Imports Milerel.API.Generated.SubscriptionInfo
Imports System.Linq
Imports System.Collections.Generic

Namespace SubscriptionInfo
	
    ''' <summary>
    ''' Marked serializable to match the deserialization constructor below, and bindable and
    ''' list-bindable so data-binding consumers can treat the collection as a list source.
    ''' </summary>
    <System.Serializable()>
    <System.ComponentModel.Description("SubscriptionAuditNewRenewalDetails")>
    <System.ComponentModel.Bindable(True)>
    <System.ComponentModel.ListBindable(True)>
    Public Class SubscriptionAuditNewRenewalDetails
		Inherits Milerel.API.Core.BusinessObjectCollection
		''' <summary>
		''' One shared logger for the class; every member writes a Debug trace through it, mostly
		''' tagged with the collection's BusinessContext.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger
		 
		''' <summary>
		''' Parameterless constructor; the base parameterless constructor runs implicitly.
		''' </summary>
		Public Sub New()
            'constructor call
        End Sub

    	''' <summary>
    	''' Passes the user, organization and organization unit identifiers straight to the base
    	''' collection.
    	''' </summary>
    	Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            'constructor call
    	    Mybase.new(UserId, OrgId, OrgUnitId)

        End Sub

    	''' <summary>
    	''' Creates the collection under a name and a parent business object, both handed to the
    	''' base.
    	''' </summary>
    	Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            'constructor call
    	    Mybase.new(Name, ParentObject)
        End Sub
 
    	''' <summary>
    	''' Deserialization constructor; the SerializationInfo and StreamingContext go to the base,
    	''' which restores the state.
    	''' </summary>
    	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            'constructor call
        	MyBase.New(info, context)
		End Sub
		
		''' <exclude />
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			
			' A default name is applied only when none is set, so a name supplied through the
			' two-argument constructor is kept.
			If Me.Name.Length = 0 Then	Me.Name = "SubscriptionAuditNewRenewalDetails"
			
			Me.MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.SubscriptionInfo

			' _List holds this collection's declared type and _Item the item's declared type; each
			' is passed to GetAPITypeForInterface and the result is stored in the matching Type
			' field.
			_List = GetType(SubscriptionAuditNewRenewalDetails)
			_ListType = [Global].App.GetAPITypeForInterface(_list)
			_Item = GetType(SubscriptionAuditNewRenewalDetail)

			_ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
		End Sub
		
        ''' <exclude />
		Public Shadows Default ReadOnly Property Item(ByVal nIndex As Integer) As SubscriptionAuditNewRenewalDetail
			Get
                ' Valid indexes run from 0 to Count - 1; with Count 3, index 3 or -1 returns
                ' Nothing instead of raising an exception.
                If (nIndex >= 0 And nIndex < MyBase.Count) Then
                    ' CType on a reference throws InvalidCastException if the stored object is not
                    ' a SubscriptionAuditNewRenewalDetail.
                    Return CType(MyBase.Item(nIndex), SubscriptionAuditNewRenewalDetail)
                Else
                    Return Nothing
                End If
            End Get
        End Property
 
        ''' <exclude />
		Public Shadows Function Find(ByVal Match As Predicate(Of SubscriptionAuditNewRenewalDetail)) As SubscriptionAuditNewRenewalDetail
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of SubscriptionAuditNewRenewalDetail))")
            
            ' The predicate is checked before Expand() runs, so a null argument fails fast without
            ' touching the data.
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If			
			' The search runs over the result of Expand() rather than over this collection's own
			' items.
			Dim objects = Expand()
			
            ' The query is lazy and FirstOrDefault stops at the first item the predicate accepts;
            ' with no match the result is Nothing.
            Return objects.Select(Function(obj) DirectCast(obj, SubscriptionAuditNewRenewalDetail)).Where(Function(item) Match(item)).FirstOrDefault()
        End Function

        ''' <exclude />		
		Public Shadows Function FindAll(ByVal Match As Predicate(Of SubscriptionAuditNewRenewalDetail)) As List(Of SubscriptionAuditNewRenewalDetail)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of SubscriptionAuditNewRenewalDetail))")
            
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If			
			Dim objects = Expand()
			
            ' ToList gathers every matching item in order; with no match the caller receives an
            ' empty list, not Nothing.
            Return objects.Select(Function(obj) DirectCast(obj, SubscriptionAuditNewRenewalDetail)).Where(Function(item) Match(item)).ToList()
        End Function
	
        ' <exclude/> 
		Public Shadows Function Expand() As SubscriptionAuditNewRenewalDetails
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			
			' Shadows the base method so callers get the typed collection; the returned items come
			' from the base call.
			Return MyBase.Expand()
		End Function
		
	    ' <exclude/> 
        Public Shadows Function Expand(ByVal newFilter As Filter) As SubscriptionAuditNewRenewalDetails
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            	
			' The filter is passed unchanged to the base, which applies it.
			Return MyBase.Expand(newFilter)
        End Function
	 
        ' <exclude/> 
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As SubscriptionAuditNewRenewalDetails
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            
			' The append flag is passed through with the filter; what it changes is decided by the
			' base.
			Return MyBase.Expand(newFilter, append)
        End Function
		
		
        ' <exclude/> 
		Public Overridable Overloads Sub Fill(ByVal SubAuditNewRenewalDetailId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal SubAuditNewRenewalDetailId As Long)")
            
			' Resetting first clears conditions from earlier use, so the key below is the only
			' filter condition when Fill() runs.
			Me.Filter.Reset()
			' The filter uses the property name SubAuditNewRenewalDetailId, which the schema marks
			' with KeyPosition 1.
			Me.Filter.Add("SubAuditNewRenewalDetailId", SubAuditNewRenewalDetailId)
			' The parameterless Fill() then loads using the filter just set.
			Fill()
		End Sub
		
        ' <exclude/> 
		Public Overridable Shadows Function Add(ByVal Item As SubscriptionInfo.SubscriptionAuditNewRenewalDetail) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As SubscriptionInfo.SubscriptionAuditNewRenewalDetail)")
            
            ' Cast up to BusinessObject so the base Add overload receives the item.
            MyBase.Add(DirectCast(Item, BusinessObject))
            ' Returns Count - 1 as the new item's index; after adding to a collection of 4 items,
            ' Count is 5 and the method returns 4.
            Return MyBase.Count - 1
        End Function
		
		' <exclude/>
		Public Overridable Shadows Function Add() As SubscriptionAuditNewRenewalDetail
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			
			' The base creates and adds the new item, and the typed return exposes it as a
			' SubscriptionAuditNewRenewalDetail.
			return MyBase.Add()
		End Function
		
        ' <exclude/> 
		Public Overridable Shadows Sub Remove(ByVal Item As SubscriptionInfo.SubscriptionAuditNewRenewalDetail)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As SubscriptionInfo.SubscriptionAuditNewRenewalDetail)")
            ' Removal is done by the base collection; this override adds only the typed signature
            ' and logging.
            Mybase.Remove(Item)
        End Sub
		
		''' <exclude />
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			
			Dim objSchema As Schema
			
		    objSchema = New Schema
			' When no name is given, the schema takes _List.FullName, so InitializeClass must have
			' set _List before this runs.
			If Not String.IsNullOrEmpty(strFullName) Then objSchema.Name = strFullName Else  objSchema.Name = _list.FullName
			' An empty or missing caption argument falls back to the fixed item caption.
			If Not String.IsNullOrEmpty(strItemCaption) Then objSchema.ItemCaption = strItemCaption Else objSchema.ItemCaption = "Subscription Audit New Renewal Detail"
			
			' The schema is bound to this table name; each property below maps to one of its
			' columns through ColumnName.
			objSchema.TableName = "SUB_AUDIT_NEW_RENEW_DETAIL"
			objSchema.UsePrimarySearchGroup = True
			objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.None
			
            ' The audit creator column is required and limited to 0 to 20 characters, matching its
            ' USER_ID type reference.
            Dim objAddedBy As New StringValuePropertyInfo
            With objAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER" 
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True 
                .IsNumberGeneratedUpfront = False 
                .Unicode = FALSE
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.PropertyInfos.Add(objAddedBy)
					
            ' Creation date is required; no length limits apply to date properties here.
            Dim objAddedOn As New DateValuePropertyInfo
            With objAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE" 
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsRequired = True 
                .IsNumberGeneratedUpfront = False 
                .Unicode = FALSE
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            objSchema.PropertyInfos.Add(objAddedOn)
					
            ' Unlike AddedBy, the modifier column sets no IsRequired, so a new row may leave it
            ' empty.
            Dim objChangedBy As New StringValuePropertyInfo
            With objChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER" 
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False 
                .Unicode = FALSE
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.PropertyInfos.Add(objChangedBy)
					
            ' The modification date, like ChangedBy, sets no IsRequired.
            Dim objChangedOn As New DateValuePropertyInfo
            With objChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE" 
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False 
                .Unicode = FALSE
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            objSchema.PropertyInfos.Add(objChangedOn)
					
            ' The concurrency column defaults to 0 and is limited to plus or minus 999999999999,
            ' twelve nines.
            Dim objConcurrencyId As New LongValuePropertyInfo
            With objConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID" 
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsRequired = True 
                .IsNumberGeneratedUpfront = False 
                .Unicode = FALSE
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0 
                .MinValue = -999999999999L
                .MaxValue = 999999999999L
            End With
            objSchema.PropertyInfos.Add(objConcurrencyId)
					
            ' Detail text is required and holds at most 50 characters.
            Dim objDetail1 As New StringValuePropertyInfo
            With objDetail1
                .Name = "Detail1"
                .ColumnName = "DETAIL1" 
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Detail"
                .IsValueType = True
                .IsRequired = True 
                .IsNumberGeneratedUpfront = False 
                .Unicode = FALSE
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
            End With
            objSchema.PropertyInfos.Add(objDetail1)
					
            ' Paragraph is required but limited to 5 characters.
            Dim objParagraph As New StringValuePropertyInfo
            With objParagraph
                .Name = "Paragraph"
                .ColumnName = "PARAGRAPH" 
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Paragraph"
                .IsValueType = True
                .IsRequired = True 
                .IsNumberGeneratedUpfront = False 
                .Unicode = FALSE
                .TypeRef = "PARAGRAPH"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 5
            End With
            objSchema.PropertyInfos.Add(objParagraph)
					
            ' The statement date is required for every row.
            Dim objStatementDate As New DateValuePropertyInfo
            With objStatementDate
                .Name = "StatementDate"
                .ColumnName = "STATEMENT_DATE" 
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Statement Date"
                .IsValueType = True
                .IsRequired = True 
                .IsNumberGeneratedUpfront = False 
                .Unicode = FALSE
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public

            End With
            objSchema.PropertyInfos.Add(objStatementDate)
					
            ' The only property with a KeyPosition in this schema, making it the single key column
            ' that Fill(Long) filters on.
            Dim objSubAuditNewRenewalDetailId As New LongValuePropertyInfo
            With objSubAuditNewRenewalDetailId
                .Name = "SubAuditNewRenewalDetailId"
                .ColumnName = "SUB_AUDIT_NEW_RENEW_DETAIL_ID" 
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Audit New Renewal Detail ID"
                .IsValueType = True
                .IsRequired = True 
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False 
                .Unicode = FALSE
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999L
                .MaxValue = 999999999999L
            End With
            objSchema.PropertyInfos.Add(objSubAuditNewRenewalDetailId)
					
            ' The parent audit ID shares the numeric range of the key but is neither required nor
            ' part of the key.
            Dim objSubAuditNewRenewalId As New LongValuePropertyInfo
            With objSubAuditNewRenewalId
                .Name = "SubAuditNewRenewalId"
                .ColumnName = "SUB_AUDIT_NEW_RENEW_ID" 
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Audit New Renewal ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False 
                .Unicode = FALSE
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999L
                .MaxValue = 999999999999L
            End With
            objSchema.PropertyInfos.Add(objSubAuditNewRenewalId)
					
			' Each call adds one new schema to Schemas.
			Me.Schemas.Add(objSchema)
			_logger.Debug("Exiting InitializeSchema")
        End Sub


    
        ''' <exclude/>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Resolves the item's type through GetAPITypeForInterface, the same call
            ' InitializeClass uses for _ItemType.
            Dim type = [Global].App.GetAPITypeForInterface(GetType(SubscriptionAuditNewRenewalDetail))
            ' FlattenHierarchy lets the lookup find a public static PropertyDescriptors declared
            ' on a base type of the resolved type.
            Dim method = type.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            If (method Is Nothing) Then
                ' Without such a method, the properties come from the standard TypeDescriptor for
                ' the resolved type.
                Return System.ComponentModel.TypeDescriptor.GetProperties(type)
            Else
                ' The static method is invoked with no target and no arguments, and its result is
                ' cast to a PropertyDescriptorCollection.
                Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
    End Class
	
End Namespace
