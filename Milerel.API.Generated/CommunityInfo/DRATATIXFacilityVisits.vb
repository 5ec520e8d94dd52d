' Defines a typed collection of facility visit records on top of BusinessObjectCollection. It also
' describes how those records map to table columns. InitializeClass sets the collection name,
' namespace and declared and runtime list and item types, and InitializeSchema then builds the
' property-to-column schema, reading _List from the first step when no schema name is passed.
' Fill(key parts) rewrites the shared Filter and then calls the parameterless Fill, so the filter
' must be complete before loading starts. Find, FindAll and the Expand overloads all work on the
' collection that Expand returns, casting each item to DRATATIXFacilityVisit.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports Milerel.Common.Core

Namespace CommunityInfo

    ''' <summary>
    ''' Typed collection of facility visits. Items are stored as BusinessObject and cast to
    ''' DRATATIXFacilityVisit when read, so every item must be a DRATATIXFacilityVisit or the casts below
    ''' throw InvalidCastException.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.Description("DRATATIXFacilityVisits")>
    <System.ComponentModel.Bindable(True)>
    <System.ComponentModel.ListBindable(True)>
    Public Class DRATATIXFacilityVisits
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One shared logger serves every instance; each member writes a debug trace on entry, and
        ''' the setup methods also log on exit.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Forwards the user, organization and organization unit identifiers unchanged to the base
        ''' constructor.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Passes the collection name and the parent business object straight to the base
        ''' constructor.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor that fits the Serializable attribute; the serialized info
        ''' and context go to the base class unchanged.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets the class-level metadata that later steps read, above all _List, which
        ''' InitializeSchema uses as the default schema name.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name that is already set is kept; the class name is used only when Name is empty.
            If Name.Length = 0 Then
                Name = "DRATATIXFacilityVisits"
            End If
            ' Tags the collection with the CommunityInfo namespace value from NamespaceEnum.
            MilerelNamespace = NamespaceEnum.CommunityInfo
            _List = GetType(DRATATIXFacilityVisits)
            ' The list and item types are mapped through Global.App, so the runtime types can
            ' differ from the declared DRATATIXFacilityVisits and DRATATIXFacilityVisit.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            ' The item type follows the same pattern as the list type: the declared type is kept
            ' in _Item and the mapped runtime type in _ItemType.
            _Item = GetType(DRATATIXFacilityVisit)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Out-of-range indexes return Nothing instead of throwing. With three items, indexes 0 to
        ''' 2 return items, while -1 or 3 return Nothing.
        ''' </summary>
        Public Default Overloads ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXFacilityVisit
            Get
                If ((nIndex >= 0) _
                            And (nIndex < MyBase.Count)) Then
                    ' Index 2 of three passes both checks (2 >= 0 and 2 < 3) and returns the last
                    ' item.
                    Return CType(MyBase.Item(nIndex), DRATATIXFacilityVisit)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item that matches, in list order, or Nothing when no item matches or
        ''' the collection is empty.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As System.Predicate(Of DRATATIXFacilityVisit)) As DRATATIXFacilityVisit
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXFacilityVisit))")
            ' The predicate is checked before Expand runs, so a missing predicate fails before any
            ' loading starts.
            If (Match Is Nothing) Then
                Throw New System.ArgumentNullException("Match")
            End If
            ' The search covers the collection returned by Expand, not only the items this
            ' instance holds at call time.
            Dim lst As DRATATIXFacilityVisits = Expand
            ' Select and Where are lazy, so casting and matching stop at the first item the
            ' predicate accepts; items after it are never cast or tested.
            Return lst.Select(Function(ByVal obj As BusinessObject) CType(obj, DRATATIXFacilityVisit)).Where(Function(ByVal obj As DRATATIXFacilityVisit) Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Always returns a new List, which is empty when nothing matches. Removing entries from
        ''' that list leaves the collection unchanged, but the entries are the same objects.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As System.Predicate(Of DRATATIXFacilityVisit)) As List(Of DRATATIXFacilityVisit)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXFacilityVisit))")
            If (Match Is Nothing) Then
                Throw New System.ArgumentNullException("Match")
            End If
            Dim lst As DRATATIXFacilityVisits = Expand
            ' Unlike Find, ToList walks the whole expanded collection, so every item is cast and
            ' tested.
            Return lst.Select(Function(ByVal obj As BusinessObject) CType(obj, DRATATIXFacilityVisit)).Where(Function(ByVal obj As DRATATIXFacilityVisit) Match(obj)).ToList
        End Function

        ''' <summary>
        ''' Each Expand overload converts the base result with CType, so a base result of any other
        ''' collection type raises InvalidCastException.
        ''' </summary>
        Public Overloads Function Expand() As DRATATIXFacilityVisits
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand, DRATATIXFacilityVisits)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter) As DRATATIXFacilityVisits
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), DRATATIXFacilityVisits)
        End Function

        ''' <summary>
        ''' The append flag goes to the base Expand unchanged; how it treats items already present
        ''' is decided there.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DRATATIXFacilityVisits
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), DRATATIXFacilityVisits)
        End Function

        ''' <summary>
        ''' Loads the visits for a single three-part key; the filter names match the key properties
        ''' in InitializeSchema.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal SeqNumber As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal SeqNumber As Long)")
            ' Reset clears earlier criteria, so calling Fill again with another key does not stack
            ' conditions from the previous call.
            Filter.Reset()
            Filter.Add("MasterCustomerId", MasterCustomerId)
            ' Numeric key parts become text filter values. SubCustomerId 0 and SeqNumber 12 are
            ' added as "0" and "12".
            Filter.Add("SubCustomerId", CStr(SubCustomerId))
            Filter.Add("SeqNumber", CStr(SeqNumber))
            ' The parameterless Fill runs last and uses the Filter built just above, so this order
            ' of steps is required.
            Fill
        End Sub

        ''' <summary>
        ''' Adds an existing item through the List(Of BusinessObject) view of this collection and
        ''' returns its index.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As DRATATIXFacilityVisit) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXFacilityVisit)")
            DirectCast(Me, List(Of BusinessObject)).Add(CType(Item, BusinessObject))
            ' The index is the new count minus one. If the count is 4 after the add, the method
            ' returns 3.
            Return (DirectCast(Me, List(Of BusinessObject)).Count - 1)
        End Function

        ''' <summary>
        ''' The base Add() creates the new item; the cast returns it typed. A base item of another
        ''' type raises InvalidCastException.
        ''' </summary>
        Public Overridable Overloads Function Add() As DRATATIXFacilityVisit
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), DRATATIXFacilityVisit)
        End Function

        ''' <summary>
        ''' Passes the item to the base Remove as a BusinessObject.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As DRATATIXFacilityVisit)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXFacilityVisit)")
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub

        ''' <summary>
        ''' Builds the single schema for this collection and adds it to Schemas. The optional
        ''' arguments override the default name and caption.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim newSchema As Schema = New Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                newSchema.Name = strFullName
            Else
                ' With no name given, _List.FullName is used, which InitializeClass must already
                ' have set.
                newSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                newSchema.ItemCaption = strItemCaption
            Else
                newSchema.ItemCaption = "DRATATIX Facility Visits"
            End If
            newSchema.TableName = "USR_Y_FACILITY_VISIT"
            newSchema.UsePrimarySearchGroup = True
            newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Action
            Dim propMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo
            With propMasterCustomerId
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                ' KeyPosition 1 to 3 gives the key order MasterCustomerId, SubCustomerId,
                ' SeqNumber, the same three values Fill filters on.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' The maximum length is read from the cached application parameter
                ' CUS/CUSTOMER_ID_LENGTH with a fresh BusinessContext when the schema is built.
                ' CInt throws if the stored value is not numeric.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            newSchema.Add(propMasterCustomerId)
            Dim propSubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
            With propSubCustomerId
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Subcustomer Id"
                .IsValueType = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                ' Allowed SubCustomerId values run from 0 to 999.
                .MaxValue = 999
            End With
            newSchema.Add(propSubCustomerId)
            Dim propSeqNumber As LongValuePropertyInfo = New LongValuePropertyInfo
            With propSeqNumber
                .Name = "SeqNumber"
                .ColumnName = "SEQ_NO"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Seq Number"
                ' SeqNumber is the only property in this schema with IsAutoNumbered set.
                .IsAutoNumbered = True
                .IsValueType = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The range is symmetric, with eighteen nines on each side of zero.
                .MinValue = -999999999999999999L
                .MaxValue = 999999999999999999L
            End With
            newSchema.Add(propSeqNumber)
            Dim propDRATATIXDate As DateValuePropertyInfo = New DateValuePropertyInfo
            With propDRATATIXDate
                .Name = "DRATATIXDate"
                .ColumnName = "USR_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "User Defined Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            newSchema.Add(propDRATATIXDate)
            ' The visit time is kept as text of up to 8000 characters, separate from the date
            ' property.
            Dim propDRATATIXTime As StringValuePropertyInfo = New StringValuePropertyInfo
            With propDRATATIXTime
                .Name = "DRATATIXTime"
                .ColumnName = "USR_TIME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "User Defined Time"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            newSchema.Add(propDRATATIXTime)
            Dim propAddedBy As StringValuePropertyInfo = New StringValuePropertyInfo
            With propAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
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
            newSchema.Add(propAddedBy)
            Dim propAddedOn As DateValuePropertyInfo = New DateValuePropertyInfo
            With propAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The default is computed once, when the schema is built, and .Date removes the
                ' time part. The AddedOn default is therefore that server day, not the date at
                ' which an item is later created.
                .DefaultValue = [Global].App.ServerDateTime.Date
            End With
            newSchema.Add(propAddedOn)
            Dim propChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo
            With propChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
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
            newSchema.Add(propChangedBy)
            Dim propChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo
            With propChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            newSchema.Add(propChangedOn)
            ' ConcurrencyId defaults to 0 and may range from 0 to 999999999999, twelve nines.
            Dim propConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo
            With propConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0L
                .MaxValue = 999999999999L
            End With
            newSchema.Add(propConcurrencyId)
            Dim propDRATATIXAccessAllowed As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With propDRATATIXAccessAllowed
                .Name = "DRATATIXAccessAllowed"
                .ColumnName = "USR_ACCESS_ALLOWED"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "User Defined Access Allowed"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' A new visit starts with DRATATIXAccessAllowed set to False unless a value is
                ' assigned.
                .DefaultValue = False
            End With
            newSchema.Add(propDRATATIXAccessAllowed)
            Dim propDRATATIXLastFirstName As StringValuePropertyInfo = New StringValuePropertyInfo
            With propDRATATIXLastFirstName
                .Name = "DRATATIXLastFirstName"
                .ColumnName = "USR_LAST_FIRST_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "User Defined Last First Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 80
            End With
            newSchema.Add(propDRATATIXLastFirstName)
            Dim propDRATATIXCardId As StringValuePropertyInfo = New StringValuePropertyInfo
            With propDRATATIXCardId
                .Name = "DRATATIXCardId"
                .ColumnName = "USR_CARD_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "User Defined Card Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            newSchema.Add(propDRATATIXCardId)
            ' This is a code property (PropertyTypeEnum.Code) whose values come from the lookup
            ' named BranchLookup.
            Dim propDRATATIXBranch As CodePropertyInfo = New CodePropertyInfo
            With propDRATATIXBranch
                ' The branch list depends on the organization. ORG_ID and ORG_UNIT_ID are taken
                ' from DRATATIXOrgId and DRATATIXOrgUnitId, which are defined below.
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Dependent
                .LookupName = "BranchLookup"
                .Name = "DRATATIXBranch"
                .ColumnName = "USR_BRANCH"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "User Defined Branch"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The parameters name properties by their schema Name strings, so renaming
                ' DRATATIXOrgId or DRATATIXOrgUnitId means changing these strings as well.
                .Parameters.Add(New CodeParameter("ORG_ID", "DRATATIXOrgId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "DRATATIXOrgUnitId", True))
            End With
            newSchema.Add(propDRATATIXBranch)
            Dim propOrgId As StringValuePropertyInfo = New StringValuePropertyInfo
            With propOrgId
                ' No ColumnName is set here. This property, like DRATATIXOrgUnitId, exists to feed the
                ' branch lookup parameters.
                .Name = "DRATATIXOrgId"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ' This property is added to the same schema as the branch lookup that names it as a
            ' parameter.
            newSchema.Add(propOrgId)
            Dim propOrgUnitId As StringValuePropertyInfo = New StringValuePropertyInfo
            With propOrgUnitId
                .Name = "DRATATIXOrgUnitId"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            newSchema.Add(propOrgUnitId)
            ' The finished schema is registered only after every property has been added.
            Schemas.Add(newSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Returns the property descriptors for the runtime item type that Global.App maps from
        ''' DRATATIXFacilityVisit.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim propertyDescriptorType As Type = [Global].App.GetAPITypeForInterface(GetType(DRATATIXFacilityVisit))
            ' Looks for a public static PropertyDescriptors method, including inherited ones
            ' because FlattenHierarchy is set.
            Dim descriptorMethod As System.Reflection.MethodInfo = propertyDescriptorType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
            If (descriptorMethod Is Nothing) Then
                ' If that type has no such method, the descriptors come from the standard
                ' TypeDescriptor.GetProperties for the type.
                Return System.ComponentModel.TypeDescriptor.GetProperties(propertyDescriptorType)
            End If
            ' The static method is called with no target and no arguments, and its result is cast
            ' to a PropertyDescriptorCollection.
            Return CType(descriptorMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End Function
    End Class
End Namespace
