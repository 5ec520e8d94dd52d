' Provides a typed, data-bindable collection of FundRaisingCapabilityScore items backed by the
' FND_CUSTOMER_CAPABILITY_SCORE table, layered over BusinessObjectCollection. InitializeClass
' records the list and item types and resolves their concrete API types through the application's
' interface mapping. InitializeSchema then describes each column, key, limit and code lookup that
' the base class works from. Reads go through the shared Filter: Fill resets it to the three key
' columns and loads, and the Expand overloads run a read and cast the result back to this type.
' Find and FindAll each call Expand() first, so every search runs a read with the current Filter
' before the predicate is applied.
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports System.ComponentModel
Imports Milerel.Logging
Imports System.Runtime.Serialization
Imports Milerel.Common.Core

Namespace FundRaisingInfo
	''' <summary>
	''' Serializable pairs with the SerializationInfo constructor below. Bindable and ListBindable
	''' let binding frameworks treat the collection as a bindable list, and Description supplies the
	''' name they show.
	''' </summary>
	<Serializable(), _
	Description("FundRaisingCapabilityScores"), _
	Bindable(True), _
	ListBindable(True)> _
	Public Class FundRaisingCapabilityScores
			Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger shared by all instances; most members write a debug entry when called so that
        ''' a sequence of reads and edits can be traced.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " New "
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit to the base constructor unchanged.
        ''' </summary>
        Public Sub New(ByVal UserId As String, _
                       ByVal OrgId As String, _
                       ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the collection as a named child of ParentObject; InitializeClass keeps this name
        ''' rather than replacing it.
        ''' </summary>
        Public Sub New(ByVal Name As String, _
                       ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor used with the Serializable attribute; all state is restored
        ''' by the base constructor.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets the identity fields the base class reads later. It must have run before
        ''' InitializeSchema is called without a full name, because that method falls back to
        ''' _List.FullName.
        ''' </summary>
        Protected Overrides Sub InitializeClass()

            _logger.Debug("Entering InitializeClass()")

            ' Only fills in a default, so a name given through the named constructor survives.
            If Me.Name.Length = 0 Then Me.Name = "FundRaisingCapabilityScores"
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.FundRaisingInfo
            ' _List and _Item hold the declared types, and _ListType and _ItemType hold the
            ' concrete types the application maps them to; PropertyDescriptors uses the same
            ' mapping for the item type.
            _List = GetType(FundRaisingCapabilityScores)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(FundRaisingCapabilityScore)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region
		
		#Region " Public Interface "

		''' <summary>
		''' Shadows the base indexer to return the typed item. An index outside 0 to Count - 1, such
		''' as -1 or Count itself, yields Nothing instead of raising an exception, so callers must
		''' check the result.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As FundRaisingCapabilityScore
			Get
				If (nIndex >= 0 And nIndex < Me.Count) Then
					' The cast throws InvalidCastException if the stored item is not a
					' FundRaisingCapabilityScore.
					Return CType(MyBase.Item(nIndex), FundRaisingCapabilityScore)
				End If
				Return Nothing
			End Get
		End Property

        ''' <summary>
        ''' Returns the first matching instance from the list based on a given predicate.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of FundRaisingCapabilityScore)) As FundRaisingCapabilityScore
            _logger.Debug(MyBase.BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingCapabilityScore))")
            
            ' A null predicate is rejected before any read is attempted.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Expand() reads with the current Filter, and each item is cast and tested with Match.
            ' Where and FirstOrDefault are lazy, so testing stops at the first hit, and Nothing is
            ' returned if none match.
            Return Me.Expand().Select(Function(obj) CType(obj, FundRaisingCapabilityScore)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Retrieves all matching instances from the list based on a given predicate.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of FundRaisingCapabilityScore)) As List(Of FundRaisingCapabilityScore)
            _logger.Debug(MyBase.BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingCapabilityScore))")
            
            ' Same guard as Find: a null predicate fails before Expand runs.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' Same read and cast as Find, but ToList gathers every match in order; no matches
            ' gives an empty list, not Nothing.
            Return Me.Expand().Select(Function(obj) CType(obj, FundRaisingCapabilityScore)).Where(Function(obj) Match(obj)).ToList()

        End Function

        ''' <summary>
        ''' Execute Read operation with the current Filter with existing collection passed in as template.
        ''' </summary>
		Public Shadows Function Expand() As FundRaisingCapabilityScores
            
            _logger.Debug(MyBase.BusinessContext, "Executing Expand()")
                
			' The base returns its own collection type, and CType succeeds only when that object
			' is an instance of this class; otherwise it throws InvalidCastException.
			Return CType(MyBase.Expand, FundRaisingCapabilityScores)
		End Function

        ''' <summary>
        ''' Execute Read operation with a new Filter
        ''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter) As FundRaisingCapabilityScores
            
            _logger.Debug(MyBase.BusinessContext, "Executing Expand(newFilter As Filter)")

			' Reads with newFilter rather than the current Filter and returns the typed result
			' under the same cast rule.
			Return CType(MyBase.Expand(newFilter), FundRaisingCapabilityScores)
        End Function

        ''' <summary>
        ''' Execute Read operation with a new Filter and Append results
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As FundRaisingCapabilityScores
            
            _logger.Debug(MyBase.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

			' append is passed straight to the base, which decides whether results join the
			' existing items or replace them.
			Return CType(MyBase.Expand(newFilter, append), FundRaisingCapabilityScores)
        End Function

        ''' <summary>
        ''' Helper method to set Filter's properties and call the Expand() operation.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal FundRaisingCustomerCapabilityScoreId As Decimal, _
                ByVal OrganizationID As String, _
                ByVal OrganizationUnitID As String)
  
            _logger.Debug(MyBase.BusinessContext, "Executing Fill(ByVal FundRaisingCustomerCapabilityScoreId As Decimal,ByVal OrganizationID As String,ByVal OrganizationUnitID As String)")
            
            ' Reset clears criteria left by earlier calls so they cannot narrow this load.
            MyBase.Filter.Reset()
            ' Filter values are strings, so CStr turns a Decimal key such as 1234D into "1234".
            ' These three columns are the schema's key positions 1 to 3.
            MyBase.Filter.Add("FundRaisingCustomerCapabilityScoreId", CStr(FundRaisingCustomerCapabilityScoreId))
            MyBase.Filter.Add("OrganizationID", OrganizationID)
            MyBase.Filter.Add("OrganizationUnitID", OrganizationUnitID)
            ' The base Fill performs the load with the filter just built.
            MyBase.Fill()
        End Sub
	

        ''' <summary>
        ''' Adds a new Item of the collection
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As FundRaisingCapabilityScore) As Integer
            
            _logger.Debug(MyBase.BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingCapabilityScore)")

            ' The item is added by the base, and the count is read only after that.
            MyBase.Add(Item)
            ' Returns the last index in the list: with 3 items before the call, Count becomes 4
            ' and 3 is returned.
            Return MyBase.Count - 1
        End Function
		
        ''' <summary>
        ''' Adds a new Item to the collection.
        ''' </summary>
        Public Overridable Overloads Function Add() As FundRaisingCapabilityScore
            
            _logger.Debug(MyBase.BusinessContext, "Executing Add()")

			' The base Add() creates the new item, and the result is cast to the typed item for
			' the caller to populate.
			Return CType(MyBase.Add(), FundRaisingCapabilityScore)
        End Function
		
        ''' <summary>
        ''' Removes an existing Item from the collection.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As FundRaisingCapabilityScore)

            _logger.Debug(MyBase.BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingCapabilityScore)")
            ' Delegates entirely to the base; this overload exists only to accept the typed item.
            MyBase.Remove(Item)
        End Sub
		
        #End Region
 
        ''' <summary>
        ''' Strongly typed PropertyDescriptor collection for XAML/Binding
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Resolves the concrete type mapped to the item interface, the same mapping
            ' InitializeClass uses for _ItemType.
            Dim _thisType As Type = [Global].App.GetAPITypeForInterface(GetType(FundRaisingCapabilityScore))
            ' FlattenHierarchy also lets a public static PropertyDescriptors declared on a base
            ' class of that type be found.
            Dim method As System.Reflection.MethodInfo = _thisType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            If method Is Nothing Then
                ' When no such method exists, the descriptors come from TypeDescriptor's view of
                ' the type's own properties.
                Return TypeDescriptor.GetProperties(_thisType)
            Else
                ' The method is static, so it is invoked with no instance and no arguments, and
                ' its result must be a PropertyDescriptorCollection.
                Return CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function
		
#Region " InitializeSchema "

        ''' <summary>
        ''' Builds one Schema that maps each property to its column, type, caption and limits, then
        ''' registers it in Schemas. Both optional arguments fall back to defaults when empty or
        ''' Nothing.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", _
                                                 Optional ByVal strItemCaption As String = "")

            _logger.Debug("Entering InitializeSchema")

            Dim objSchema As Schema

            objSchema = New Schema()
            ' String.IsNullOrEmpty treats Nothing and "" alike, so either one gives
            ' _List.FullName.
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Fund Raising Capability Score"
            End If
            ' Rows are read from and written to this table directly, as DatabaseObjectType states.
            objSchema.TableName = "FND_CUSTOMER_CAPABILITY_SCORE"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            
            ' TypeRef names a shared domain type such as YES_NO or USER_ID; Caption is the label
            ' shown to users.
            Dim ActiveFlag As New BooleanValuePropertyInfo()
            With ActiveFlag
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(ActiveFlag)
            
            ' AddedBy and AddedOn are marked required, whereas ChangedBy and ChangedOn below are
            ' not. Both user columns are limited to 20 characters.
            Dim AddedBy As New StringValuePropertyInfo()
            With AddedBy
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
            objSchema.Add(AddedBy)
            
            Dim AddedOn As New DateValuePropertyInfo()
            With AddedOn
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
            objSchema.Add(AddedOn)
            
            Dim ChangedBy As New StringValuePropertyInfo()
            With ChangedBy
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
            objSchema.Add(ChangedBy)
            
            Dim ChangedOn As New DateValuePropertyInfo()
            With ChangedOn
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
            objSchema.Add(ChangedOn)
            
            ' Comments is optional and capped at 255 characters.
            Dim Comments As New StringValuePropertyInfo()
            With Comments
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_MEDIUM"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 255
            End With
            objSchema.Add(Comments)
            
            ' Required and bounded to twelve digits on either side of zero, from -999999999999 to
            ' 999999999999.
            Dim ConcurrencyId As New LongValuePropertyInfo()
            With ConcurrencyId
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
                .MinValue = -999999999999L
                .MaxValue = 999999999999L
            End With
            objSchema.Add(ConcurrencyId)
            
            ' DateFrom is required while DateTo below is not, so a row may have no end date.
            Dim DateFrom As New DateValuePropertyInfo()
            With DateFrom
                .Name = "DateFrom"
                .ColumnName = "DATE_FROM"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Date From"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(DateFrom)
            
            Dim DateTo As New DateValuePropertyInfo()
            With DateTo
                .Name = "DateTo"
                .ColumnName = "DATE_TO"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Date To"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(DateTo)
            
            ' Key position 1 and the only auto-numbered column, flagged IsNumberGeneratedUpfront,
            ' with values from 0 to 999999999999.
            Dim FundRaisingCustomerCapabilityScoreId As New DecimalValuePropertyInfo()
            With FundRaisingCustomerCapabilityScoreId
                .Name = "FundRaisingCustomerCapabilityScoreId"
                .ColumnName = "FND_CUSTOMER_CAPABILITY_SCORE_ID"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Fund Raising Customer Capability Score Id"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0D
                .MaxValue = 999999999999D
            End With
            objSchema.Add(FundRaisingCustomerCapabilityScoreId)
            
            Dim MasterCustomerId As New StringValuePropertyInfo()
            With MasterCustomerId
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' The maximum length is not fixed here. It comes from the cached CUS application
                ' parameter CUSTOMER_ID_LENGTH, looked up with a new BusinessContext each time the
                ' schema is built, and CInt throws if the stored value is not numeric.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            objSchema.Add(MasterCustomerId)
            
            Dim OrganizationID As New StringValuePropertyInfo()
            With OrganizationID
                .Name = "OrganizationID"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization ID"
                .IsValueType = True
                ' OrganizationID and OrganizationUnitID take key positions 2 and 3, completing the
                ' three-part key that Fill filters on; neither is marked required.
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(OrganizationID)
            
            Dim OrganizationUnitID As New StringValuePropertyInfo()
            With OrganizationUnitID
                .Name = "OrganizationUnitID"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Unit ID"
                .IsValueType = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(OrganizationUnitID)
            
            ' Defaults to 0 and is limited to the range 0 through 999.
            Dim SubCustomerId As New IntegerValuePropertyInfo()
            With SubCustomerId
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999
            End With
            objSchema.Add(SubCustomerId)
        
            ' Each code property is resolved through AppCodeLookup with subsystem FND and a type
            ' parameter. The assigned and calculated scores both use the CAPABILITY_SCORE type, so
            ' they draw on the same code list.
            Dim AssignedCapabilityScoreCode As New CodePropertyInfo()
            With AssignedCapabilityScoreCode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "AssignedCapabilityScoreCode"
                .ColumnName = "ASSIGNED_CAPABILITY_SCORE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Assigned Capability Score"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "FND",  False))
                .Parameters.Add(New CodeParameter("Type", "CAPABILITY_SCORE", False))
            End With
            objSchema.Add(AssignedCapabilityScoreCode)
        
            ' Shares its lookup parameters with AssignedCapabilityScoreCode, and neither score is
            ' required.
            Dim CalculatedCapabilityScoreCode As New CodePropertyInfo()
            With CalculatedCapabilityScoreCode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "CalculatedCapabilityScoreCode"
                .ColumnName = "CALCULATED_CAPABILITY_SCORE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Calculated Capability Score"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "FND",  False))
                .Parameters.Add(New CodeParameter("Type", "CAPABILITY_SCORE", False))
            End With
            objSchema.Add(CalculatedCapabilityScoreCode)
        
            ' CapabilityCode is the only required code property and uses the CAPABILITY code type.
            Dim CapabilityCode As New CodePropertyInfo()
            With CapabilityCode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "CapabilityCode"
                .ColumnName = "CAPABILITY_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Capability"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "FND",  False))
                .Parameters.Add(New CodeParameter("Type", "CAPABILITY", False))
            End With
            objSchema.Add(CapabilityCode)
        
            ' Optional, and looked up under the INCLINATION code type.
            Dim InclinationCode As New CodePropertyInfo()
            With InclinationCode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCode
                .LookupName = "AppCodeLookup"
                .Name = "InclinationCode"
                .ColumnName = "INCLINATION_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Inclination"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "FND",  False))
                .Parameters.Add(New CodeParameter("Type", "INCLINATION", False))
            End With
            objSchema.Add(InclinationCode)
        
            ' The schema is added only after all properties are attached, and it then becomes
            ' available through Schemas.
            Me.Schemas.Add(objSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

#End Region

    End Class

End Namespace
