' Provides a typed collection of order-master async batch view rows read from a database view,
' built on a generic business-object collection base. InitializeClass registers the list and item
' types, and InitializeSchema describes the view's columns, keys and length limits for the base
' class. Fill sets a three-part key filter and then loads. Find and FindAll expand the collection
' before applying a predicate. Most members only log at debug level and cast the base result to
' this collection's own item or list type.
Imports System
Imports System.ComponentModel
Imports System.Linq
Imports System.Data
Imports System.Xml.Serialization
Imports System.Runtime.Serialization


Imports TIMSS.Shared
Imports Milerel.Framework
Imports Milerel.Contracts

Imports Milerel.API.Core

Imports Milerel.Logging

Namespace OrderInfo
	''' <summary>
	''' Serializable goes together with the SerializationInfo constructor below, which
	''' deserialization needs to rebuild the collection.
	''' </summary>
	<System.Serializable>
	<System.ComponentModel.Description("OrderMasterAsyncBatchViewList")>		_
	<System.ComponentModel.Bindable(true)>		_
	<System.ComponentModel.ListBindable(true)>		_
	Public Class OrderMasterAsyncBatchViewList
		Inherits Milerel.API.Core.BusinessObjectCollection
		
		''' <summary>
		''' One logger is shared by every instance and traces entry into each logging member.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
		
		'Default Constructor
		Public Sub New()
			MyBase.New()
		End Sub
		
		''' <summary>
		''' Hands user and organization context to the base unchanged; this class does no checking.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)			
		End Sub
		
	    ''' <summary>
	    ''' Builds a named collection owned by a parent business object.
	    ''' </summary>
	    Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)        
	        MyBase.New(Name, ParentObject)        
	    End Sub
		
		''' <summary>
		''' This is the deserialization constructor that Serializable requires; all state
		''' restoration is left to the base.
		''' </summary>
		Public Sub New( ByVal info As System.Runtime.Serialization.SerializationInfo,  _
                ByVal context As System.Runtime.Serialization.StreamingContext )
			MyBase.New(info, context)
		End Sub
		
		''' <summary>
		''' Sets the identity the base uses for type lookups. InitializeSchema later reads _List, so
		''' this must run before the schema is built, or the fallback schema name would have no type
		''' to read from.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' A name already given, for example through the child-collection constructor, is kept;
			' the default applies only when the name is empty.
			If (MyBase.Name.Length = 0) Then MyBase.Name = "OrderMasterAsyncBatchViewList"
			MyBase.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.OrderInfo
			_List = GetType(OrderMasterAsyncBatchViewList)
			' The interface-facing types stored in _List and _Item are mapped to their concrete
			' API types through the global application object.
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(OrderMasterAsyncBatchView)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")			
		End Sub
		
		''' <summary>
		''' An out-of-range index returns Nothing instead of throwing. With Count = 3, both index 3
		''' and index -1 give Nothing, and only 0 to 2 reach the base indexer.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As OrderMasterAsyncBatchView
			Get
				If (nIndex >= 0) And (nIndex < Me.Count) Then
					Return CType(MyBase.Item(nIndex), OrderMasterAsyncBatchView)
				Else
					Return Nothing
				End If
			End Get
		End Property
		
		''' <summary>
		''' Returns the first expanded item that the predicate accepts, or Nothing when none does. A
		''' null predicate is rejected before any expansion happens.
		''' </summary>
		Public Overloads Function Find(ByVal Match As Predicate(Of OrderMasterAsyncBatchView)) As OrderMasterAsyncBatchView
			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderMasterAsyncBatchView))")
			If (Match Is Nothing ) Then Throw New ArgumentNullException("Match")
			
			' The search runs over the result of Expand(), not over the current items alone. Each
			' element is cast to the item type, so a foreign element would cause an invalid cast
			' here.
			Return Me.Expand().Select(Function(obj) CType(obj, OrderMasterAsyncBatchView)).Where(Function(obj) Match.Invoke(obj)).FirstOrDefault()

        End Function
		
		''' <summary>
		''' Works like Find but collects every match into a new List, which is empty rather than
		''' Nothing when nothing matches.
		''' </summary>
		Public Overloads Function FindAll(ByVal Match As Predicate(Of OrderMasterAsyncBatchView)) As System.Collections.Generic.List(Of OrderMasterAsyncBatchView)
			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of OrderMasterAsyncBatchView))")
			If (Match Is Nothing ) Then Throw New ArgumentNullException("Match")
			
			Return Me.Expand().Select(Function(obj) CType(obj, OrderMasterAsyncBatchView)).Where(Function(obj) Match.Invoke(obj)).ToList()
			
		End Function
		
		''' <summary>
		''' Shadows the base Expand only to give callers this typed list. The cast assumes the base
		''' returns an instance of this collection type.
		''' </summary>
		Public Shadows Function Expand() As OrderMasterAsyncBatchViewList						 			
			_logger.Debug(BusinessContext, "Executing Expand()")			
			Return CType(MyBase.Expand(), OrderMasterAsyncBatchViewList)			
		End Function
		
		''' <summary>
		''' This overload expands using the given filter instead of the current one.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As OrderMasterAsyncBatchViewList						 			
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), OrderMasterAsyncBatchViewList)
        End Function
		
		''' <summary>
		''' The append flag goes straight to the base, which decides whether expanded items are
		''' added to the existing ones or replace them.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As OrderMasterAsyncBatchViewList						 			
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), OrderMasterAsyncBatchViewList)			
		End Function
		
        ''' <summary>
        ''' Loads the rows for a single batch. The three values match the schema's key positions 1,
        ''' 2 and 3 (OrganizationId, OrganizationUnitId, Batch).
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As System.String,ByVal OrganizationUnitId As System.String,ByVal Batch As System.String)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal Batch As String)")
            ' The reset clears earlier criteria, so calling Fill again with another batch does not
            ' add on top of the previous batch's filters.
            Filter.Reset()
        Filter.Add( "OrganizationId", OrganizationId )		
        Filter.Add( "OrganizationUnitId", OrganizationUnitId )		
        Filter.Add( "Batch", Batch )		
			' The parameterless base Fill runs the load with the filter just built.
			Fill()			
        End Sub
		
		''' <summary>
		''' Returns the new item's index as Count - 1. With two items already present, adding one
		''' returns 2, which assumes the base appends at the end.
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As OrderMasterAsyncBatchView) as Integer			
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderMasterAsyncBatchView)")			
            MyBase.Add(CType(Item, Milerel.API.Core.BusinessObject))
			Return Me.Count - 1						
		End Function
        
		''' <summary>
		''' Lets the base create and attach a new item, then returns it typed.
		''' </summary>
		Public Overridable Shadows Function Add() as OrderMasterAsyncBatchView			
			_logger.Debug(BusinessContext, "Executing Add()")			
			Return CType(MyBase.Add(), OrderMasterAsyncBatchView)			        
		End Function
		
		''' <summary>
		''' Casts to the base object type so the base removal logic handles the item.
		''' </summary>
		Public Overridable Overloads Sub Remove(ByVal Item As OrderMasterAsyncBatchView)			
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderMasterAsyncBatchView)")
			MyBase.Remove(CType(Item, Milerel.API.Core.BusinessObject))			
		End Sub
		
		''' <summary>
		''' Builds the single schema for this collection. A null or empty argument falls back to the
		''' type's full name for the schema name and to a fixed caption.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim oSchema As Milerel.API.Core.Schema = New Milerel.API.Core.Schema()				
			If (Not String.IsNullOrEmpty(strFullName)) Then
				oSchema.Name = strFullName
			Else
				oSchema.Name = _List.FullName
			End If				
			If (Not String.IsNullOrEmpty(strItemCaption)) Then
				oSchema.ItemCaption = strItemCaption
			Else
				oSchema.ItemCaption = "Order Master Async Batch View"
			End If		
					
			oSchema.TableName = "ORD_MASTER_ASYNC_BATCH_VW"
			oSchema.UsePrimarySearchGroup = True
			' The source is marked as a database view rather than a table.
			oSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.View
				
			' Batch is key part 3 and is capped at 10 characters.
			Dim Batch as Milerel.API.Core.StringValuePropertyInfo = new Milerel.API.Core.StringValuePropertyInfo()
			With Batch	
				.Name = "Batch"
				.ColumnName = "BATCH"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value	
				.Caption = "Batch"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 3
				.IsNumberGeneratedUpfront = False				
				.Unicode = False				
				.TypeRef = "BATCH_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public					
				
				.MinLength = 0
				.MaxLength = 10					
			End With	
			oSchema.PropertyInfoList.Add(Batch)
			
				
			' The batch date is required and is one of the fields offered in advanced search.
			Dim BatchDate as Milerel.API.Core.DateValuePropertyInfo = new Milerel.API.Core.DateValuePropertyInfo()
			With BatchDate	
				.Name = "BatchDate"
				.ColumnName = "BATCH_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value	
				.Caption = "Batch Date"
				.IsValueType = True
				.IsRequired = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False				
				.Unicode = False				
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public					
				
			End With	
			oSchema.PropertyInfoList.Add(BatchDate)
			
				
			' The status code is required and is limited to 24 characters.
			Dim BatchStatusCode as Milerel.API.Core.StringValuePropertyInfo = new Milerel.API.Core.StringValuePropertyInfo()
			With BatchStatusCode	
				.Name = "BatchStatusCode"
				.ColumnName = "BATCH_STATUS_CODE"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value	
				.Caption = "Batch Status"
				.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront = False				
				.Unicode = False				
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public					
				
				.MinLength = 0
				.MaxLength = 24					
			End With	
			oSchema.PropertyInfoList.Add(BatchStatusCode)
			
				
			' The settled flag is not marked required and starts as False when no value is set.
			Dim CCSettledFlag as Milerel.API.Core.BooleanValuePropertyInfo = new Milerel.API.Core.BooleanValuePropertyInfo()
			With CCSettledFlag	
				.Name = "CCSettledFlag"
				.ColumnName = "CC_SETTLED_FLAG"
				.Type = GetType(System.Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value	
				.Caption = "CC Settled"
				.IsValueType = True
				
				.IsNumberGeneratedUpfront = False				
				.Unicode = False				
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public					
				
				.DefaultValue = False				
			End With	
			oSchema.PropertyInfoList.Add(CCSettledFlag)
			
				
			' Comments are optional and capped at 2000 characters.
			Dim Comments as Milerel.API.Core.StringValuePropertyInfo = new Milerel.API.Core.StringValuePropertyInfo()
			With Comments	
				.Name = "Comments"
				.ColumnName = "COMMENTS"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value	
				.Caption = "Comments"
				.IsValueType = True
				
				.IsNumberGeneratedUpfront = False				
				.Unicode = False				
				.TypeRef = "COMMENTS_LONG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public					
				
				.MinLength = 0
				.MaxLength = 2000					
			End With	
			oSchema.PropertyInfoList.Add(Comments)
			
				
			' The editing operator is the other field open to advanced search. It has no length
			' limit set here.
			Dim EditingOperator as Milerel.API.Core.StringValuePropertyInfo = new Milerel.API.Core.StringValuePropertyInfo()
			With EditingOperator	
				.Name = "EditingOperator"
				.ColumnName = "EDITING_OPERATOR"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value	
				.Caption = "Authorized User"
				.IsValueType = True
				.IsAvailableforAdvancedSearch = True
				.IsNumberGeneratedUpfront = False				
				.Unicode = False				
				.TypeRef = "USER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public					
				
			End With	
			oSchema.PropertyInfoList.Add(EditingOperator)
			
				
			Dim EditingUserGroup as Milerel.API.Core.StringValuePropertyInfo = new Milerel.API.Core.StringValuePropertyInfo()
			With EditingUserGroup	
				.Name = "EditingUserGroup"
				.ColumnName = "EDITING_USER_GROUP"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value	
				.Caption = "Editing User Group"
				.IsValueType = True
				
				.IsNumberGeneratedUpfront = False				
				.Unicode = False				
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public					
				
			End With	
			oSchema.PropertyInfoList.Add(EditingUserGroup)
			
				
			' OrganizationId is key part 1 and is capped at 8 characters.
			Dim OrganizationId as Milerel.API.Core.StringValuePropertyInfo = new Milerel.API.Core.StringValuePropertyInfo()
			With OrganizationId	
				.Name = "OrganizationId"
				.ColumnName = "ORG_ID"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value	
				.Caption = "Organization Id"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False				
				.Unicode = False				
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public					
				
				.MinLength = 0
				.MaxLength = 8					
			End With	
			oSchema.PropertyInfoList.Add(OrganizationId)
			
				
			' OrganizationUnitId is key part 2, with the same 8-character cap.
			Dim OrganizationUnitId as Milerel.API.Core.StringValuePropertyInfo = new Milerel.API.Core.StringValuePropertyInfo()
			With OrganizationUnitId	
				.Name = "OrganizationUnitId"
				.ColumnName = "ORG_UNIT_ID"
				.Type = GetType(System.String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value	
				.Caption = "Organization Unit Id"
				.IsValueType = True
				.IsRequired = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False				
				.Unicode = False				
				.TypeRef = "ORG"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public					
				
				.MinLength = 0
				.MaxLength = 8					
			End With	
			oSchema.PropertyInfoList.Add(OrganizationUnitId)
			
				
			' PostDate is optional, unlike BatchDate.
			Dim PostDate as Milerel.API.Core.DateValuePropertyInfo = new Milerel.API.Core.DateValuePropertyInfo()
			With PostDate	
				.Name = "PostDate"
				.ColumnName = "POST_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value	
				.Caption = "Post Date"
				.IsValueType = True
				
				.IsNumberGeneratedUpfront = False				
				.Unicode = False				
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public					
				
			End With	
			oSchema.PropertyInfoList.Add(PostDate)
			
			' The schema takes effect only once it is added to the Schemas collection.
			Schemas.Add(oSchema)
			_logger.Debug("Exiting InitializeSchema")
        End Sub
        
        ''' <summary>
        ''' Gets binding property descriptors for the concrete item type without needing an
        ''' instance.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim type As Type = [Global].App.GetAPITypeForInterface(GetType(OrderMasterAsyncBatchView))
            ' FlattenHierarchy lets this find a public static PropertyDescriptors method that the
            ' item type inherits as well as one it declares.
            Dim mi As Global.System.Reflection.MethodInfo = type.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
            If mi IsNot Nothing Then
                ' The method is static, so it is invoked with no target and no arguments.
                Return CType(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            Else
                ' When no such method exists, standard reflection over the concrete type supplies
                ' the descriptors.
                Return TypeDescriptor.GetProperties(type)
            End If
        End Function
	End Class
End Namespace
