' Holds a typed, bindable collection of DRATATIXCustomerSaleCamphistInfo records and describes how
' they map to the table USR_Y_CUS_SALE_CAMPHIST_INFO. InitializeClass names the collection and
' resolves the list and item types through App.GetAPITypeForInterface. InitializeSchema builds one
' Schema: a two-part key (MasterCustomerId, SubCustomerId), twenty-four varchar columns, four
' audit columns and a concurrency counter. InitializeSchema falls back to _List.FullName, so
' InitializeClass must have set _List before InitializeSchema runs. The other members wrap the
' base collection and cast its results: Item, Find, FindAll, the Expand overloads, Add and Remove.
' Fill(master, sub) narrows Filter to one customer key before loading, and PropertyDescriptors
' reports the item type's properties for data binding.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports TIMSS

Namespace CommunityInfo

	''' <summary>
	''' DRATATIXCustomerSaleCamphistInfoList Business Object Collection
	''' </summary>
	<Serializable(), Description("DRATATIXCustomerSaleCamphistInfoList")> _
	<ComponentModel.Bindable(True), ComponentModel.ListBindable(True)> _
	Public Class DRATATIXCustomerSaleCamphistInfoList
		Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance, because the field is Shared. All Debug calls
        ''' below write through it, some with BusinessContext and some without.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region " Methods "

#Region " Initialize "

		''' <summary>
		''' DRATATIXCustomerSaleCamphistInfoList class constructor
		''' </summary>
		''' <remarks></remarks>

		Sub New()
			' Each constructor only forwards its arguments to the base constructor of the same
			' shape and adds no state of its own.
			MyBase.New()
		End Sub

		''' <summary>
		''' Passes the user, organization and organization-unit identifiers to the base unchanged.
		''' They are not checked here.
		''' </summary>
		Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Builds the collection as a named child of ParentObject. The name given here wins over
		''' the default in InitializeClass, which only fills Name when it is empty.
		''' </summary>
		Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor for the Serializable attribute on the class. Keep it when
		''' changing the class, or a serialized instance cannot be rebuilt through the base's
		''' serialization path.
		''' </summary>
		Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Initializes Business Object Collection properties
		''' </summary>
		''' <remarks>Developer should customize class name if necessary</remarks>

		Protected Overloads Overrides Sub InitializeClass()
			' The entry and exit Debug calls bracket the setup, so a missing "Exiting" line in the
			' log points to a failure inside this method.
			_logger.Debug("Entering InitializeClass()")
			'-----------------------------
			'Developer should customize as required
			'-----------------------------
			If Name.Length = 0 Then Name = "DRATATIXCustomerSaleCamphistInfoList"

			' Tags the collection with the CommunityInfo namespace value, which matches the VB
			' namespace that encloses this class.
			MilerelNamespace = Enumerations.NamespaceEnum.CommunityInfo

			'-----------------------------
			'Do not change
			'-----------------------------
			_List = GetType(DRATATIXCustomerSaleCamphistInfoList)
			' _ListType is resolved from _List rather than set directly, so it may be a different
			' type from this class. Expand casts the base result back to
			' DRATATIXCustomerSaleCamphistInfoList, so any list type the base builds from here
			' must be this class or derive from it.
			_ListType = App.GetAPITypeForInterface(_List)
			' _Item records the declared item type. PropertyDescriptors resolves the same
			' interface type on its own and does not read this field.
			_Item = GetType(DRATATIXCustomerSaleCamphistInfo)
			' The item type is resolved the same way as the list type. Add() and the Find methods
			' cast to DRATATIXCustomerSaleCamphistInfo, so the resolved item type must be castable to
			' it.
			_ItemType = App.GetAPITypeForInterface(_Item)
            ' Reached only if both type resolutions above return without throwing.
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region " Properties "

        ''' <summary>
        ''' Default, so list(i) works without naming Item. It is Shadows and not Overrides, so code
        ''' that holds this object as BusinessObjectCollection calls the base Item and gets no cast.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXCustomerSaleCamphistInfo
            Get
                ' The range check returns Nothing instead of throwing. With Count = 3, index 2
                ' gives the third element, while index 3 or -1 gives Nothing. Callers must check
                ' for Nothing.
                If nIndex >= 0 And nIndex < Count Then
                    ' The base element is cast to DRATATIXCustomerSaleCamphistInfo, so an element
                    ' of another type raises InvalidCastException here instead of returning
                    ' Nothing.
                    Return CType(MyBase.Item(nIndex), DRATATIXCustomerSaleCamphistInfo)
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region

#Region " Find and FindAll Methods "

        ''' <summary>
        ''' Shadows the base Find, so this typed version applies only when the caller's variable is
        ''' typed as this class.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of DRATATIXCustomerSaleCamphistInfo)) As DRATATIXCustomerSaleCamphistInfo
            ' The log line is written before the argument check, so a call with a null predicate
            ' still appears in the debug log.
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXCustomerSaleCamphistInfo))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' Match is checked before anything is expanded, so a null predicate throws without
            ' touching the data. The search runs over the list returned by Expand(), and each
            ' element is cast to DRATATIXCustomerSaleCamphistInfo, so an element of another type
            ' throws InvalidCastException. When nothing matches, the result is Nothing.
            Return Expand().Select(Function(obj) CType(obj, DRATATIXCustomerSaleCamphistInfo)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' FindAll filters the same expanded sequence as Find but collects every match into a new
        ''' List in the order Expand yields them. When nothing matches, it returns an empty list,
        ''' never Nothing.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of DRATATIXCustomerSaleCamphistInfo)) As List(Of DRATATIXCustomerSaleCamphistInfo)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXCustomerSaleCamphistInfo))")
            ' Same guard as in Find, so a null predicate throws ArgumentNullException before
            ' Expand runs.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' ToList runs the query at once, so later changes to this collection do not change the
            ' returned list. The returned list still holds the same item objects.
            Return Expand.Select(Function(obj) CType(obj, DRATATIXCustomerSaleCamphistInfo)).Where(Function(obj) Match(obj)).ToList()
        End Function

#End Region

#Region " Expand Method "

        ''' <summary>
        ''' Takes the base Expand result and casts it to this type, so callers can chain the typed
        ''' Find and Item members. If the base returns Nothing, the cast passes Nothing through. A
        ''' base result of an unrelated type raises InvalidCastException.
        ''' </summary>
        Public Shadows Function Expand() As DRATATIXCustomerSaleCamphistInfoList
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), DRATATIXCustomerSaleCamphistInfoList)
        End Function

        ''' <summary>
        ''' Passes newFilter straight to the base Expand and only adds the typed cast. This class
        ''' does not read or change the filter.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As DRATATIXCustomerSaleCamphistInfoList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), DRATATIXCustomerSaleCamphistInfoList)
        End Function

        ''' <summary>
        ''' The append flag is passed to the base unchanged. Its effect is decided there, and this
        ''' overload only casts the result.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DRATATIXCustomerSaleCamphistInfoList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), DRATATIXCustomerSaleCamphistInfoList)
        End Function

#End Region

#Region " Fill Method "

        ''' <summary>
        ''' Loads the rows for one customer key. The two arguments match the two key properties,
        ''' MasterCustomerId and SubCustomerId, that InitializeSchema defines.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, _
										 ByVal SubCustomerId As Integer)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")
            ' Reset comes before the two Add calls, so the criteria set here go onto a reset
            ' filter and are not layered on criteria from an earlier call.
            Filter.Reset()
            ' The filter names are property names, not column names. "MasterCustomerId" must match
            ' the schema's Name value, not MASTER_CUSTOMER_ID.
            Filter.Add("MasterCustomerId", MasterCustomerId)
            ' Filter values are strings, so the integer goes through CStr. For example,
            ' SubCustomerId 5 becomes "5" and 0 becomes "0".
            Filter.Add("SubCustomerId", CStr(SubCustomerId))
            ' Calls the parameterless Fill only after both criteria are in place, so the load sees
            ' the filter built above.
            Fill()

        End Sub

#End Region

#Region " Add/Remove Methods "

        ''' <summary>
        ''' Returns the new item's position as Count - 1, read after the base Add. This is the
        ''' item's index only when the base appends at the end. For example, adding to an empty list
        ''' gives Count 1 and returns 0.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As CommunityInfo.DRATATIXCustomerSaleCamphistInfo) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXCustomerSaleCamphistInfo)")
            ' The typed parameter limits callers to DRATATIXCustomerSaleCamphistInfo, but
            ' MyBase.Add takes the item as given with no further check here.
            MyBase.Add(Item)

            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Lets the base create and add a new item, then casts the result. The cast raises
        ''' InvalidCastException if the base creates an item that is not a
        ''' DRATATIXCustomerSaleCamphistInfo, which ties this overload to the _ItemType resolved in
        ''' InitializeClass.
        ''' </summary>
        Public Overridable Overloads Function Add() As DRATATIXCustomerSaleCamphistInfo
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), DRATATIXCustomerSaleCamphistInfo)
        End Function

        ''' <summary>
        ''' Typed wrapper that hands the item to the base Remove. Whether an item that is not in the
        ''' list is ignored or reported is decided by the base.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As CommunityInfo.DRATATIXCustomerSaleCamphistInfo)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXCustomerSaleCamphistInfo)")
            MyBase.Remove(Item)
        End Sub

#End Region

#Region " InitializeSchema "

		''' <summary>
		''' Builds one Schema that maps each business property to its table column with type,
		''' caption, key position and limits, then registers it in Schemas. Both optional arguments
		''' default to "" and fall back to built-in values when empty.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim objSchema As Schema = New Schema()

			' String.IsNullOrEmpty treats Nothing and "" alike, so either falls back to
			' _List.FullName. That fallback depends on InitializeClass having already set _List.
			If Not String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = strFullName
			Else
				objSchema.Name = _List.FullName
			End If

			' The caller's caption wins when given. Otherwise the fixed caption below is used.
			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				objSchema.ItemCaption = "Customer Sale Camphist Info"
			End If

			' Every ColumnName below must exist in this table, because the schema binds each
			' property to a column by that exact name.
			objSchema.TableName = "USR_Y_CUS_SALE_CAMPHIST_INFO"

			' Turns on the primary search group for this schema. The effect of the flag is handled
			' outside this method.
			objSchema.UsePrimarySearchGroup = True

			' Marks the object as a table rather than another kind of database object.
			objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

			'------------------------------
			' MASTER_CUSTOMER_ID [PK]
			'------------------------------
			Dim objMasterCustomerId As StringValuePropertyInfo = New StringValuePropertyInfo With _
			{
				.Name = "MasterCustomerId", _
				.ColumnName = "MASTER_CUSTOMER_ID", _
				.Type = GetType(System.String), _
				.PropertyType = Enumerations.PropertyTypeEnum.Value, _
				.Caption = "Master Customer Id", _
				.IsValueType = True, _
				.KeyPosition = 1, _
				.IsNumberGeneratedUpfront = False, _
				.Unicode = False, _
				.TypeRef = "CUSTOMER_ID", _
				.AccessModifier = Enumerations.AccessModifiers.Public, _
				.MinLength = 0, _
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue), _
				.Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase _
			}

			' MasterCustomerId is key part 1 and is uppercased. Its MaxLength comes from the
			' cached application parameter CUS / CUSTOMER_ID_LENGTH, converted with CInt. If that
			' value cannot be converted to an integer, CInt throws during schema setup and no
			' schema is added.
			objSchema.Add(objMasterCustomerId)

			'------------------------------
			' SUB_CUSTOMER_ID [PK]
			'------------------------------
            Dim objSubCustomerId As IntegerValuePropertyInfo = New IntegerValuePropertyInfo With _
            {
                 .Name = "SubCustomerId", _
                 .ColumnName = "SUB_CUSTOMER_ID", _
                 .Type = GetType(System.Int32), _
                 .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                 .Caption = "Sub Customer Id", _
                 .IsValueType = True, _
                 .KeyPosition = 2, _
                 .IsNumberGeneratedUpfront = False, _
                 .Unicode = False, _
                 .TypeRef = "SUB_SEQUENCE", _
                 .AccessModifier = Enumerations.AccessModifiers.Public, _
                 .MinValue = 0, _
                 .MaxValue = 999 _
             }

            ' SubCustomerId is key part 2, an Int32 limited to 0 through 999. So a key is the
            ' master id plus a sub id with at most three digits, such as 999. It is an integer, so
            ' Fill converts it to a string for the filter.
            objSchema.Add(objSubCustomerId)

            '------------------------------
            ' USR_Y_SALE_CAMPHIST_TRIP_TYPE
            '------------------------------
            Dim objDRATATIXSaleCamphistTripType As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistTripType", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_TRIP_TYPE", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Trip Type", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }
			
			' From here to the summer staff column, every business column has the same shape: a
			' varchar TypeRef, MinLength 0, MaxLength 50, and no Capitalization rule. Only the key
			' and the user-id columns are uppercased.
			objSchema.Add(objDRATATIXSaleCamphistTripType)

            '------------------------------
            ' USR_Y_SALE_CAMPHIST_TRIP_TYPE_PARTNER
            '------------------------------
            Dim objDRATATIXSaleCamphistTripTypePartner As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistTripTypePartner", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_TRIP_TYPE_PARTNER", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Trip Type Partner", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }
			
			' The Partner columns are separate properties with their own columns. Nothing in the
			' schema links a Partner value to its base column or checks one against the other.
			objSchema.Add(objDRATATIXSaleCamphistTripTypePartner)
            '------------------------------
            ' USR_Y_SALE_CAMPHIST_VOL_YEAR
            '------------------------------
            Dim objDRATATIXSaleCamphistVolunteerYear As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistVolunteerYear", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_VOL_YEAR", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Volunteer Year", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' Property names do not always mirror column names. Here
            ' DRATATIXSaleCamphistVolunteerYear maps to USR_Y_SALE_CAMPHIST_VOL_YEAR. The mapping
            ' comes only from ColumnName, so renaming the property does not change the column.
            objSchema.Add(objDRATATIXSaleCamphistVolunteerYear)
            '------------------------------
            ' USR_Y_SALE_CAMPHIST_VOLUNTEER
            '------------------------------
            Dim objDRATATIXSaleCamphistVolunteer As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistVolunteer", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_VOLUNTEER", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Volunteer", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' Stored as a string of up to 50 characters, so the schema limits length only and not
            ' the allowed values.
            objSchema.Add(objDRATATIXSaleCamphistVolunteer)

            '------------------------------
            ' USR_Y_SALE_CAMPHIST_YEAR
            '------------------------------
            Dim objDRATATIXSaleCamphistYear As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistYear", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_YEAR", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Year", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' Year columns are typed System.String, so the schema enforces only the 50-character
            ' limit. A value such as "2019" or any other text passes the same check.
            objSchema.Add(objDRATATIXSaleCamphistYear)

            '------------------------------
            ' USR_Y_SALE_CAMPHIST_YPHISTORY
            '------------------------------
            Dim objDRATATIXSaleCamphistYphistory As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistYphistory", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_YPHISTORY", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Yphistory", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' Same varchar shape as the columns above. The column name must match the table
            ' exactly.
            objSchema.Add(objDRATATIXSaleCamphistYphistory)

            '------------------------------
            ' USR_Y_SALE_CAMPHIST_ALUMINI
            '------------------------------
            Dim objDRATATIXSaleCamphistAlumini As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistAlumini", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_ALUMINI", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Alumini", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' The spelling Alumini is part of both the property name and the column name, and the
            ' column binding needs the exact database spelling.
            objSchema.Add(objDRATATIXSaleCamphistAlumini)

            '------------------------------
            ' USR_Y_SALE_CAMPHIST_BOARD
            '------------------------------
            Dim objDRATATIXSaleCamphistBoard As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistBoard", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_BOARD", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Board", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' Board membership and its year are two independent columns. The schema does not
            ' require one when the other is set.
            objSchema.Add(objDRATATIXSaleCamphistBoard)

            '------------------------------
            ' USR_Y_SALE_CAMPHIST_BOARD_YEAR
            '------------------------------
            Dim objDRATATIXSaleCamphistBoardYear As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistBoardYear", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_BOARD_YEAR", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Board Year", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' Follows the same year-as-text rule as the other year columns, with a 50-character
            ' limit.
            objSchema.Add(objDRATATIXSaleCamphistBoardYear)

            '------------------------------
            ' USR_Y_SALE_CAMPHIST_CALLVOL
            '------------------------------
            Dim objDRATATIXSaleCamphistCallvol As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistCallvol", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_CALLVOL", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Callvol", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' Plain varchar column. No default value is set, so a new item starts with whatever
            ' the base gives a property without a default.
            objSchema.Add(objDRATATIXSaleCamphistCallvol)

            '------------------------------
            ' USR_Y_SALE_CAMPHIST_CAMPER_YR
            '------------------------------
            Dim objDRATATIXSaleCamphistCamperYr As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistCamperYr", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_CAMPER_YR", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Camper Yr", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' CamperYr is stored as text like the other year columns. The Partner variant follows
            ' as its own column.
            objSchema.Add(objDRATATIXSaleCamphistCamperYr)
            '------------------------------
            ' USR_Y_SALE_CAMPHIST_CAMPER_YR_PARTNER
            '------------------------------
            Dim objDRATATIXSaleCamphistCamperYrPartner As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistCamperYrPartner", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_CAMPER_YR_PARTNER", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Camper Yr Partner", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' Ends the camper pair. Each member of a pair is validated alone against the
            ' 50-character limit.
            objSchema.Add(objDRATATIXSaleCamphistCamperYrPartner)
            '------------------------------
            ' USR_Y_SALE_CAMPHIST_CAPHISTORY
            '------------------------------
            Dim objDRATATIXSaleCamphistCaphistory As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistCaphistory", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_CAPHISTORY", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Caphistory", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' Same varchar column shape as the rest of the business columns.
            objSchema.Add(objDRATATIXSaleCamphistCaphistory)

            '------------------------------
            ' USR_Y_SALE_CAMPHIST_DIVISION
            '------------------------------
            Dim objDRATATIXSaleCamphistDivision As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistDivision", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_DIVISION", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Division", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' Division is free text up to 50 characters, with no list of allowed values enforced
            ' by this schema.
            objSchema.Add(objDRATATIXSaleCamphistDivision)

            '------------------------------
            ' USR_Y_SALE_CAMPHIST_FWS_STAFF
            '------------------------------
            Dim objDRATATIXSaleCamphistFwsStaff As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistFwsStaff", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_FWS_STAFF", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Fws Staff", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' FwsStaff opens a group of three: the flag column, its year and the partner's year.
            ' Each has its own column.
            objSchema.Add(objDRATATIXSaleCamphistFwsStaff)

            '------------------------------
            ' USR_Y_SALE_CAMPHIST_FWS_STAFF_YEAR
            '------------------------------
            Dim objDRATATIXSaleCamphistFwsStaffYear As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistFwsStaffYear", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_FWS_STAFF_YEAR", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Fws Staff Year", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' Year of the FwsStaff entry, held as text of up to 50 characters.
            objSchema.Add(objDRATATIXSaleCamphistFwsStaffYear)

            '------------------------------
            ' USR_Y_SALE_CAMPHIST_FWS_STAFF_YEAR_PARTNER
            '------------------------------
            Dim objDRATATIXSaleCamphistFwsStaffYearPartner As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistFwsStaffYearPartner", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_FWS_STAFF_YEAR_PARTNER", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Fws Staff Year Partner", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' Partner counterpart of the FwsStaff year, stored as an independent column.
            objSchema.Add(objDRATATIXSaleCamphistFwsStaffYearPartner)

            '------------------------------
            ' USR_Y_SALE_CAMPHIST_NAME
            '------------------------------
            Dim objDRATATIXSaleCamphistName As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistName", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_NAME", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Name", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' Name is held as varchar with MinLength 0, so an empty string passes the schema's
            ' length rule.
            objSchema.Add(objDRATATIXSaleCamphistName)

            '------------------------------
            ' USR_Y_SALE_CAMPHIST_PARENT
            '------------------------------
            Dim objDRATATIXSaleCamphistParent As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistParent", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_PARENT", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Parent", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' Parent opens a group of three, like the FwsStaff group: the value, its year and the
            ' partner's year.
            objSchema.Add(objDRATATIXSaleCamphistParent)

            '------------------------------
            ' USR_Y_SALE_CAMPHIST_PARENT_YEAR
            '------------------------------
            Dim objDRATATIXSaleCamphistParentYear As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistParentYear", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_PARENT_YEAR", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Parent Year", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' Year of the Parent entry, held as text.
            objSchema.Add(objDRATATIXSaleCamphistParentYear)

            '------------------------------
            ' USR_Y_SALE_CAMPHIST_PARENT_YEAR_PARTNER
            '------------------------------
            Dim objDRATATIXSaleCamphistParentYearPartner As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistParentYearPartner", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_PARENT_YEAR_PARTNER", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Parent Year Partner", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' Partner counterpart of the Parent year, with the same 50-character limit.
            objSchema.Add(objDRATATIXSaleCamphistParentYearPartner)

            '------------------------------
            ' USR_Y_SALE_CAMPHIST_STAFF_YEAR
            '------------------------------
            Dim objDRATATIXSaleCamphistStaffYear As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistStaffYear", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_STAFF_YEAR", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Staff Year", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' StaffYear and its Partner variant are separate from the FwsStaff columns above and
            ' map to their own columns.
            objSchema.Add(objDRATATIXSaleCamphistStaffYear)

            '------------------------------
            ' USR_Y_SALE_CAMPHIST_STAFF_YEAR_PARTNER
            '------------------------------
            Dim objDRATATIXSaleCamphistStaffYearPartner As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistStaffYearPartner", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_STAFF_YEAR_PARTNER", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Staff Year Partner", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' Partner counterpart of StaffYear.
            objSchema.Add(objDRATATIXSaleCamphistStaffYearPartner)

            '------------------------------
            ' USR_Y_SALE_CAMPHIST_SUMMER_STAFF_ALUMINI
            '------------------------------
            Dim objDRATATIXSaleCamphistSummerStaffAlumini As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "DRATATIXSaleCamphistSummerStaffAlumini", _
                    .ColumnName = "USR_Y_SALE_CAMPHIST_SUMMER_STAFF_ALUMINI", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Cmt Y Sale Camphist Summer Staff Alumini", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "varchar", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 50 _
            }

            ' Last of the varchar business columns. The properties after this are the audit and
            ' concurrency fields.
            objSchema.Add(objDRATATIXSaleCamphistSummerStaffAlumini)

            '------------------------------
            ' ADDDATE
            '------------------------------
            Dim objAddedOn As DateValuePropertyInfo = New DateValuePropertyInfo With _
            {
                    .Name = "AddedOn", _
                    .ColumnName = "ADDDATE", _
                    .Type = GetType(System.DateTime), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Added On", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "datetime", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .DefaultValue = App.ServerDateTime.Date _
            }
         
                 ' AddedOn defaults to App.ServerDateTime.Date, with the time part removed. The
                 ' default is captured once, when this method builds the schema, and not when each
                 ' record is created. For example, a schema built at 23:50 keeps that date as the
                 ' default after midnight.
                 objSchema.Add(objAddedOn)

                 '------------------------------
                 ' ADDOPER
                 '------------------------------
            Dim objAddedBy As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                .Name = "AddedBy", _
                .ColumnName = "ADDOPER", _
                .Type = GetType(System.String), _
                .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Added By", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "USER_ID", _
                .AccessModifier = Enumerations.AccessModifiers.Public, _
                .MinLength = 0, _
                .MaxLength = 20, _
                .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase _
            }
			
			' AddedBy holds a user id of up to 20 characters and is uppercased, like ChangedBy.
			objSchema.Add(objAddedBy)
			
			'------------------------------
			' MODDATE
			'------------------------------
            Dim objChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo With _
            {
                .Name = "ChangedOn", _
                .ColumnName = "MODDATE", _
                .Type = GetType(System.DateTime), _
                .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Changed On", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "datetime", _
                .AccessModifier = Enumerations.AccessModifiers.Public _
            }

            ' Unlike AddedOn, ChangedOn has no DefaultValue, so a new item gets no change date
            ' from the schema.
            objSchema.Add(objChangedOn)

            '------------------------------
            ' MODOPER
            '------------------------------
            Dim objChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo With _
            {
                    .Name = "ChangedBy", _
                    .ColumnName = "MODOPER", _
                    .Type = GetType(System.String), _
                    .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                    .Caption = "Changed By", _
                    .IsValueType = True, _
                    .IsNumberGeneratedUpfront = False, _
                    .Unicode = False, _
                    .TypeRef = "USER_ID", _
                    .AccessModifier = Enumerations.AccessModifiers.Public, _
                    .MinLength = 0, _
                    .MaxLength = 20, _
                    .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase _
            }
			' ChangedBy mirrors AddedBy: type USER_ID, at most 20 characters, uppercased.
			objSchema.Add(objChangedBy)

			'------------------------------
			' CONCURRENCY_ID
			'------------------------------

          
            Dim objConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo With _
            {
                .Name = "ConcurrencyId", _
                .ColumnName = "CONCURRENCY_ID", _
                .Type = GetType(System.Int64), _
                .PropertyType = Enumerations.PropertyTypeEnum.Value, _
                .Caption = "Concurrency Id", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "CONCURRENCY_ID", _
                .AccessModifier = Enumerations.AccessModifiers.Public, _
                .DefaultValue = 0, _
                .MinValue = 0, _
                .MaxValue = 999999999999 _
            }

            ' ConcurrencyId is an Int64 because its MaxValue of 999,999,999,999 is larger than
            ' Int32.MaxValue (2,147,483,647). It starts at DefaultValue 0 and is limited to 0 or
            ' more.
            objSchema.Add(objConcurrencyId)

            ' The schema is registered only after every property has been added. If any step above
            ' throws, such as the CInt conversion, nothing is added to Schemas.
            Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
		End Sub

#End Region


#Region " Class methods "

		''' <summary>
		''' Shared and Shadows, so it is called on this class and reports the item type's
		''' properties, not the list's. Data binding reads these to build columns for the list.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			' Looks for a public static PropertyDescriptors method on the resolved item type.
			' FlattenHierarchy also finds one declared on a base class of that type. If several
			' overloads share the name, GetMethod throws AmbiguousMatchException.
			Dim method As System.Reflection.MethodInfo = [Global].App.GetAPITypeForInterface(GetType(DRATATIXCustomerSaleCamphistInfo)).GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
			' When the item type has no such method, the result falls back to the properties that
			' TypeDescriptor reflects from the resolved type.
			If method Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties([Global].App.GetAPITypeForInterface(GetType(DRATATIXCustomerSaleCamphistInfo)))
			Else
				' Invoke is called with no target and no arguments, so the method found must be
				' static and take no parameters. If it takes parameters, Invoke throws
				' TargetParameterCountException. Its result is cast to
				' PropertyDescriptorCollection and throws InvalidCastException if it is anything
				' else.
				Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function

#End Region

#End Region

	End Class
  
End Namespace
