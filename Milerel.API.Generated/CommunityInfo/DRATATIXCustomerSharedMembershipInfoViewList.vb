' A typed collection of DRATATIXCustomerSharedMembershipInfoView rows over
' BusinessObjectCollection, mapped to the USR_Y_CUS_SHARED_MBR_INFO_VW table with a four-part key
' of order number, order line, master customer and sub customer. InitializeClass records the list
' and item types, and InitializeSchema later reads _List from it to build the column map that is
' added to Schemas. Fill(...) writes the four key values into the shared Filter and then calls the
' base Fill. Find and FindAll search the list returned by Expand() with a caller's predicate. The
' indexer and the Add, Remove and Expand overloads wrap the base members and return typed results.
Imports System.Runtime.Serialization
Imports System.ComponentModel

Imports Milerel.API.Core
Imports Milerel.Contract
Imports TIMSS.Enumerations

Namespace CommunityInfo
    
    ''' <summary>
    '''  A list of  <see cref="DRATATIXCustomerSharedMembershipInfoView"></see> related objects. 
    ''' </summary>
    <System.Serializable(), System.ComponentModel.Description("DRATATIXCustomerSharedMembershipInfoViewList"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)>
    Public Class DRATATIXCustomerSharedMembershipInfoViewList
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' One logger is shared by every instance, so all the Debug traces below go to the same
        ''' class logger.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As System.String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region "Overrides"
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' The default name is applied only when Name is empty, so a name that is already set
            ' is kept.
            If Name.Length = 0 Then Name = "DRATATIXCustomerSharedMembershipInfoViewList"
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CommunityInfo
            _List = GetType(DRATATIXCustomerSharedMembershipInfoViewList)
            ' The declared types are passed through GetAPITypeForInterface, and the resolved types
            ' are stored beside them in _ListType and _ItemType for the base class to use.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(DRATATIXCustomerSharedMembershipInfoView)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
#End Region

#Region "Methods"

        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXCustomerSharedMembershipInfoView
            Get
                ' An index outside 0 to Count-1 returns Nothing instead of throwing. With Count =
                ' 3, index 3 or -1 gives Nothing and index 2 gives the last item.
                If nIndex >= 0 And nIndex < MyBase.Count Then Return CType(MyBase.Item(nIndex), DRATATIXCustomerSharedMembershipInfoView) Else Return Nothing
            End Get
        End Property

        Public Overloads Function Find(ByVal Match As System.Predicate(Of DRATATIXCustomerSharedMembershipInfoView)) As DRATATIXCustomerSharedMembershipInfoView
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXCustomerSharedMembershipInfoView))")
            ' The predicate is checked before Expand runs, so a null Match fails fast without
            ' loading anything.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim coll As DRATATIXCustomerSharedMembershipInfoViewList = Expand()
            ' Each element is cast to the view type with CType, which throws if an element is some
            ' other BusinessObject. FirstOrDefault stops at the first match and returns Nothing
            ' when none match or the expanded list is empty.
            Return coll.[Select](Of DRATATIXCustomerSharedMembershipInfoView)(Function(obj As BusinessObject) CType(obj, DRATATIXCustomerSharedMembershipInfoView)).Where(Function(obj As DRATATIXCustomerSharedMembershipInfoView) Match(obj)).FirstOrDefault
        End Function

        Public Overloads Function FindAll(ByVal Match As System.Predicate(Of DRATATIXCustomerSharedMembershipInfoView)) As System.Collections.Generic.List(Of DRATATIXCustomerSharedMembershipInfoView)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXCustomerSharedMembershipInfoView))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim coll As DRATATIXCustomerSharedMembershipInfoViewList = Expand()
            ' ToList builds a new List holding every match in order. With no match it returns an
            ' empty list, not Nothing.
            Return coll.[Select](Of DRATATIXCustomerSharedMembershipInfoView)(Function(obj As BusinessObject) CType(obj, DRATATIXCustomerSharedMembershipInfoView)).Where(Function(obj As DRATATIXCustomerSharedMembershipInfoView) Match(obj)).ToList
        End Function

        Public Overloads Function Expand() As DRATATIXCustomerSharedMembershipInfoViewList
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' The base result is converted to this list type on return, and that conversion fails
            ' at run time if the base hands back a different collection type.
            Return MyBase.Expand()
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter) As DRATATIXCustomerSharedMembershipInfoViewList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            ' The same conversion applies here, with the new filter passed to the base unchanged.
            Return MyBase.Expand(newFilter)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DRATATIXCustomerSharedMembershipInfoViewList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is passed straight to the base Expand, which decides whether the new
            ' results join the current ones.
            Return MyBase.Expand(newFilter, append)
        End Function


#Region "Convenience Methods"
        Public Overloads Overridable Sub Fill(ByVal OrderNumber As String, ByVal OrderLineNumber As Decimal, ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer)

            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrderNumber As String,ByVal OrderLineNumber As Decimal,ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")

            ' Reset runs before the Add calls so that this load uses only the four key values
            ' given here.
            Filter.Reset()

            ' These filter names match the Name values of the key properties in InitializeSchema,
            ' whose KeyPosition values run 1 to 4 in this same order.
            Filter.Add("OrderNumber", OrderNumber)
            Filter.Add("OrderLineNumber", OrderLineNumber)
            Filter.Add("MasterCustomerId", MasterCustomerId)
            Filter.Add("SubCustomerId", SubCustomerId)

            ' The parameterless Fill does the actual load, using the Filter that was just built.
            Fill()

        End Sub


#End Region
#End Region

        ''' <summary>
        ''' The new item's index is taken as Count - 1 after the base Add. Adding to an empty list
        ''' returns 0, and this relies on the base appending at the end.
        ''' </summary>
        Public Overloads Overridable Function Add(ByVal Item As DRATATIXCustomerSharedMembershipInfoView) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXCustomerSharedMembershipInfoView)")
            MyBase.Add(Item)

            Return MyBase.Count - 1
        End Function


        ''' <summary>
        ''' The base creates the new item and returns it, so callers can set its fields directly.
        ''' </summary>
        Public Overloads Overridable Function Add() As DRATATIXCustomerSharedMembershipInfoView
            _logger.Debug(BusinessContext, "Executing Add()")
            Return MyBase.Add()
        End Function

        Public Overridable Sub Remove(ByVal Item As DRATATIXCustomerSharedMembershipInfoView)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXCustomerSharedMembershipInfoView)")
            MyBase.Remove(Item)
        End Sub
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As System.String = "", Optional ByVal strItemCaption As System.String = "")
            _logger.Debug("Entering InitializeSchema")
            ' This reads _List, so InitializeClass must have run first or _List.FullName has no
            ' type to read.
            Dim oSchema As Schema = New Schema
			If Not String.IsNullOrEmpty(strFullName) Then 
				oSchema.Name = strFullName
			Else
				oSchema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then 
				oSchema.ItemCaption = strItemCaption 
			Else
				' When no item caption is passed, this fixed caption is used.
				oSchema.ItemCaption = "Cmt Y Customer Shared Membership Info View"
			End If
            ' Every property below maps to a column of this one table, through its ColumnName.
            oSchema.TableName = "USR_Y_CUS_SHARED_MBR_INFO_VW"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.ExtendedSchema
				Dim OrderNumber As New StringValuePropertyInfo
				With OrderNumber
					.Name = "OrderNumber"
					.ColumnName = "ORDER_NO"
					.Type = GetType(String)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Order Number"
					.IsValueType = True
					' KeyPosition gives this column's place in the composite key. Only the four
					' columns up to SubCustomerId have one.
					.KeyPosition = 1
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "ORDER_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					
					.MinLength = 0
					' MaxLength 10 holds order numbers to at most ten characters, and MinLength 0
					' lets empty strings through.
					.MaxLength = 10
					
				End With
	oSchema.Add(OrderNumber)
            
				Dim OrderLineNumber As New DecimalValuePropertyInfo
				With OrderLineNumber
					.Name = "OrderLineNumber"
					.ColumnName = "ORDER_LINE_NO"
					.Type = GetType(Decimal)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Order Line Number"
					.IsValueType = True
					.KeyPosition = 2
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "numeric"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					
					' The range is 18 nines on either side, so the decimal value can never use
					' more than 18 integer digits.
					.MinValue = -999999999999999999D
					.MaxValue = 999999999999999999D
					
				End With
	oSchema.Add(OrderLineNumber)
            
				Dim MasterCustomerId As New StringValuePropertyInfo
				With MasterCustomerId
					.Name = "MasterCustomerId"
					.ColumnName = "MASTER_CUSTOMER_ID"
					.Type = GetType(String)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Master Customer Id"
					.IsValueType = True
					.KeyPosition = 3
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "CUSTOMER_ID"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					
					.MinLength = 0
					' The maximum length comes from the cached CUS / CUSTOMER_ID_LENGTH
					' application parameter, looked up with a new BusinessContext. It is read
					' again each time this schema is built, not fixed in code.
					.MaxLength = Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(),"CUS","CUSTOMER_ID_LENGTH").ParameterValue
					' Master customer ids are held in upper case, so the same id given in any case
					' is treated as one value.
					.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
					
				End With
	oSchema.Add(MasterCustomerId)
            
				Dim SubCustomerId As New IntegerValuePropertyInfo
				With SubCustomerId
					.Name = "SubCustomerId"
					.ColumnName = "SUB_CUSTOMER_ID"
					.Type = GetType(Integer)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Sub Customer Id"
					.IsValueType = True
					.KeyPosition = 4
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "SUB_SEQUENCE"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					
					.MinValue = 0
					' Sub customer ids are limited to the range 0 to 999.
					.MaxValue = 999
					
				End With
	oSchema.Add(SubCustomerId)
            
				' From here on the properties have no KeyPosition, so they are data columns that
				' are not part of the key.
				Dim AssociateStatusDate As New DateValuePropertyInfo
				With AssociateStatusDate
					.Name = "AssociateStatusDate"
					.ColumnName = "ASSOCIATE_STATUS_DATE"
					.Type = GetType(Date)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Associate Status Date"
					.IsValueType = True
					
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					
					
				End With
	oSchema.Add(AssociateStatusDate)
            
				' The property name DRATATIXCycleEndDate maps to the USR_CYCLE_END_DATE column, so
				' the two names differ.
				Dim DRATATIXCycleEndDate As New DateValuePropertyInfo
				With DRATATIXCycleEndDate
					.Name = "DRATATIXCycleEndDate"
					.ColumnName = "USR_CYCLE_END_DATE"
					.Type = GetType(Date)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Cmt Cycle End Date"
					.IsValueType = True
					
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "datetime"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					
					
				End With
	oSchema.Add(DRATATIXCycleEndDate)
            
				Dim LastFirstName As New StringValuePropertyInfo
				With LastFirstName
					.Name = "LastFirstName"
					.ColumnName = "LAST_FIRST_NAME"
					.Type = GetType(String)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Last First Name"
					.IsValueType = True
					
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "FULL_NAME"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					
					.MinLength = 0
					.MaxLength = 80
					
				End With
	oSchema.Add(LastFirstName)
            
				Dim RecordType As New StringValuePropertyInfo
				With RecordType
					.Name = "RecordType"
					.ColumnName = "RECORD_TYPE"
					.Type = GetType(String)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Record Type"
					.IsValueType = True
					
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "char"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					
					.MinLength = 0
					' RecordType holds one character at most, matching its char TypeRef.
					.MaxLength = 1
					
				End With
	oSchema.Add(RecordType)
            
				Dim AssociateClassDescription As New StringValuePropertyInfo
				With AssociateClassDescription
					.Name = "AssociateClassDescription"
					.ColumnName = "ASSOCIATE_CLASS_DESCR"
					.Type = GetType(String)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Associate Class Description"
					.IsValueType = True
					
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "MEDIUM_DESCRIPTION"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					
					.MinLength = 0
					.MaxLength = 50
					
				End With
	oSchema.Add(AssociateClassDescription)
            
				Dim AssociateStatusDescription As New StringValuePropertyInfo
				With AssociateStatusDescription
					.Name = "AssociateStatusDescription"
					.ColumnName = "ASSOCIATE_STATUS_DESCR"
					.Type = GetType(String)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Associate Status Description"
					.IsValueType = True
					
					.IsNumberGeneratedUpfront = False
					.Unicode = False
					.TypeRef = "MEDIUM_DESCRIPTION"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					
					.MinLength = 0
					.MaxLength = 50
					
				End With
	oSchema.Add(AssociateStatusDescription)
            
            ' The schema is used only after this Add. Any property built above but not passed to
            ' oSchema.Add would never be mapped.
            Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
		''' <summary>
		''' Class level method to create a collection of PropertyDescriptor objects 
		''' based on the properties marked with the System.ComponentModel.BrowsableAttribute(true) attribute. 
		''' </summary>
		''' <returns>The collection of System.ComponentModel.PropertyDescriptor objects for this class</returns>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			' The lookup uses the concrete type resolved for the item interface, not the interface
			' itself, so the descriptors come from the class that is actually created.
			Dim t As System.Type = [Global].App.GetAPITypeForInterface(GetType(DRATATIXCustomerSharedMembershipInfoView))
			' FlattenHierarchy lets a public static PropertyDescriptors declared on a base class
			' of the resolved type be found too.
			Dim invokeMethod As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
			If invokeMethod Is Nothing Then
				' With no such method, the standard TypeDescriptor view of the resolved type's
				' properties is returned instead.
				Return System.ComponentModel.TypeDescriptor.GetProperties(t)
			Else
				' The method is called as a static member with no arguments. DirectCast throws if
				' it returns anything other than a PropertyDescriptorCollection.
				Return DirectCast(invokeMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function

    End Class
    
        
End Namespace
