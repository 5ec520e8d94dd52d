' Holds a typed list of CustomerScoreInfo items over BusinessObjectCollection, bound to the
' CUS_SCORE_INFO table. InitializeClass sets the default name and namespace, and stores the list
' and item types both as declared and as resolved through [Global].App.GetAPITypeForInterface.
' InitializeSchema builds the single Schema that maps each property to its column, caption, type
' reference, requiredness and default. Find, FindAll, Expand, Fill, Add and Remove log through the
' shared logger and then defer to the base; Find and FindAll first load data through Expand and
' then test the predicate in memory. Fill leaves its one-key filter on the instance for later
' loads, and PropertyDescriptors reflects over the resolved item type.
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports System.ComponentModel
Imports System.Runtime.Serialization

Namespace CustomerInfo

'Begin Class Definition

<Serializable(),  _
Description("CustomerScoreInfoList"), _
Bindable(true), _
ListBindable(true)> _
Public Class CustomerScoreInfoList
    Inherits BusinessObjectCollection


	#Region "Variables/Properties"
    
    ''' <summary>
    ''' One logger serves the whole class and is shared by every instance. Each public member below
    ''' writes a Debug entry through it when it runs, and both initializers also write one on exit.
    ''' Turning on Debug logging for this class therefore traces every call into the collection.
    ''' Because the field is Shared, it is not part of any instance's serialized state.
    ''' </summary>
    Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger
    
	#End Region


	#Region "Constructors/Initalizers"
			           
		''' <summary>
    ''' Creates a new  CustomerScoreInfoList instance
    ''' </summary>
    Public Sub New()
        ' Does no setup of its own. The name, the list and item types and the schema come from the
        ' overridden InitializeClass and InitializeSchema. Nothing in this class calls those two
        ' methods directly, so any call to them has to come from the base side.
        MyBase.New()
    End Sub
			           
		''' <summary>
    ''' Used by the base DataContext method which returns a new instance of this Generated Collection
    ''' </summary>
    ''' <param name="UserId">Milerel User Id</param>
    ''' <param name="OrgId">Milerel Org Id</param>
    ''' <param name="OrgUnitId">Milerel Org Unit Id</param>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        ' Hands the three identity strings to the base unchanged. This class neither reads nor
        ' checks them, so whatever rules apply to empty or Nothing ids are applied in the base.
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    
    ''' <summary>
    ''' Used when this collection is expanded from a Child Property of a Parent object
    ''' </summary>
    ''' <param name="Name">The Text Name of this collection type object</param>
    ''' <param name="ParentObject">The instantiated Parent Object of this collection</param>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        ' Used when the list is reached through a parent's child property. InitializeClass writes
        ' the default name only when Name is still empty, so a name already on the instance when
        ' that method runs is kept rather than replaced.
        MyBase.New(Name, ParentObject)
    End Sub

#If Not TARGET_DB = "INFORMIX" Then

    ''' <summary>
    ''' Compiled only when the TARGET_DB symbol differs from the string tested above; builds for
    ''' that target have no constructor of this shape. This (SerializationInfo, StreamingContext)
    ''' signature is the one .NET formatter-based serialization looks for when it rebuilds an
    ''' ISerializable object.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' All stored state is restored by the base. The only field this class declares is the
        ' Shared logger, and Shared fields are not serialized, so nothing else needs restoring
        ' here.
        MyBase.New(info, context)
    End Sub
#End If

    ''' <summary>
    ''' Initializes all constants and object names
    ''' </summary>
    Protected Overrides Sub InitializeClass()

        ' The order of steps matters: the name default, the namespace and the _List/_ListType and
        ' _Item/_ItemType pairs are set here, and InitializeSchema reads _List.FullName when it is
        ' given no schema name. Name.Length is read directly, so Name must already be a string and
        ' not Nothing when this runs. An empty Name becomes "CustomerScoreInfoList"; any other
        ' value is left as it is.
        _logger.Debug("Entering InitializeClass()")
        
        'Initialize the Name of this object
        If Me.Name.Length = 0 Then Me.Name = "CustomerScoreInfoList"
        
        'Set the Milerel Namespace 
		Me.MilerelNamespace = NamespaceEnum.CustomerInfo
		 
		'Assign the Generic List reference that represents this collection
		_List = GetType(CustomerScoreInfoList)
		' _List keeps the declared collection type and _ListType keeps whatever App maps it to,
		' and the two are not assumed to be equal. InitializeSchema falls back to _List.FullName,
		' so it depends on this assignment having happened first; with _List still Nothing, the
		' FullName read would throw.
		_ListType = [Global].App.GetAPITypeForInterface(_List)
		
        'Assign the Generic Type reference that represents the items in this collection            
		_Item = GetType(CustomerScoreInfo)
		' Does the same for the element type: _Item is CustomerScoreInfo as declared and _ItemType
		' is what App returns for it. PropertyDescriptors makes the same lookup on its own because
		' it is Shared and cannot reach these instance fields.
		_ItemType = [Global].App.GetAPITypeForInterface(_Item)

        ' This exit entry pairs with the entry logged at the top. If a type lookup above throws,
        ' only the entry line appears in the log, which points straight to this method.
        _logger.Debug("Exiting InitializeClass()")

    End Sub

	''' <summary>
	''' Shadows the base indexer, giving callers typed items and turning an out-of-range index into
	''' Nothing instead of an exception. With Count = 3, indexes 0 to 2 return the cast items, while
	''' -1 or 3 return Nothing, so callers must test for Nothing before using the result. Because it
	''' shadows rather than overrides, code that holds the object as a BusinessObjectCollection
	''' still reaches the base indexer and its behavior.
	''' </summary>
	Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerScoreInfo
        Get
            ' Both bounds are checked against the current Count. An index that was valid before an
            ' Expand, Fill or Remove may fall outside the range afterwards and then yield Nothing.
            If nIndex >= 0 And nIndex < Me.Count Then
                ' CType throws InvalidCastException if the base holds an element that is not a
                ' CustomerScoreInfo, so only that type or a type derived from it should go into
                ' this list.
                Return CType(MyBase.Item(nIndex), CustomerScoreInfo)
            End If
            ' Reached for every index outside 0 to Count - 1, negative ones included, and for any
            ' index when the list is empty.
            Return Nothing
        End Get
    End Property


	#End Region


	#Region "Functions"

	''' <summary>
	''' This method returns the item from the collection that matches the criteria supplied by the Match parameter.
	''' </summary>
	Public Shadows Function Find(ByVal Match As Predicate(Of CustomerScoreInfo)) As CustomerScoreInfo

        ' Unlike the initializers, this entry passes BusinessContext to the logger, so the log
        ' entry can be tied to the caller's context.
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerScoreInfo))")

        ' The argument is checked before Expand runs, so a missing predicate fails at once and no
        ' data is loaded.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        ' Calls Expand() first, so each Find reloads the collection according to its current
        ' Filter, and only then runs the predicate over the loaded items in memory. FirstOrDefault
        ' stops at the first match and returns Nothing when no item matches; for example,
        ' searching for MasterCustomerId "X" in a list where no row has it gives Nothing, not an
        ' error. An exception thrown inside Match passes straight out to the caller.
        Return (From obj As CustomerScoreInfo In Me.Expand() Where Match(obj)).FirstOrDefault()
        
    End Function

	''' <summary>
	''' This method returns a list of items that match the criteria supplied by the Match parameter. 
	''' </summary>
	Public Shadows Function FindAll(ByVal Match As Predicate(Of CustomerScoreInfo)) As List(Of CustomerScoreInfo)

        ' Logs with BusinessContext in the same way as Find, so the two query paths can be told
        ' apart in the log.
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerScoreInfo))")

        ' Same rule as Find: the predicate is checked before any data is loaded.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        ' Also expands first, then gathers every matching item in collection order. ToList always
        ' returns a new List, which is empty when nothing matches, so callers never need to test
        ' for Nothing. Adding to or removing from that List does not change which items this
        ' collection holds.
        Return (From obj As CustomerScoreInfo In Me.Expand() Where Match(obj)).ToList()

    End Function

	''' <summary>
	''' Expands (populates) the collection according to the filters specified in the Filter array.
	''' </summary>
	Public Shadows Function Expand() As CustomerScoreInfoList

        ' Each Expand overload logs its own signature text, so the log shows which overload ran.
        _logger.Debug(Me.BusinessContext, "Executing Expand()")

        ' The base returns its own collection type, and the cast expects a CustomerScoreInfoList,
        ' throwing InvalidCastException otherwise. Find and FindAll get their data through this
        ' overload, so a change here changes them too.
        Return CType(MyBase.Expand(), CustomerScoreInfoList)

    End Function

	''' <summary>
	''' Expands (populates) the collection according to the filters specified in the Filter array. Optionally, the newFilter parameter will append a specified filter to the Filter Array for this expand method.
	''' </summary>
	Public Shadows Function Expand(ByVal newFilter As Filter) As CustomerScoreInfoList

        ' Logs the single-filter overload before delegating to the base.
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

        ' newFilter goes to the base alongside the criteria already held in Filter, and the result
        ' is cast exactly as in the parameterless overload.
        Return CType(MyBase.Expand(newFilter), CustomerScoreInfoList)

    End Function

	''' <summary>
	''' Expands (populates) the collection according to the filters specified in the Filter Array. Optionally, the newFilter parameter will append a specified filter to the Filter Array for this expand method. The Append parameter determines whether any previously populated data will be preserved.
	''' </summary>
	Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerScoreInfoList

        ' Logs the two-argument overload before delegating to the base.
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

        ' The append flag is passed to the base untouched; this class does not itself keep or
        ' clear items that are already loaded.
        Return CType(MyBase.Expand(newFilter, append), CustomerScoreInfoList)

    End Function

	''' <summary>
	''' Populates this collection according to the appropriate filter with statically provided column values supplied from the arguments to this function.
	''' </summary>
	''' <param name="CustomerScoreInfoId">Customer Score Info ID</param>
	Public Overridable Overloads Sub Fill(
		ByVal CustomerScoreInfoId As Integer
		)

        ' Loads by key in three ordered steps: clear the filter, add one condition, then run the
        ' base Fill.
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CustomerScoreInfoId As Integer)")

		' Reset removes criteria left behind by an earlier Fill or Expand, so the load below is
		' governed only by the single condition added next.
		Me.Filter.Reset()
		' "CustomerScoreInfoId" is the schema property Name, not the column; InitializeSchema maps
		' it to CUS_SCORE_INFO_ID and gives it KeyPosition 1. After Fill(42), Filter holds just
		' CustomerScoreInfoId = 42. If that property is renamed in the schema, this string must
		' change with it.
		Me.Filter.Add("CustomerScoreInfoId", CustomerScoreInfoId)
		' Runs the base's parameterless Fill against the filter just built. The filter is not
		' cleared afterwards, so a later Expand, Find or FindAll on this instance reuses
		' CustomerScoreInfoId = 42 until Reset is called again.
		Me.Fill()

	End Sub

	''' <summary>
	''' Adds an item to the collection and returns its index.
	''' </summary>
	''' <param name="Item">Customer Score Info</param>
	Public Overridable Shadows Function Add(ByVal Item As CustomerInfo.CustomerScoreInfo) As Integer

        ' Logs the typed Add before handing the item to the base.
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerScoreInfo)")

		' The item goes to the base as it is; nothing here checks for Nothing or for an item
		' already in the list, so any such rules belong to the base.
		MyBase.Add(Item)
		' The index comes from Count after the call: adding to a list of 2 items makes Count 3 and
		' returns 2, an index the typed Item indexer accepts. That is the new item's position only
		' when the base appends it at the end.
		Return MyBase.Count - 1
	End Function

	''' <summary>
	''' Lets the base create and insert a new element, then hands it back typed so the caller can
	''' set its properties.
	''' </summary>
	Public Overridable Shadows Function Add() As CustomerScoreInfo

        ' Logs the parameterless Add before the base creates the element.
        _logger.Debug(Me.BusinessContext, "Executing Add()")

        ' MyBase.Add with no arguments calls the base's parameterless Add. CType throws
        ' InvalidCastException if what it returns is not a CustomerScoreInfo.
        Return CType(MyBase.Add, CustomerScoreInfo)

    End Function

	''' <summary>
	''' Removes an item from the collection.
	''' </summary>
	''' <param name="Item">Customer Score Info</param>
	Public Overridable Shadows Sub Remove(ByVal Item As CustomerInfo.CustomerScoreInfo)

        ' Logs the removal before delegating.
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerScoreInfo)")

		' Removal is left wholly to the base, including what happens for Nothing or for an item
		' that is not in the list.
		MyBase.Remove(Item)
	End Sub


	#End Region

				
   
	'Builds the schema that describes each property and column of this collection.
	#Region "Schema"

	''' <summary>
	''' Builds one Schema describing every property of the element type and adds it to Schemas at
	''' the end. Both optional arguments default to empty strings and count as not given: an empty
	''' or Nothing strFullName falls back to _List.FullName, and an empty or Nothing strItemCaption
	''' falls back to "Customer Score Info".
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

        ' Pairs with the exit entry at the end of the method, so a failure part-way through the
        ' build shows up as an entry line with no matching exit line.
        _logger.Debug("Entering InitializeSchema")

		' The schema is filled in completely before it is added to Schemas, so nothing in Schemas
		' refers to it while its properties are still being described.
		Dim sch As New Schema


		' String.IsNullOrEmpty treats Nothing and "" alike, so either one gives the default name.
		' _List must already have been set by InitializeClass, or reading FullName throws.
		If String.IsNullOrEmpty(strFullName) Then
			sch.Name = _List.FullName
        Else
            sch.Name = strFullName
        End If

        ' Same rule for the caption: any non-empty value from the caller wins, and otherwise the
        ' fixed text is used.
        If String.IsNullOrEmpty(strItemCaption) Then
            sch.ItemCaption = "Customer Score Info"
        Else
            sch.ItemCaption = strItemCaption
        End If

		' Every ColumnName given below names a column of this table. The display entries near the
		' end set no ColumnName, so this schema does not tie them to the table.
		sch.TableName = "CUS_SCORE_INFO"
		sch.UsePrimarySearchGroup = True


		' Marks the source as a table, not some other kind of database object.
		sch.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        'Master Customer Id
		Dim pi As New StringValuePropertyInfo
        ' Customer id column: a required, non-Unicode string whose maximum length is read at
        ' runtime rather than written here.
        With pi
            .Name = "MasterCustomerId"
            ' Property names are PascalCase, while column names keep their database spelling, here
            ' MASTER_CUSTOMER_ID; all matching between the two goes through these entries.
            .ColumnName = "MASTER_CUSTOMER_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Master Customer Id"
            .IsValueType = true
            ' Marked required, as is SubCustomerId. Most score entries below are required as well,
            ' with the exceptions noted at each one; the display entries at the end never set
            ' IsRequired.
            .IsRequired = True
            .IsNumberGeneratedUpfront = false
			.Unicode = false
			
			' TypeRef names the type reference "CUSTOMER_ID" rather than a plain SQL type, unlike
			' the score columns below, which all use "float".
			.TypeRef = "CUSTOMER_ID"
            ' Every entry in this schema uses the Private access modifier, so nothing below
            ' departs from this setting.
            .AccessModifier = AccessModifiers.Private
			
			.MinLength = 0
			' The maximum length is read while the schema is being built, from the cached
			' application parameter "CUSTOMER_ID_LENGTH" in the "CUS" group, using a newly
			' constructed BusinessContext rather than this collection's own. CInt throws if
			' ParameterValue cannot be converted to an integer, and a Nothing result from
			' GetCachedData makes the .ParameterValue access throw NullReferenceException. A
			' change to the parameter is picked up only when a schema is built again.
			.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			
        End With
        ' The two string entries are added first, so MasterCustomerId and SubCustomerId lead
        ' PropertyInfos, in that order.
        sch.PropertyInfos.Add(pi)

        'Sub Customer Id
		Dim pbs As New StringValuePropertyInfo
        ' Sub customer id has the same shape as MasterCustomerId, but with TypeRef "SUB_SEQUENCE"
        ' and a fixed limit instead of one read from a cached parameter.
        With pbs
            .Name = "SubCustomerId"
            .ColumnName = "SUB_CUSTOMER_ID"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sub Customer Id"
            .IsValueType = true
            .IsRequired = True
            .IsNumberGeneratedUpfront = false
 		.Unicode = false
			
            .TypeRef = "SUB_SEQUENCE"
            .AccessModifier = AccessModifiers.Private
			
			.MinLength = 0
			' With MinLength 0 and MaxLength 5, a value such as "12345" is within the stated range
			' and a sixth character is beyond it. The limit is a constant here and does not follow
			' the parameter used above.
			.MaxLength = 5
        End With
        sch.PropertyInfos.Add(pbs)

        ' Starts the score columns: 26 pairs, each made of a Lifetime and a FYTD Decimal property,
        ' non-Unicode and with TypeRef "float". Property names and column names differ in places;
        ' for example, InventoryProductScoreLifetime maps to INV_Product_Score_Lifetime. Always
        ' look up a column here rather than deriving it from the property name.
        Dim prTIL As New DecimalValuePropertyInfo
        With prTIL
            .Name = "TotalInvolvementLifetime"
            ' The column keeps mixed-case words joined by underscores, Total_Involvement_Lifetime,
            ' while the property name joins the same words with no separators.
            .ColumnName = "Total_Involvement_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Total Involvement Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            ' TypeRef "float" is stored next to a .NET Type of Decimal. The two fields are set
            ' separately, so changing one here does not change the other.
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private

        End With
        ' The four Total pairs, eight entries in all, set no DefaultValue, unlike the category
        ' score pairs that follow from Meeting onward.
        sch.PropertyInfos.Add(prTIL)

        Dim prTIF As New DecimalValuePropertyInfo
        With prTIF
            ' The property name ends in Fytd while its column ends in FYTD. The later Total
            ' properties write FYTD in the name itself, for example TotalTransactionFYTD, so each
            ' name must be copied exactly as spelled here.
            .Name = "TotalInvolvementFytd"
            .ColumnName = "Total_Involvement_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Total Involvement Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private

        End With
        sch.PropertyInfos.Add(prTIF)

        Dim prTTL As New DecimalValuePropertyInfo
        With prTTL
            .Name = "TotalTransactionLifetime"
            .ColumnName = "Total_Transaction_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Total Transaction Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private

        End With
        sch.PropertyInfos.Add(prTTL)

        Dim prTTF As New DecimalValuePropertyInfo
        With prTTF
            ' Upper-case FYTD in the property name, unlike TotalInvolvementFytd above; code that
            ' looks a property up by its string name must use this exact spelling.
            .Name = "TotalTransactionFYTD"
            .ColumnName = "Total_Transaction_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Total Transaction FYTD"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private

        End With
        sch.PropertyInfos.Add(prTTF)

        Dim prTSL As New DecimalValuePropertyInfo
        With prTSL
            .Name = "TotalSocialLifetime"
            .ColumnName = "Total_Social_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Total Social Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private

        End With
        sch.PropertyInfos.Add(prTSL)

        Dim prTSF As New DecimalValuePropertyInfo
        With prTSF
            .Name = "TotalSocialFYTD"
            .ColumnName = "Total_Social_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Total Social FYTD"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private

        End With
        sch.PropertyInfos.Add(prTSF)

        Dim prTScL As New DecimalValuePropertyInfo
        With prTScL
            ' The TotalScore pair ends the group of Total entries, none of which sets
            ' DefaultValue.
            .Name = "TotalScoreLifetime"
            .ColumnName = "Total_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Total Score Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private

        End With
        sch.PropertyInfos.Add(prTScL)

        Dim prTScF As New DecimalValuePropertyInfo
        With prTScF
            .Name = "TotalScoreFYTD"
            .ColumnName = "Total_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Total Score FYTD"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private

        End With
        sch.PropertyInfos.Add(prTScF)

        Dim prMSL As New DecimalValuePropertyInfo
        With prMSL
            .Name = "MeetingScoreLifetime"
            .ColumnName = "Meeting_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Meeting Score Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			' First entry with DefaultValue 0. Every category score entry from here through
			' CertificationScoreFytd sets the same default, as do the three social FYTD entries
			' further down.
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prMSL)

        Dim prMSF As New DecimalValuePropertyInfo
        With prMSF
            .Name = "MeetingScoreFytd"
            .ColumnName = "Meeting_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Meeting Score Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prMSF)

        Dim prIPSL As New DecimalValuePropertyInfo
        With prIPSL
            .Name = "InventoryProductScoreLifetime"
            ' Column INV_Product_Score_Lifetime pairs with property InventoryProductScoreLifetime.
            ' The ABS_, VOL_ and AWD_ columns further down follow the same pattern of a short
            ' column prefix against a longer property name.
            .ColumnName = "INV_Product_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Inventory Product Score Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prIPSL)

        Dim prIPSF As New DecimalValuePropertyInfo
        With prIPSF
            .Name = "InventoryProductScoreFytd"
            .ColumnName = "INV_Product_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Inventory Product Score Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prIPSF)

        Dim prGSL As New DecimalValuePropertyInfo
        With prGSL
            .Name = "GiftScoreLifetime"
            .ColumnName = "Gift_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Gift Score Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prGSL)

        Dim prGSF As New DecimalValuePropertyInfo
        With prGSF
            .Name = "GiftScoreFytd"
            .ColumnName = "Gift_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Gift Score Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prGSF)

        Dim prPSL As New DecimalValuePropertyInfo
        With prPSL
            .Name = "PledgeScoreLifetime"
            .ColumnName = "Pledge_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Pledge Score Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prPSL)

        Dim prPSF As New DecimalValuePropertyInfo
        With prPSF
            .Name = "PledgeScoreFytd"
            .ColumnName = "Pledge_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Pledge Score Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prPSF)

        Dim prSSL As New DecimalValuePropertyInfo
        With prSSL
            ' The Subscriptions pair keeps the plural in both the property names and the column
            ' names, as does Sponsorships further down.
            .Name = "SubscriptionsScoreLifetime"
            .ColumnName = "Subscriptions_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Subscriptions Score Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prSSL)

        Dim prSSF As New DecimalValuePropertyInfo
        With prSSF
            .Name = "SubscriptionsScoreFytd"
            .ColumnName = "Subscriptions_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Subscriptions Score Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prSSF)

        Dim prESL As New DecimalValuePropertyInfo
        With prESL
            .Name = "ExhibitsScoreLifetime"
            .ColumnName = "Exhibits_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Exhibits Score Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prESL)

        Dim prESF As New DecimalValuePropertyInfo
        With prESF
            .Name = "ExhibitsScoreFytd"
            .ColumnName = "Exhibits_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Exhibits Score Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prESF)

        Dim prASL As New DecimalValuePropertyInfo
        With prASL
            .Name = "AdvertisingScoreLifetime"
            .ColumnName = "Advertising_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Advertising Score Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prASL)

        Dim prASF As New DecimalValuePropertyInfo
        With prASF
            .Name = "AdvertisingScoreFytd"
            .ColumnName = "Advertising_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Advertising Score Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prASF)

        Dim prOSL As New DecimalValuePropertyInfo
        With prOSL
            ' The property name writes Othertransactions with a lower-case t while the column
            ' writes OtherTransactions; each spelling is used exactly as it appears in this entry.
            .Name = "OthertransactionsScoreLifetime"
            .ColumnName = "OtherTransactions_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Othertransactions Score Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prOSL)

        Dim prOSF As New DecimalValuePropertyInfo
        With prOSF
            .Name = "OthertransactionsScoreFytd"
            .ColumnName = "OtherTransactions_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Othertransactions Score Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prOSF)

        Dim prSlSL As New DecimalValuePropertyInfo
        With prSlSL
            ' The local variable name is only a handle for the With block; the property Name set
            ' here is what identifies the entry in the schema.
            .Name = "SponsorshipsScoreLifetime"
            .ColumnName = "Sponsorships_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sponsorships Score Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prSlSL)

        Dim prSlSF As New DecimalValuePropertyInfo
        With prSlSF
            .Name = "SponsorshipsScoreFytd"
            .ColumnName = "Sponsorships_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Sponsorships Score Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prSlSF)

        Dim prCSL As New DecimalValuePropertyInfo
        With prCSL
            .Name = "CommitteeScoreLifetime"
            .ColumnName = "Committee_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Committee Score Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prCSL)

        Dim prCSF As New DecimalValuePropertyInfo
        With prCSF
            .Name = "CommitteeScoreFytd"
            .ColumnName = "Committee_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Committee Score Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prCSF)

        Dim prMSL2 As New DecimalValuePropertyInfo
        With prMSL2
            ' The suffix 2 keeps this local variable apart from prMSL, which already holds the
            ' Meeting entry. Local names do not reach the schema, so Membership and Meeting
            ' entries stay distinct through their Name values.
            .Name = "MembershipScoreLifetime"
            .ColumnName = "Membership_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Membership Score Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prMSL2)

        Dim prMSF2 As New DecimalValuePropertyInfo
        With prMSF2
            .Name = "MembershipScoreFytd"
            .ColumnName = "Membership_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Membership Score Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(prMSF2)

        Dim pasL As New DecimalValuePropertyInfo
        With pasL
            .Name = "AbstractAuthoredScoreLifetime"
            ' The ABS_ column prefix pairs with the Abstract property prefix; the reviewed pair
            ' that follows uses the same mapping.
            .ColumnName = "ABS_Authored_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Abstract Authored Score Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(pasL)

        Dim pasF As New DecimalValuePropertyInfo
        With pasF
            .Name = "AbstractAuthoredScoreFytd"
            .ColumnName = "ABS_Authored_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Abstract Authored Score Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(pasF)

        Dim parL As New DecimalValuePropertyInfo
        With parL
            .Name = "AbstractReviewedScoreLifetime"
            .ColumnName = "ABS_Reviewed_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Abstract Reviewed Score Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(parL)

        Dim parF As New DecimalValuePropertyInfo
        With parF
            .Name = "AbstractReviewedScoreFytd"
            .ColumnName = "ABS_Reviewed_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Abstract Reviewed Score Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(parF)

        Dim pVJAScL As New DecimalValuePropertyInfo
        With pVJAScL
            .Name = "VolunteerJobAssignmentScoreLifetime"
            ' The VOL_ column prefix pairs with the Volunteer property prefix.
            .ColumnName = "VOL_Job_Assignment_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Volunteer Job Assignment Score Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(pVJAScL)

        Dim pVJAScF As New DecimalValuePropertyInfo
        With pVJAScF
            .Name = "VolunteerJobAssignmentScoreFytd"
            .ColumnName = "VOL_Job_Assignment_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Volunteer Job Assignment Score Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(pVJAScF)

        Dim pANScL As New DecimalValuePropertyInfo
        With pANScL
            .Name = "AwardNomineeScoreLifetime"
            ' The AWD_ column prefix pairs with the Award property prefix in the three award pairs
            ' that follow.
            .ColumnName = "AWD_Nominee_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Award Nominee Score Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(pANScL)

        Dim pANScF As New DecimalValuePropertyInfo
        With pANScF
            .Name = "AwardNomineeScoreFytd"
            .ColumnName = "AWD_Nominee_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Award Nominee Score Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(pANScF)

        Dim pANSScL As New DecimalValuePropertyInfo
        With pANSScL
            .Name = "AwardNominationSubmittedScoreLifetime"
            .ColumnName = "AWD_Nomination_Submitted_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Award Nomination Submitted Score Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(pANSScL)

        Dim pANSScF As New DecimalValuePropertyInfo
        With pANSScF
            .Name = "AwardNominationSubmittedScoreFytd"
            .ColumnName = "AWD_Nomination_Submitted_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Award Nomination Submitted Score Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(pANSScF)

        Dim pARScL As New DecimalValuePropertyInfo
        With pARScL
            .Name = "AwardReviewedScoreLifetime"
            .ColumnName = "AWD_Reviewed_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Award Reviewed Score Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(pARScL)

        Dim pARScF As New DecimalValuePropertyInfo
        With pARScF
            .Name = "AwardReviewedScoreFytd"
            .ColumnName = "AWD_Reviewed_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Award Reviewed Score Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(pARScF)

        Dim pMDScL As New DecimalValuePropertyInfo
        With pMDScL
            ' The MembershipDues pair is a separate set of columns from the Membership pair above;
            ' the two share a prefix but map to different columns.
            .Name = "MembershipDuesScoreLifetime"
            .ColumnName = "Membership_Dues_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Membership Dues Score Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(pMDScL)

        Dim pMDScF As New DecimalValuePropertyInfo
        With pMDScF
            .Name = "MembershipDuesScoreFytd"
            .ColumnName = "Membership_Dues_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Membership Dues Score Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(pMDScF)

        Dim pCScL As New DecimalValuePropertyInfo
        With pCScL
            .Name = "CertificationScoreLifetime"
            .ColumnName = "Certification_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Certification Score Lifetime"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(pCScL)

        Dim pCScF As New DecimalValuePropertyInfo
        With pCScF
            .Name = "CertificationScoreFytd"
            .ColumnName = "Certification_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Certification Score Fytd"
            .IsValueType = True
            ' Unlike the Lifetime entry above it, this entry does not set IsRequired, so it keeps
            ' whatever default DecimalValuePropertyInfo carries, while still setting DefaultValue
            ' to 0.
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(pCScF)

        ' The Lifetime entries for SocialCommunity, SocialCommunityContributor and
        ' SocialInfluencer set neither IsRequired nor DefaultValue, and their captions repeat the
        ' property name with no spaces. Their FYTD partners set both, so the two halves of each of
        ' these pairs are configured differently.
        Dim pSCScL As New DecimalValuePropertyInfo
        With pSCScL
            .Name = "SocialCommunityScoreLifetime"
            .ColumnName = "Social_Community_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "SocialCommunityScoreLifetime"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(pSCScL)

        Dim pSCScF As New DecimalValuePropertyInfo
        With pSCScF
            .Name = "SocialCommunityScoreFytd"
            .ColumnName = "Social_Community_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Social Community Score Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(pSCScF)

        ' Configured like SocialCommunityScoreLifetime: no IsRequired, no DefaultValue, and a
        ' caption equal to the property name.
        Dim pSCCScL As New DecimalValuePropertyInfo
        With pSCCScL
            .Name = "SocialCommunityContributorScoreLifetime"
            .ColumnName = "Social_Community_Contributor_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "SocialCommunityContributorScoreLifetime"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(pSCCScL)

        Dim pSCCScF As New DecimalValuePropertyInfo
        With pSCCScF
            .Name = "SocialCommunityContributorScoreFytd"
            .ColumnName = "Social_Community_Contributor_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Social Community Contributor Score Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(pSCCScF)

        ' The third Lifetime entry with the same reduced settings; its FYTD partner below is
        ' required and defaults to 0.
        Dim pSIScL As New DecimalValuePropertyInfo
        With pSIScL
            .Name = "SocialInfluencerScoreLifetime"
            .ColumnName = "Social_Influencer_Score_Lifetime"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "SocialInfluencerScoreLifetime"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(pSIScL)

        Dim pSIScF As New DecimalValuePropertyInfo
        With pSIScF
            .Name = "SocialInfluencerScoreFytd"
            .ColumnName = "Social_Influencer_Score_FYTD"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Social Influencer Score Fytd"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "float"
            .AccessModifier = AccessModifiers.Private
			.DefaultValue = 0

        End With
        sch.PropertyInfos.Add(pSIScF)

        Dim AddDate As New DateValuePropertyInfo

        ' AddedOn maps to ADDDATE and is required. Its default is the value
        ' [Global].App.ServerDateTime has while this schema is being built; that DateTime is
        ' captured once here, so an item created much later still sees the schema-build time as
        ' its default unless AddedOn is assigned.
        With AddDate
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsRequired = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            ' TypeRef "datetime" goes with a .NET Type of DateTime, just as "float" goes with
            ' Decimal for the scores.
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Private

            'Default this value to the server date and time held by the App object.
            .DefaultValue = [Global].App.ServerDateTime


        End With
        sch.PropertyInfos.Add(AddDate)

        ' ChangedOn maps to MODDATE. It is not marked required and has no default, so a new item
        ' need not carry a change date.
        Dim ChangeDate As New DateValuePropertyInfo
        With ChangeDate
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Private
           
        End With
        sch.PropertyInfos.Add(ChangeDate)
     
        'Unique ID
		Dim IdPi As New IntegerValuePropertyInfo
        ' Unique row id, typed Integer with TypeRef "int".
        With IdPi
            .Name = "CustomerScoreInfoId"
            .ColumnName = "CUS_SCORE_INFO_ID"
            .Type = GetType(Integer)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Customer Score Info ID"
            .IsValueType = True
            .IsRequired = True
			' No other entry sets KeyPosition, so the key is this single integer column.
			' Fill(CustomerScoreInfoId) filters on this property Name.
			.KeyPosition = 1
            .IsNumberGeneratedUpfront = False
		.Unicode = false
			
            .TypeRef = "int"
            .AccessModifier = AccessModifiers.Private
			
        End With
        sch.PropertyInfos.Add(IdPi)
		
        ' Starts the display entries: one Decimal property for each of the 52 score columns above,
        ' listed alphabetically by name with Fytd before Lifetime. They set only Name, Type,
        ' PropertyType, Caption, IsValueType and AccessModifier, with no ColumnName, TypeRef,
        ' IsRequired or DefaultValue.
        Dim prASFDisplay As New DecimalValuePropertyInfo
        With prASFDisplay
            .Name = "AbstractAuthoredScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            ' Display captions repeat the property name without spaces, unlike the spaced captions
            ' of the column entries above.
            .Caption = "AbstractAuthoredScoreFytdDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prASFDisplay)

        Dim prASLDisplay As New DecimalValuePropertyInfo
        With prASLDisplay
            .Name = "AbstractAuthoredScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "AbstractAuthoredScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prASLDisplay)
        ' Like the entries around it, this one is named by adding Display to the property name of
        ' its score column.
        Dim prARFDisplay As New DecimalValuePropertyInfo
        With prARFDisplay
            .Name = "AbstractReviewedScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "AbstractReviewedScoreFytd"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prARFDisplay)

        Dim prARLDisplay As New DecimalValuePropertyInfo
        With prARLDisplay
            .Name = "AbstractReviewedScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "AbstractReviewedScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prARLDisplay)
        ' The suffix 1 stops this local variable clashing with prASFDisplay, which already holds
        ' the AbstractAuthored display entry; only the Name value matters to the schema.
        Dim prASFDisplay1 As New DecimalValuePropertyInfo
        With prASFDisplay1
            .Name = "AdvertisingScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "AdvertisingScoreFytdDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prASFDisplay1)

        Dim prASLDisplay1 As New DecimalValuePropertyInfo
        With prASLDisplay1
            .Name = "AdvertisingScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "AdvertisingScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prASLDisplay1)

        Dim prANSFDisplay As New DecimalValuePropertyInfo
        With prANSFDisplay
            .Name = "AwardNominationSubmittedScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "AwardNominationSubmittedScoreFytdDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prANSFDisplay)

        Dim prANSLDisplay As New DecimalValuePropertyInfo
        With prANSLDisplay
            .Name = "AwardNominationSubmittedScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "AwardNominationSubmittedScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prANSLDisplay)

        Dim prANFDisplay As New DecimalValuePropertyInfo
        With prANFDisplay
            .Name = "AwardNomineeScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "AwardNomineeScoreFytdDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prANFDisplay)

        Dim prANLDisplay As New DecimalValuePropertyInfo
        With prANLDisplay
            .Name = "AwardNomineeScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "AwardNomineeScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prANLDisplay)

        ' Another suffix 1 local, kept apart from prARFDisplay, the AbstractReviewed display
        ' entry; the two entries differ by their Name values.
        Dim prARFDisplay1 As New DecimalValuePropertyInfo
        With prARFDisplay1
            .Name = "AwardReviewedScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "AwardReviewedScoreFytdDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prARFDisplay1)

        Dim prARLDisplay1 As New DecimalValuePropertyInfo
        With prARLDisplay1
            .Name = "AwardReviewedScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "AwardReviewedScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prARLDisplay1)

        Dim prCFDisplay As New DecimalValuePropertyInfo
        With prCFDisplay
            .Name = "CertificationScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "CertificationScoreFytdDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prCFDisplay)

        Dim prCLDisplay As New DecimalValuePropertyInfo
        With prCLDisplay
            .Name = "CertificationScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "CertificationScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prCLDisplay)

        Dim prCScFDisplay As New DecimalValuePropertyInfo
        With prCScFDisplay
            .Name = "CommitteeScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "CommitteeScoreFytdDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prCScFDisplay)

        ' Suffix 1 again, this time keeping the Committee display entry apart from prCLDisplay,
        ' the Certification display entry.
        Dim prCLDisplay1 As New DecimalValuePropertyInfo
        With prCLDisplay1
            .Name = "CommitteeScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "CommitteeScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prCLDisplay1)

        Dim prEFDisplay As New DecimalValuePropertyInfo
        With prEFDisplay
            .Name = "ExhibitsScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "ExhibitsScoreFytdDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prEFDisplay)

        Dim prELDisplay As New DecimalValuePropertyInfo
        With prELDisplay
            .Name = "ExhibitsScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "ExhibitsScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prELDisplay)

        Dim prGSDisplay As New DecimalValuePropertyInfo
        With prGSDisplay
            .Name = "GiftScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "GiftScoreFytdDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prGSDisplay)

        Dim prGLDisplay As New DecimalValuePropertyInfo
        With prGLDisplay
            .Name = "GiftScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "GiftScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prGLDisplay)

        Dim prIPFDisplay As New DecimalValuePropertyInfo
        With prIPFDisplay
            .Name = "InventoryProductScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "InventoryProductScoreFytdDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prIPFDisplay)

        Dim prIPLDisplay As New DecimalValuePropertyInfo
        With prIPLDisplay
            .Name = "InventoryProductScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "InventoryProductScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prIPLDisplay)

        Dim prMFDisplay As New DecimalValuePropertyInfo
        With prMFDisplay
            .Name = "MeetingScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "MeetingScoreFytdDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prMFDisplay)

        Dim prMLDisplay As New DecimalValuePropertyInfo
        With prMLDisplay
            .Name = "MeetingScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "MeetingScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prMLDisplay)

        Dim prMDFDisplay As New DecimalValuePropertyInfo
        With prMDFDisplay
            .Name = "MembershipDuesScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "MembershipDuesScoreFytdDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prMDFDisplay)

        Dim prMDLDisplay As New DecimalValuePropertyInfo
        With prMDLDisplay
            .Name = "MembershipDuesScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "MembershipDuesScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prMDLDisplay)

        ' Suffix 1 keeps the Membership display entries apart from the Meeting ones held in
        ' prMFDisplay and prMLDisplay.
        Dim prMFDisplay1 As New DecimalValuePropertyInfo
        With prMFDisplay1
            .Name = "MembershipScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "MembershipScoreFytdDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prMFDisplay1)

        Dim prMLDisplay1 As New DecimalValuePropertyInfo
        With prMLDisplay1
            .Name = "MembershipScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "MembershipScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prMLDisplay1)

        Dim prOFDisplay As New DecimalValuePropertyInfo
        With prOFDisplay
            .Name = "OthertransactionsScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "OthertransactionsScoreFytdDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prOFDisplay)

        Dim prOLDisplay As New DecimalValuePropertyInfo
        With prOLDisplay
            .Name = "OthertransactionsScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "OthertransactionsScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prOLDisplay)

        Dim prPFDisplay As New DecimalValuePropertyInfo
        With prPFDisplay
            .Name = "PledgeScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "PledgeScoreFytdDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prPFDisplay)

        Dim prPLDisplay As New DecimalValuePropertyInfo
        With prPLDisplay
            .Name = "PledgeScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "PledgeScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prPLDisplay)

        Dim prSCFDisplay As New DecimalValuePropertyInfo
        With prSCFDisplay
            .Name = "SocialCommunityContributorScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "SocialCommunityContributorScoreFytdDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prSCFDisplay)

        Dim prSCLDisplay As New DecimalValuePropertyInfo
        With prSCLDisplay
            .Name = "SocialCommunityContributorScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "SocialCommunityContributorScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prSCLDisplay)

        Dim prSCFDisplay1 As New DecimalValuePropertyInfo
        With prSCFDisplay1
            .Name = "SocialCommunityScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "SocialCommunityScoreFytdDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prSCFDisplay1)

        Dim prSCLDisplay1 As New DecimalValuePropertyInfo
        With prSCLDisplay1
            .Name = "SocialCommunityScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "SocialCommunityScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prSCLDisplay1)

        Dim prSIFDisplay As New DecimalValuePropertyInfo
        With prSIFDisplay
            .Name = "SocialInfluencerScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "SocialInfluencerScoreFytdDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prSIFDisplay)

        Dim prSILDisplay As New DecimalValuePropertyInfo
        With prSILDisplay
            .Name = "SocialInfluencerScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "SocialInfluencerScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prSILDisplay)

        Dim prSSFDisplay As New DecimalValuePropertyInfo
        With prSSFDisplay
            .Name = "SponsorshipsScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "SponsorshipsScoreFytdDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prSSFDisplay)

        Dim prSSLDisplay As New DecimalValuePropertyInfo
        With prSSLDisplay
            .Name = "SponsorshipsScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "SponsorshipsScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prSSLDisplay)

        Dim prSFDisplay As New DecimalValuePropertyInfo
        With prSFDisplay
            .Name = "SubscriptionsScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "SubscriptionsScoreFytdDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prSFDisplay)

        Dim prSLDisplay As New DecimalValuePropertyInfo
        With prSLDisplay
            .Name = "SubscriptionsScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "SubscriptionsScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prSLDisplay)

        Dim prTIFDisplay As New DecimalValuePropertyInfo
        With prTIFDisplay
            ' The display name is spelled TotalInvolvementFYTDDisplay while the stored property is
            ' TotalInvolvementFytd, so pairing a display entry with its column entry by name has
            ' to allow for the difference in case.
            .Name = "TotalInvolvementFYTDDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "TotalInvolvementFYTDDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prTIFDisplay)

        Dim prTILDisplay As New DecimalValuePropertyInfo
        With prTILDisplay
            .Name = "TotalInvolvementLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "TotalInvolvementLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prTILDisplay)

        Dim prTSFDisplay As New DecimalValuePropertyInfo
        With prTSFDisplay
            .Name = "TotalScoreFYTDDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "TotalScoreFYTDDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prTSFDisplay)

        Dim prTSLDisplay As New DecimalValuePropertyInfo
        With prTSLDisplay
            .Name = "TotalScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "TotalScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prTSLDisplay)

        ' Suffix 1 keeps the TotalSocial display entries apart from the TotalScore ones just
        ' above.
        Dim prTSFDisplay1 As New DecimalValuePropertyInfo
        With prTSFDisplay1
            .Name = "TotalSocialFYTDDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "TotalSocialFYTDDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prTSFDisplay1)

        Dim prTSLDisplay1 As New DecimalValuePropertyInfo
        With prTSLDisplay1
            .Name = "TotalSocialLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "TotalSocialLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prTSLDisplay1)

        Dim prTTFDisplay As New DecimalValuePropertyInfo
        With prTTFDisplay
            .Name = "TotalTransactionFYTDDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "TotalTransactionFYTDDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prTTFDisplay)

        Dim prTTLDisplay As New DecimalValuePropertyInfo
        With prTTLDisplay
            .Name = "TotalTransactionLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "TotalTransactionLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prTTLDisplay)

        ' The VolunteerJobAssignment pair comes last, closing the alphabetical run of display
        ' entries.
        Dim prVJAFDisplay As New DecimalValuePropertyInfo
        With prVJAFDisplay
            .Name = "VolunteerJobAssignmentScoreFytdDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "VolunteerJobAssignmentScoreFytdDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prVJAFDisplay)

        Dim prVJALDisplay As New DecimalValuePropertyInfo
        With prVJALDisplay
            .Name = "VolunteerJobAssignmentScoreLifetimeDisplay"
            .Type = GetType(Decimal)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "VolunteerJobAssignmentScoreLifetimeDisplay"
            .IsValueType = True
            .AccessModifier = AccessModifiers.Private
        End With
        sch.PropertyInfos.Add(prVJALDisplay)

        ' The schema is appended to Schemas only after every property has been described. This
        ' method does not look for an existing schema before adding, so each call adds one more.
        Me.Schemas.Add(sch)

        ' Reached only when every step above succeeded, including the cached customer id length
        ' lookup.
        _logger.Debug("Exiting InitializeSchema")

    End Sub

	''' <summary>
	''' Shared member that returns the bindable property descriptors for the item type. It shadows
	''' the base member of the same name and needs no instance, so it can be called before any
	''' collection exists.
	''' </summary>
	Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' Looks the type up through App because a Shared method has no _ItemType to read;
        ' InitializeClass passes the same GetType(CustomerScoreInfo) to the same
        ' GetAPITypeForInterface call.
        Dim tp As Type = App.GetAPITypeForInterface(GetType(CustomerScoreInfo))

        ' Searches for public static methods named PropertyDescriptors, including ones inherited
        ' from base classes because of FlattenHierarchy. GetMethod throws AmbiguousMatchException
        ' if more than one public static overload with that name exists.
        Dim mi = tp.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
        ' If no such method is found, the code falls back to TypeDescriptor.GetProperties on the
        ' type, which lists its properties and honors any type description provider registered for
        ' it.
        If mi Is Nothing Then
            Return ComponentModel.TypeDescriptor.GetProperties(tp)
        Else
            ' Invoked as a static method with no arguments, so a PropertyDescriptors method that
            ' takes parameters makes Invoke throw TargetParameterCountException, and a return
            ' value of any other type makes the CType cast fail.
            Return CType(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If

    End Function

	#End Region

End Class
'End Class Definition

End Namespace
