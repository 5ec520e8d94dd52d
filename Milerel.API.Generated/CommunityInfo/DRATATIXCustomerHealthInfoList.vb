Imports Milerel.API.Core
Imports System.Data
Imports TIMSS
Imports TIMSS.Shared
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.Logging

Namespace CommunityInfo

    ''' <summary>
    ''' Bindable and ListBindable mark the list for data binding. Serializable requires the instance
    ''' fields of this type to be serializable as well. The only field declared here is Shared, so
    ''' it is not part of the serialized state.
    ''' </summary>
    <Serializable(), DescriptionAttribute("DRATATIXCustomerHealthInfoList"), Bindable(True), ListBindable(True)> _
    Public Class DRATATIXCustomerHealthInfoList
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' Because the logger is Shared, one logger serves all instances and is never serialized
        ''' with a list.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' The parameterless constructor only forwards to the base. No item, filter or schema state
        ''' is set up in this class at construction time; InitializeClass and InitializeSchema are
        ''' overrides, and nothing in this class calls them directly.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' UserId, OrgId and OrgUnitId go to the base exactly as given. Nothing here checks them,
        ''' so Nothing or empty strings reach the base unchanged.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Name and ParentObject are passed on unchanged. InitializeClass replaces Name only when
        ''' it is empty, so a non-empty name that is already in Name when InitializeClass runs is
        ''' kept rather than overwritten with the class name.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' This constructor is used during deserialization and hands the stored state to the base.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' This class declares no instance field of its own, so the base has all of the stored
            ' state to restore. Nothing extra has to be read from info here.
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets the list's name, namespace, and its list and item types, which the other members
        ''' and InitializeSchema depend on.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            ' InitializeClass and InitializeSchema log without BusinessContext, while the public
            ' methods further down pass BusinessContext to Debug.
            _logger.Debug("Entering InitializeClass()")
            ' Only an empty Name is replaced, so a Name already set is kept. Name.Length requires
            ' Name to be set to a string, not Nothing, at this point.
            If Name.Length = 0 Then
                ' The fallback name is the same text as the class name and the
                ' DescriptionAttribute on the class. A list that was given no name therefore
                ' identifies itself by its type name.
                Name = "DRATATIXCustomerHealthInfoList"
            End If
            ' The CommunityInfo value matches the VB Namespace block that encloses this class.
            MilerelNamespace = Enumerations.NamespaceEnum.CommunityInfo
            ' _List is the compile-time list type. The runtime type used for the list is resolved
            ' from it on the next line, not taken from it directly.
            _List = GetType(DRATATIXCustomerHealthInfoList)
            ' This line reads _List, so it must stay after the assignment above.
            _ListType = App.GetAPITypeForInterface(_List)
            ' _Item is the declared item type. The casts in Item, Find, FindAll and Add() all
            ' assume that the elements are of this type.
            _Item = GetType(DRATATIXCustomerHealthInfo)
            ' This line reads _Item, so it must stay after the assignment above.
            _ItemType = App.GetAPITypeForInterface(_Item)
            ' An exception in any step above skips this line. A log that shows Entering
            ' InitializeClass with no matching Exiting therefore points to a failure during setup.
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Shadows hides the base indexer only when the list is used through this type. Through a
        ''' BusinessObjectCollection reference, the base indexer runs instead and this range check
        ''' is skipped.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXCustomerHealthInfo
            Get
                ' Out-of-range indices, including negatives and Count itself, return Nothing
                ' instead of throwing, so callers must test the result. With 3 items, index 3
                ' gives Nothing. And evaluates both sides, which has no effect here because
                ' neither side has side effects.
                If (nIndex >= 0) And (nIndex < Count) Then
                    ' CType throws InvalidCastException if the element the base holds at this
                    ' index is not a DRATATIXCustomerHealthInfo. A Nothing element is returned as
                    ' Nothing.
                    Return CType(MyBase.Item(nIndex), DRATATIXCustomerHealthInfo)
                Else
                    ' Item(-1) and Item(Count) both land here. On an empty list, every index
                    ' returns Nothing, including 0.
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item in Expand()'s result for which Match is true, or Nothing if no
        ''' item matches. Each call runs Expand() again and searches that result instead of
        ''' iterating this list directly.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of DRATATIXCustomerHealthInfo)) As DRATATIXCustomerHealthInfo
            ' Logging comes before the null check, so a call with a Nothing predicate still writes
            ' this Debug line before it throws.
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXCustomerHealthInfo))")
            ' The null check runs before Expand(), so a missing predicate fails with
            ' ArgumentNullException before any expand work is done.
            If (Match Is Nothing) Then
                ' The parameter name passed to the exception matches the argument name, so
                ' ParamName on the exception identifies the predicate.
                Throw New ArgumentNullException("Match")
            End If
            ' The search runs over the list that Expand returns, and the base Expand decides
            ' whether that is this instance or another one. Expand must not return Nothing here,
            ' because the Select on the next line would then throw ArgumentNullException for its
            ' source.
            Dim expandResult As DRATATIXCustomerHealthInfoList = Expand()
            ' Each element is cast with CType, so an element of another type raises
            ' InvalidCastException during the search. FirstOrDefault stops at the first match,
            ' which makes the result depend on Expand()'s order.
            Return expandResult.Select(Function(obj) CType(obj, DRATATIXCustomerHealthInfo)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Works like Find but collects every match in Expand()'s order. When nothing matches it
        ''' returns an empty list, never Nothing, so callers can loop over the result without a null
        ''' check.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of DRATATIXCustomerHealthInfo)) As List(Of DRATATIXCustomerHealthInfo)
            ' FindAll logs with BusinessContext first, as Find does. A Nothing predicate is logged
            ' and then rejected on the next lines.
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXCustomerHealthInfo))")
            If (Match Is Nothing) Then
                ' This check sits before Expand, so an invalid call does no expand work. This
                ' mirrors Find.
                Throw New ArgumentNullException("Match")
            End If
            ' Find and FindAll each run Expand on their own call. Calling both in a row expands
            ' twice, and the two results can differ if the data behind Expand changes in between.
            ' For example, if Expand returns five items and the predicate is true for the second
            ' and fourth, FindAll returns a list of those two in that order.
            Dim expandResult As DRATATIXCustomerHealthInfoList = Expand()
            ' ToList runs the query immediately, so later changes to the expanded collection do
            ' not change the list returned here.
            Return expandResult.Select(Function(obj) CType(obj, DRATATIXCustomerHealthInfo)).Where(Function(obj) Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' Each Expand overload casts the base result to this list type. CType throws
        ''' InvalidCastException if the base returns another collection type, and it passes Nothing
        ''' through unchanged.
        ''' </summary>
        Public Overloads Function Expand() As DRATATIXCustomerHealthInfoList
            ' All three Expand overloads follow the same pattern: log, delegate to the matching
            ' base overload, then cast the result to this list type so callers do not have to
            ' cast.
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' Find and FindAll call this overload, so any change to how it is cast or logged
            ' changes them as well.
            Return CType(MyBase.Expand(), DRATATIXCustomerHealthInfoList)
        End Function

        ''' <summary>
        ''' newFilter is handed to the base unchanged. This class does not combine it with the
        ''' list's own Filter, so how the two relate is decided by the base Expand.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter) As DRATATIXCustomerHealthInfoList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            ' The cast rules are the same as for the parameterless overload.
            Return CType(MyBase.Expand(newFilter), DRATATIXCustomerHealthInfoList)
        End Function

        ''' <summary>
        ''' The append flag is passed through without interpretation. Its effect on what Expand
        ''' returns comes entirely from the base.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DRATATIXCustomerHealthInfoList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The base result is cast to this list type, with the same InvalidCastException and
            ' Nothing behaviour as the other overloads.
            Return CType(MyBase.Expand(newFilter, append), DRATATIXCustomerHealthInfoList)
        End Function

        ''' <summary>
        ''' Loads the rows for one composite customer key. Filter.Reset runs first so that criteria
        ''' left by an earlier Fill or filter call neither narrow nor mix into this load.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer)
            ' The message names both key parameters, so a log of a failed load shows which
            ' overload was used. The key values themselves are not logged.
            _logger.Debug(BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")
            ' After this Fill, the Filter of this list holds exactly the two key criteria added
            ' below. Calling the parameterless Fill later, without resetting, reuses them.
            Filter.Reset()
            ' The filter value is the argument as typed. The UpperCase rule on the
            ' MasterCustomerId property in InitializeSchema is not applied here, so a lower-case
            ' ID reaches the filter in lower case.
            Filter.Add("MasterCustomerId", MasterCustomerId)
            ' SubCustomerId is passed to the filter as text, so CStr(5) gives "5". The two filter
            ' names match the Name values of the key properties at KeyPosition 1 and 2 in
            ' InitializeSchema.
            Filter.Add("SubCustomerId", CStr(SubCustomerId))
            ' The parameterless Fill does the actual load with the filter built above.
            ' SubCustomerId is not checked here against the 0 to 999 range declared in the schema,
            ' so Fill with 1000 still filters on "1000".
            Fill()
        End Sub

        ''' <summary>
        ''' Returns Count - 1 after the add, which is the new item's index when the base appends at
        ''' the end. For example, adding to a list that held 3 items returns 3.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As DRATATIXCustomerHealthInfo) As Integer
            ' The log text names the namespace-qualified item type, so it can be matched to the
            ' item type in the logs.
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXCustomerHealthInfo)")
            ' Item is passed to the base without a check here. Whether Nothing or an item already
            ' in the list is accepted is up to the base Add.
            MyBase.Add(Item)
            ' If the base Add leaves Count unchanged, this still returns Count - 1. That is the
            ' index of the last existing item, or -1 for a list that was empty.
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' The base creates and adds the new item. The cast expects that item to be a
        ''' DRATATIXCustomerHealthInfo, the type set as _Item in InitializeClass.
        ''' </summary>
        Public Overridable Overloads Function Add() As DRATATIXCustomerHealthInfo
            ' This overload takes no item. The new item is created by the base, not by the caller.
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The caller gets the created item back, typed as DRATATIXCustomerHealthInfo, and can
            ' set its fields directly without looking it up by index.
            Return CType(MyBase.Add(), DRATATIXCustomerHealthInfo)
        End Function

        ''' <summary>
        ''' Remove returns nothing, so a caller cannot tell from this method whether the item was
        ''' found. That outcome, and the handling of Nothing, is left to the base Remove.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As DRATATIXCustomerHealthInfo)
            ' This Debug line is written before the base call, so it appears even when the base
            ' Remove then fails.
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXCustomerHealthInfo)")
            ' The item is handed to the base as given. This method does not check whether the item
            ' is in the list before the base call.
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Builds the mapping of item properties to columns of USR_Y_CUS_HEALTH_INFO. Every
        ''' property info is added to s before s is registered in the last step, so an exception
        ''' part-way through leaves no schema registered. IsNullOrEmpty treats Nothing and "" the
        ''' same for both optional arguments.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional strItemCaption As String = "")
            ' This entry log has no BusinessContext, matching InitializeClass.
            _logger.Debug("Entering InitializeSchema")
            ' s stays local until Schemas.Add at the end of this method. Until then, nothing
            ' outside this method can see the partly built schema.
            Dim s As New Schema
            ' A caller-supplied full name takes priority over the type name. For example, passing
            ' "X" gives s.Name = "X", while "" or Nothing falls back to _List.FullName.
            If Not String.IsNullOrEmpty(strFullName) Then
                ' The name is used as given, with no trimming or check. An all-space string counts
                ' as supplied because IsNullOrEmpty treats it as non-empty.
                s.Name = strFullName
            Else
                ' This falls back to _List.FullName, so when strFullName is empty or Nothing,
                ' InitializeClass must already have set _List. Otherwise this line throws
                ' NullReferenceException.
                s.Name = _List.FullName
            End If
            ' The caption follows the same rule as the name. A non-empty argument wins; otherwise
            ' the fixed caption below is used.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                s.ItemCaption = strItemCaption
            Else
                ' This default caption is a display string only, and nothing else in this class
                ' reads it.
                s.ItemCaption = "DRATATIX Customer Health Info List"
            End If
            ' Every ColumnName in this method names a column of this table. DRATATIXOrgId and
            ' DRATATIXOrgUnitId set no ColumnName at all.
            s.TableName = "USR_Y_CUS_HEALTH_INFO"
            s.UsePrimarySearchGroup = True
            ' The schema declares its source as a table, through the Table value of
            ' DatabaseObjectTypeEnum.
            s.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            ' Each property below goes through three steps: create an info object, set its fields
            ' in a With block, and pass it to s.Add. Configuring an info object without the s.Add
            ' call leaves that property out of the schema.
            Dim insuredNameInfo As New StringValuePropertyInfo
            With insuredNameInfo
                ' Name is the property name and ColumnName is the table column. The table-mapped
                ' fields pair a Name beginning DRATATIX with a column beginning USR_Y_, linked
                ' only by these two strings.
                .Name = "DRATATIXInsuredName"
                .ColumnName = "USR_Y_INSURED_NAME"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Name of Insured"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                ' Unicode is False and TypeRef is varchar here, as on the other string fields that
                ' map to table columns.
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' MinLength 0 allows an empty value, and MaxLength caps the insured name at 80
                ' characters.
                .MinLength = 0
                .MaxLength = 80
            End With
            ' The insured name is the first entry added to s. DRATATIXOrgUnitId is the last.
            s.Add(insuredNameInfo)
            ' The name DRATATIXRelParticiant and the column USR_Y_REL_PARTICIANT are used exactly
            ' as spelled. Changing either spelling breaks the mapping between property and column.
            Dim relParticiantInfo As New StringValuePropertyInfo
            With relParticiantInfo
                .Name = "DRATATIXRelParticiant"
                .ColumnName = "USR_Y_REL_PARTICIANT"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Relationship to Participant"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' 8000 is the largest MaxLength in this schema. The next largest string limit here
                ' is 1000.
                .MaxLength = 8000
            End With
            s.Add(relParticiantInfo)
            ' AddedOn is the only date property here that sets a DefaultValue.
            Dim authDateInfo As New DateValuePropertyInfo
            ' The date fields set no MinLength or MaxLength, only Type DateTime and TypeRef
            ' datetime.
            With authDateInfo
                .Name = "DRATATIXAuthDate"
                .ColumnName = "USR_Y_AUTH_DATE"
                .Type = GetType(DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Authorization for Treatment"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' Every DateValuePropertyInfo in this method uses the datetime TypeRef.
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            s.Add(authDateInfo)
            ' The caption reads Physician Address while the column is USR_Y_CLINIC_ADDRESS. The
            ' dentist address fields use the DNT_CLINIC column names instead.
            Dim clinicAddressInfo As New StringValuePropertyInfo
            With clinicAddressInfo
                .Name = "DRATATIXClinicAddress"
                .ColumnName = "USR_Y_CLINIC_ADDRESS"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Physician Address"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' The two physician address lines and the two dentist address lines all allow 60
                ' characters.
                .MaxLength = 60
            End With
            s.Add(clinicAddressInfo)
            ' Address1 holds a second address line. It has the same 60-character limit as the
            ' first line.
            Dim clinicAddress1Info As New StringValuePropertyInfo
            With clinicAddress1Info
                .Name = "DRATATIXClinicAddress1"
                .ColumnName = "USR_Y_CLINIC_ADDRESS1"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Physician Address1"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 60
            End With
            s.Add(clinicAddress1Info)
            ' The four phone fields in this schema use TypeRef PHONE_NUMBER and MaxLength 25:
            ' ClinicPhone, DntClinicPhone, PhysicianPhone and InsCarrierPhone.
            Dim clinicPhoneInfo As New StringValuePropertyInfo
            With clinicPhoneInfo
                .Name = "DRATATIXClinicPhone"
                .ColumnName = "USR_Y_CLINIC_PHONE"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Dentist Phone Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PHONE_NUMBER"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 25
            End With
            s.Add(clinicPhoneInfo)
            ' This text field holds the details for the DRATATIXConditionsSpecialCare yes/no
            ' question that follows it. The schema itself records no link between the two.
            Dim conditionsRequiredSpecialCareInfo As New StringValuePropertyInfo
            With conditionsRequiredSpecialCareInfo
                .Name = "DRATATIXConditionsRequiredSpecialCare"
                .ColumnName = "USR_Y_CONDITIONS_REQUIRED_SPECIAL_CARE"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                ' Several text fields share the caption "Comments". Caption does not identify the
                ' field, so use Name to find it.
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' Six of the detail text fields allow 250 characters, and four others allow 1000.
                .MaxLength = 250
            End With
            s.Add(conditionsRequiredSpecialCareInfo)
            ' Each yes/no question is a BooleanValuePropertyInfo with Type Boolean and TypeRef
            ' YES_NO.
            Dim conditionsSpecialCareInfo As New BooleanValuePropertyInfo
            With conditionsSpecialCareInfo
                .Name = "DRATATIXConditionsSpecialCare"
                .ColumnName = "USR_Y_CONDITIONS_SPECIAL_CARE"
                .Type = GetType(Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                ' This caption is the full question text, including its examples, so it is much
                ' longer than the other captions.
                .Caption = "Any condition requiring special care? (e.g. Diabetes, Gastrointestinal Motor Disorder, Seizure Disorder, ADHD, Autism, Cognitive Disorder, Asthma etc.)"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' The eleven yes/no properties in this schema all use TypeRef YES_NO and all
                ' default to False.
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' The yes/no questions default to False, so an unanswered question starts as No.
                ' Most of them have a separate text field for details, such as
                ' DRATATIXConditionsRequiredSpecialCare for this one.
                .DefaultValue = False
            End With
            s.Add(conditionsSpecialCareInfo)
            ' The dentist city has the same settings as DRATATIXPhysicianCity, apart from Name and
            ' ColumnName.
            Dim dentistCityInfo As New StringValuePropertyInfo
            With dentistCityInfo
                .Name = "DRATATIXDentistCity"
                .ColumnName = "USR_Y_DENTIST_CITY"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                ' Dentist and physician cities both use the caption "City", and the same is true
                ' for State and Zip Code. Use Name or ColumnName, not Caption, to tell them apart.
                .Caption = "City"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_CITY"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' Both city fields allow 40 characters.
                .MaxLength = 40
                ' Cities are stored in title case, while states, customer IDs and user IDs use
                ' upper case.
                .Capitalization = Enumerations.CapitalizationRuleEnum.ProperCase
            End With
            s.Add(dentistCityInfo)
            ' The dentist name has no capitalization rule, unlike the city and state fields, so it
            ' is kept in the case it was entered.
            Dim dentistNameInfo As New StringValuePropertyInfo
            With dentistNameInfo
                .Name = "DRATATIXDentistName"
                .ColumnName = "USR_Y_DENTIST_NAME"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Dentist Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 60
            End With
            s.Add(dentistNameInfo)
            ' The state fields use TypeRef STATE_CODE rather than varchar.
            Dim dentistStateInfo As New StringValuePropertyInfo
            With dentistStateInfo
                .Name = "DRATATIXDentistState"
                .ColumnName = "USR_Y_DENTIST_STATE"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "State"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "STATE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' MaxLength 6 is the limit for both state fields.
                .MaxLength = 6
                .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
            End With
            s.Add(dentistStateInfo)
            ' The zip fields use TypeRef POSTAL_CODE and MaxLength 15 and set no capitalization
            ' rule.
            Dim dentistZipInfo As New StringValuePropertyInfo
            With dentistZipInfo
                .Name = "DRATATIXDentistZip"
                .ColumnName = "USR_Y_DENTIST_ZIP"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Zip Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "POSTAL_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 15
            End With
            s.Add(dentistZipInfo)
            ' Captions beginning "Cmt Y" repeat the words of the column name rather than a form
            ' label. Several fields here have one, including this one, DRATATIXDntClinicPhone and
            ' DRATATIXHealthUd1.
            Dim descriptionAcaInfo As New StringValuePropertyInfo
            With descriptionAcaInfo
                .Name = "DRATATIXDescriptionAca"
                .ColumnName = "USR_Y_DESCRIPTION_ACA"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Cmt Y Description Aca"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' This is one of the four 1000-character text fields.
                .MaxLength = 1000
            End With
            s.Add(descriptionAcaInfo)
            ' The caption is "Additional Comments", which is distinct from the four fields
            ' captioned plain "Comments".
            Dim descriptionYesInfo As New StringValuePropertyInfo
            With descriptionYesInfo
                .Name = "DRATATIXDescriptionYes"
                .ColumnName = "USR_Y_DESCRIPTION_YES"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Additional Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 250
            End With
            s.Add(descriptionYesInfo)
            ' The yes/no question is followed by its detail field,
            ' DRATATIXDietaryRestrictionsDescription.
            Dim dietaryRestrictionsInfo As New BooleanValuePropertyInfo
            With dietaryRestrictionsInfo
                .Name = "DRATATIXDietaryRestrictions"
                .ColumnName = "USR_Y_DIETARY_RESTRICTIONS"
                .Type = GetType(Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Any dietary restrictions?"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            s.Add(dietaryRestrictionsInfo)
            ' The 250-character limit on this description matches that of the other detail fields
            ' of this size.
            Dim dietaryRestrictionsDescriptionInfo As New StringValuePropertyInfo
            With dietaryRestrictionsDescriptionInfo
                .Name = "DRATATIXDietaryRestrictionsDescription"
                .ColumnName = "USR_Y_DIETARY_RESTRICTIONS_DESCRIPTION"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Explain Dietary Restrictions"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 250
            End With
            s.Add(dietaryRestrictionsDescriptionInfo)
            ' The Dnt in the name matches the dentist captions, so this is the dentist counterpart
            ' of DRATATIXClinicAddress.
            Dim dntClinicAddressInfo As New StringValuePropertyInfo
            With dntClinicAddressInfo
                .Name = "DRATATIXDntClinicAddress"
                .ColumnName = "USR_Y_DNT_CLINIC_ADDRESS"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Dentist Address"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 60
            End With
            s.Add(dntClinicAddressInfo)
            ' This is the second dentist address line, with the same 60-character limit as the
            ' first.
            Dim dntClinicAddress1Info As New StringValuePropertyInfo
            With dntClinicAddress1Info
                .Name = "DRATATIXDntClinicAddress1"
                .ColumnName = "USR_Y_DNT_CLINIC_ADDRESS1"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Dentist Address1"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 60
            End With
            s.Add(dntClinicAddress1Info)
            ' The dentist phone has the same TypeRef and length as the other three phone fields.
            Dim dntClinicPhoneInfo As New StringValuePropertyInfo
            With dntClinicPhoneInfo
                .Name = "DRATATIXDntClinicPhone"
                .ColumnName = "USR_Y_DNT_CLINIC_PHONE"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Cmt Y Dnt Clinic Phone"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PHONE_NUMBER"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 25
            End With
            s.Add(dntClinicPhoneInfo)
            ' DrsCare pairs with DRATATIXDrsCareDescription as its detail field.
            Dim drsCareInfo As New BooleanValuePropertyInfo
            With drsCareInfo
                .Name = "DRATATIXDrsCare"
                .ColumnName = "USR_Y_DRS_CARE"
                .Type = GetType(Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Currently under doctor's care"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            s.Add(drsCareInfo)
            Dim drsCareDescriptionInfo As New StringValuePropertyInfo
            With drsCareDescriptionInfo
                ' The Name is DRATATIXDrsCareDescription but the column is USR_Y_DRS_CARE_DESC. A
                ' Name cannot always be derived from its ColumnName, so both must be edited
                ' together.
                .Name = "DRATATIXDrsCareDescription"
                .ColumnName = "USR_Y_DRS_CARE_DESC"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 1000
            End With
            s.Add(drsCareDescriptionInfo)
            ' The date-of-last fields carry no DefaultValue, so a new item gets no preset date for
            ' them from this schema.
            Dim dtpInfo As New DateValuePropertyInfo
            With dtpInfo
                .Name = "DRATATIXDtp"
                .ColumnName = "USR_Y_DTP"
                .Type = GetType(DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Date of last DTP"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            s.Add(dtpInfo)
            ' The word HEALTH_HISTORY in this column matches USR_Y_HEALTH_HISTORY_BRANCH, one of
            ' the four branch code properties at the end.
            Dim healthHistoryDateInfo As New DateValuePropertyInfo
            With healthHistoryDateInfo
                .Name = "DRATATIXHealthHistoryDate"
                .ColumnName = "USR_Y_HEALTH_HISTORY_DATE"
                .Type = GetType(DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Health History"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            s.Add(healthHistoryDateInfo)
            ' The health insurance question stands apart from the carrier, carrier phone, policy
            ' and group fields. The schema declares no dependency between them.
            Dim healthInsuranceInfo As New BooleanValuePropertyInfo
            With healthInsuranceInfo
                .Name = "DRATATIXHealthInsurance"
                .ColumnName = "USR_Y_HEALTH_INSURANCE"
                .Type = GetType(Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Carries Health Insurance"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            s.Add(healthInsuranceInfo)
            ' Allergies pairs with DRATATIXMedicalAllergiesDescription as its detail field.
            Dim medicalAllergiesInfo As New BooleanValuePropertyInfo
            With medicalAllergiesInfo
                .Name = "DRATATIXMedicalAllergies"
                .ColumnName = "USR_Y_MEDICAL_ALLERGIES"
                .Type = GetType(Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Any known allergies?"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            s.Add(medicalAllergiesInfo)
            ' The allergy detail field allows 250 characters.
            Dim medicalAllergiesDescriptionInfo As New StringValuePropertyInfo
            With medicalAllergiesDescriptionInfo
                .Name = "DRATATIXMedicalAllergiesDescription"
                .ColumnName = "USR_Y_MEDICAL_ALLERGIES_DESCRIPTION"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Describe allergies in detail"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 250
            End With
            s.Add(medicalAllergiesDescriptionInfo)
            ' The vaccination dates use the same DateValuePropertyInfo settings as one another,
            ' and only the Name, ColumnName and Caption differ.
            Dim mmrInfo As New DateValuePropertyInfo
            With mmrInfo
                .Name = "DRATATIXMmr"
                .ColumnName = "USR_Y_MMR"
                .Type = GetType(DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Date of last MMR"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            s.Add(mmrInfo)
            ' DRATATIXOcinfoAcknowledgement is used as it stands. It defaults to False like the
            ' other yes/no fields.
            Dim ocinfoAcknowledgementInfo As New BooleanValuePropertyInfo
            With ocinfoAcknowledgementInfo
                .Name = "DRATATIXOcinfoAcknowledgement"
                .ColumnName = "USR_Y_OCINFO_ACKNOWLEDGEMENT"
                .Type = GetType(Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Cmt Y Ocinfo Acknowledgement"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            s.Add(ocinfoAcknowledgementInfo)
            ' PCV is another date-of-last field with no default.
            Dim pcvInfo As New DateValuePropertyInfo
            With pcvInfo
                .Name = "DRATATIXPcv"
                .ColumnName = "USR_Y_PCV"
                .Type = GetType(DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Date of last PCV (Pneumonia)"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            s.Add(pcvInfo)
            ' The physician city uses the same ADDRESS_CITY TypeRef, 40-character limit and
            ' ProperCase rule as the dentist city.
            Dim physicianCityInfo As New StringValuePropertyInfo
            With physicianCityInfo
                .Name = "DRATATIXPhysicianCity"
                .ColumnName = "USR_Y_PHYSICIAN_CITY"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "City"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ADDRESS_CITY"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 40
                .Capitalization = Enumerations.CapitalizationRuleEnum.ProperCase
            End With
            s.Add(physicianCityInfo)
            ' The physician name has the same 60-character limit as the dentist name.
            Dim physicianNameInfo As New StringValuePropertyInfo
            With physicianNameInfo
                .Name = "DRATATIXPhysicianName"
                .ColumnName = "USR_Y_PHYSICIAN_NAME"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Physician Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 60
            End With
            s.Add(physicianNameInfo)
            ' The physician phone follows the common phone settings.
            Dim physicianPhoneInfo As New StringValuePropertyInfo
            With physicianPhoneInfo
                .Name = "DRATATIXPhysicianPhone"
                .ColumnName = "USR_Y_PHYSICIAN_PHONE"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Physician Phone Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PHONE_NUMBER"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 25
            End With
            s.Add(physicianPhoneInfo)
            ' The physician state matches the dentist state: STATE_CODE, 6 characters, UpperCase.
            Dim physicianStateInfo As New StringValuePropertyInfo
            With physicianStateInfo
                .Name = "DRATATIXPhysicianState"
                .ColumnName = "USR_Y_PHYSICIAN_STATE"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "State"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "STATE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 6
                .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
            End With
            s.Add(physicianStateInfo)
            ' The physician zip matches the dentist zip: POSTAL_CODE, 15 characters.
            Dim physicianZipInfo As New StringValuePropertyInfo
            With physicianZipInfo
                .Name = "DRATATIXPhysicianZip"
                .ColumnName = "USR_Y_PHYSICIAN_ZIP"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Zip Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "POSTAL_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 15
            End With
            s.Add(physicianZipInfo)
            ' Polio is a date-of-last field with no default.
            Dim polioInfo As New DateValuePropertyInfo
            With polioInfo
                .Name = "DRATATIXPolio"
                .ColumnName = "USR_Y_POLIO"
                .Type = GetType(DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Date of last Polio"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            s.Add(polioInfo)
            ' The waiver question is a yes/no field defaulting to False. It is separate from
            ' DRATATIXWaiverDate and DRATATIXWaiverBranch.
            Dim qualImmunizationWaiverInfo As New BooleanValuePropertyInfo
            With qualImmunizationWaiverInfo
                .Name = "DRATATIXQualImmunizationWaiver"
                .ColumnName = "USR_Y_QUAL_IMMUNIZATION_WAIVER"
                .Type = GetType(Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Qualified for Immunization Waiver?"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            s.Add(qualImmunizationWaiverInfo)
            ' SurgeriesIllness pairs with the text field DRATATIXSurgeriesInjuriesIllness, whose
            ' name adds Injuries.
            Dim surgeriesIllnessInfo As New BooleanValuePropertyInfo
            With surgeriesIllnessInfo
                .Name = "DRATATIXSurgeriesIllness"
                .ColumnName = "USR_Y_SURGERIES_ILLNESS"
                .Type = GetType(Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Any Surgeries, Illness, or Severe Injuries?"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            s.Add(surgeriesIllnessInfo)
            ' This detail field allows 1000 characters, four times the 250 of most other detail
            ' fields.
            Dim surgeriesInjuriesIllnessInfo As New StringValuePropertyInfo
            With surgeriesInjuriesIllnessInfo
                .Name = "DRATATIXSurgeriesInjuriesIllness"
                .ColumnName = "USR_Y_SURGERIES_INJURIES_ILLNESS"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 1000
            End With
            s.Add(surgeriesInjuriesIllnessInfo)
            ' The prescription question's details go in DRATATIXMedDosagePurpose, which is
            ' declared further down rather than next to it.
            Dim takingPrescriptionsInfo As New BooleanValuePropertyInfo
            With takingPrescriptionsInfo
                .Name = "DRATATIXTakingPrescriptions"
                .ColumnName = "USR_Y_TAKING_PRESCRIPTIONS"
                .Type = GetType(Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Currently taking prescription/OTC medications?"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            s.Add(takingPrescriptionsInfo)
            ' Tetanus is a date-of-last field with no default.
            Dim tetanusInfo As New DateValuePropertyInfo
            With tetanusInfo
                .Name = "DRATATIXTetanus"
                .ColumnName = "USR_Y_TETANUS"
                .Type = GetType(DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Date of last Tetanus"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            s.Add(tetanusInfo)
            ' The 12 in the name and in USR_Y_TRAVEL_12 matches the twelve months in the caption.
            Dim travel12Info As New BooleanValuePropertyInfo
            With travel12Info
                .Name = "DRATATIXTravel12"
                .ColumnName = "USR_Y_TRAVEL_12"
                .Type = GetType(Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Traveled outside of the United States in the last 12 months?"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            s.Add(travel12Info)
            ' This is the detail text for DRATATIXTravel12, limited to 250 characters.
            Dim travelOutside12Info As New StringValuePropertyInfo
            With travelOutside12Info
                .Name = "DRATATIXTravelOutside12"
                .ColumnName = "USR_Y_TRAVEL_OUTSIDE_12"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 250
            End With
            s.Add(travelOutside12Info)
            ' Varicella is another date-of-last field with no default.
            Dim varicellaInfo As New DateValuePropertyInfo
            With varicellaInfo
                .Name = "DRATATIXVaricella"
                .ColumnName = "USR_Y_VARICELLA"
                .Type = GetType(DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Date of last Varicella (Chickenpox)"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            s.Add(varicellaInfo)
            ' The word WAIVER in this column matches USR_Y_WAIVER_BRANCH, one of the four branch
            ' code properties.
            Dim waiverDateInfo As New DateValuePropertyInfo
            With waiverDateInfo
                .Name = "DRATATIXWaiverDate"
                .ColumnName = "USR_Y_WAIVER_DATE"
                .Type = GetType(DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Signed Participant Waiver"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            s.Add(waiverDateInfo)
            ' MasterCustomerId has no DRATATIX prefix. Its Name is the exact text that Fill passes
            ' to Filter.Add, so renaming it means changing Fill too.
            Dim masterCustomerIdInfo As New StringValuePropertyInfo
            With masterCustomerIdInfo
                .Name = "MasterCustomerId"
                ' The key column is MASTER_CUSTOMER_ID, without the USR_Y_ prefix that the custom
                ' fields carry.
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                ' MasterCustomerId at KeyPosition 1, together with SubCustomerId at KeyPosition 2,
                ' forms the composite key that Fill(MasterCustomerId, SubCustomerId) filters on.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' TypeRef CUSTOMER_ID sets this key apart from the plain varchar fields.
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' The MaxLength lookup below passes a newly created BusinessContext, not this
                ' list's BusinessContext property.
                .MinLength = 0
                ' MaxLength comes from the cached CUS application parameter CUSTOMER_ID_LENGTH
                ' each time the schema is built, so changing that parameter changes the allowed
                ' key length without touching this code. CInt throws if ParameterValue cannot be
                ' converted to an integer, and that aborts schema setup.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
                ' Key values are held in upper case, so mixed-case input of the same ID maps to
                ' the same key text.
                .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
            End With
            ' The MasterCustomerId key is added in the middle of the custom fields rather than
            ' first. Its KeyPosition, not its place among the s.Add calls, marks it as key part 1.
            s.Add(masterCustomerIdInfo)
            ' This 1000-character field pairs with the DRATATIXHealthUd1 yes/no field declared
            ' further down.
            Dim healthUd1DescriptionInfo As New StringValuePropertyInfo
            With healthUd1DescriptionInfo
                .Name = "DRATATIXHealthUd1Description"
                .ColumnName = "USR_Y_HEALTH_UD1_DESC"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Cmt Y Health Ud1 Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 1000
            End With
            s.Add(healthUd1DescriptionInfo)
            ' Hep A is a date-of-last field with no default.
            Dim hepaInfo As New DateValuePropertyInfo
            With hepaInfo
                .Name = "DRATATIXHepa"
                .ColumnName = "USR_Y_HEPA"
                .Type = GetType(DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Date of last Hep A"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            s.Add(hepaInfo)
            ' Hep B has the same settings as Hep A apart from its names and caption.
            Dim hepbInfo As New DateValuePropertyInfo
            With hepbInfo
                .Name = "DRATATIXHepb"
                .ColumnName = "USR_Y_HEPB"
                .Type = GetType(DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Date of last Hep B"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            s.Add(hepbInfo)
            ' The HIB caption includes its own description in parentheses. The settings are the
            ' same as the other date-of-last fields.
            Dim hibInfo As New DateValuePropertyInfo
            With hibInfo
                .Name = "DRATATIXHib"
                .ColumnName = "USR_Y_HIB"
                .Type = GetType(DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Date of last HIB (Flu Shot)"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            s.Add(hibInfo)
            ' The carrier name allows 60 characters, the same as the address and name fields.
            Dim insCarrierInfo As New StringValuePropertyInfo
            With insCarrierInfo
                .Name = "DRATATIXInsCarrier"
                .ColumnName = "USR_Y_INS_CARRIER"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Health Insurance Carrier"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 60
            End With
            s.Add(insCarrierInfo)
            ' The carrier phone uses the common phone settings. Its caption contains a double
            ' space as written.
            Dim insCarrierPhoneInfo As New StringValuePropertyInfo
            With insCarrierPhoneInfo
                .Name = "DRATATIXInsCarrierPhone"
                .ColumnName = "USR_Y_INS_CARRIER_PHONE"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Health Insurance  Carrier Phone"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PHONE_NUMBER"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 25
            End With
            s.Add(insCarrierPhoneInfo)
            ' SubCustomerId is the one IntegerValuePropertyInfo here. Fill takes it as an Integer
            ' but passes it to the filter as text.
            Dim subCustomerIdInfo As New IntegerValuePropertyInfo
            With subCustomerIdInfo
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                ' Type Integer matches the Integer parameter of Fill.
                .Type = GetType(Integer)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Subcustomer Id"
                .IsValueType = True
                ' Second key part, allowed from 0 to 999, which fits in three digits.
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' The SUB_SEQUENCE TypeRef sets this key part apart from the plain integer and
                ' long fields.
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' MinValue 0 and MaxValue 999 bound SubCustomerId. For example, 5 is accepted by
                ' this rule and 1000 is outside it.
                .MinValue = 0
                .MaxValue = 999
            End With
            s.Add(subCustomerIdInfo)
            ' The policy number allows 20 characters, the same as the group number.
            Dim insPolicyIdInfo As New StringValuePropertyInfo
            With insPolicyIdInfo
                .Name = "DRATATIXInsPolicyId"
                .ColumnName = "USR_Y_INS_POLICY_ID"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Policy Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            s.Add(insPolicyIdInfo)
            ' The caption contains a double space as written. The date has no default.
            Dim lastPhysicalDateInfo As New DateValuePropertyInfo
            With lastPhysicalDateInfo
                .Name = "DRATATIXLastPhysicalDate"
                .ColumnName = "USR_Y_LAST_PHYSICAL_DATE"
                .Type = GetType(DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Date of last  Physical Exam"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            s.Add(lastPhysicalDateInfo)
            ' AddedOn, AddedBy, ChangedOn, ChangedBy and ConcurrencyId map to columns without the
            ' USR_Y_ prefix: ADDDATE, ADDOPER, MODDATE, MODOPER and CONCURRENCY_ID.
            Dim addedOnInfo As New DateValuePropertyInfo
            With addedOnInfo
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' App.ServerDateTime.Date is evaluated once, when InitializeSchema runs, not when
                ' each record is created. The .Date drops the time part, so a server time of 14:30
                ' gives midnight of that same day. A schema built before midnight keeps offering
                ' the earlier day as the default for items added after midnight.
                .DefaultValue = App.ServerDateTime.Date
            End With
            ' AddedOn is added with its default already fixed, so the schema holds that value from
            ' this point on.
            s.Add(addedOnInfo)
            ' AddedBy uses TypeRef USER_ID, a 20-character limit and UpperCase. ChangedBy declares
            ' the same settings.
            Dim addedByInfo As New StringValuePropertyInfo
            With addedByInfo
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
            End With
            s.Add(addedByInfo)
            ' ChangedOn sets no DefaultValue, unlike AddedOn, so a new item gets no preset change
            ' date from the schema.
            Dim changedOnInfo As New DateValuePropertyInfo
            With changedOnInfo
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            s.Add(changedOnInfo)
            ' ChangedBy mirrors AddedBy in every setting except Name, column and caption.
            Dim changedByInfo As New StringValuePropertyInfo
            With changedByInfo
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = Enumerations.CapitalizationRuleEnum.UpperCase
            End With
            s.Add(changedByInfo)
            ' ConcurrencyId is the only LongValuePropertyInfo in this schema.
            Dim concurrencyIdInfo As New LongValuePropertyInfo
            With concurrencyIdInfo
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' ConcurrencyId starts at 0 and must stay within MinValue and MaxValue.
                .DefaultValue = 0
                ' MinValue 0 is equal to the default, so a new item starts at the lowest allowed
                ' value.
                .MinValue = 0
                ' 999999999999 is twelve nines. That is above Integer's maximum of 2147483647, so
                ' this property needs the Long value type.
                .MaxValue = 999999999999
            End With
            s.Add(concurrencyIdInfo)
            ' The group number allows 20 characters, the same as the policy number.
            Dim insGrpNumberInfo As New StringValuePropertyInfo
            With insGrpNumberInfo
                .Name = "DRATATIXInsGrpNumber"
                .ColumnName = "USR_Y_INS_GRP_NUMBER"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Group Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            s.Add(insGrpNumberInfo)
            ' This is the detail text for DRATATIXTakingPrescriptions, limited to 250 characters.
            Dim medDosagePurposeInfo As New StringValuePropertyInfo
            With medDosagePurposeInfo
                .Name = "DRATATIXMedDosagePurpose"
                .ColumnName = "USR_Y_MED_DOSAGE_PURPOSE"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "List Medication/Dosage/Purpose:"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 250
            End With
            s.Add(medDosagePurposeInfo)
            ' The ACTIVITY word in this column matches USR_Y_AUTH_ACTIVITY_BRANCH, one of the four
            ' branch code properties.
            Dim authActivityDateInfo As New DateValuePropertyInfo
            With authActivityDateInfo
                .Name = "DRATATIXAuthActivityDate"
                .ColumnName = "USR_Y_AUTH_ACTIVITY_DATE"
                .Type = GetType(DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Activity Form"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            s.Add(authActivityDateInfo)
            ' HealthUd1 defaults to False like the other yes/no fields. Its details go in
            ' DRATATIXHealthUd1Description.
            Dim healthUd1Info As New BooleanValuePropertyInfo
            With healthUd1Info
                .Name = "DRATATIXHealthUd1"
                .ColumnName = "USR_Y_HEALTH_UD1"
                .Type = GetType(Boolean)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Cmt Y Health Ud1"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            s.Add(healthUd1Info)
            ' Code properties use PropertyType Code and a lookup instead of Normal. They set no
            ' IsNumberGeneratedUpfront, MinLength or MaxLength.
            Dim authBranchInfo As New CodePropertyInfo
            ' Each of the four branch properties is a CodePropertyInfo whose lookup configuration
            ' is set before its name fields.
            With authBranchInfo
                ' The four branch columns all use the same BranchLookup with the same two
                ' parameters, so they offer the same set of branches.
                .LookupType = LookupEnums.LookupConfigType.CodeLookup
                ' All four branch properties use the lookup name "BranchLookup" as a plain string,
                ' so renaming the lookup means changing all four.
                .LookupName = "BranchLookup"
                .Name = "DRATATIXAuthBranch"
                .ColumnName = "USR_Y_AUTH_BRANCH"
                .Type = GetType(String)
                ' PropertyType Code is set on the four CodePropertyInfo objects. The other
                ' properties all use Value.
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Auth Branch"
                .IsValueType = True
                .Unicode = False
                ' Every code property here uses TypeRef CODE_CODE.
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' All four branch properties share BranchLookup and bind ORG_ID and ORG_UNIT_ID to
                ' DRATATIXOrgId and DRATATIXOrgUnitId by name. These names are plain strings that the
                ' compiler does not check, so they must match the Name values declared at the end
                ' of this method.
                .Parameters.Add(New CodeParameter("ORG_ID", "DRATATIXOrgId", True))
                ' Both CodeParameter objects pass True as their third argument, as do the six on
                ' the other three branch properties.
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "DRATATIXOrgUnitId", True))
            End With
            ' The branch properties are added before DRATATIXOrgId and DRATATIXOrgUnitId, so their
            ' parameters name properties that are only added afterwards.
            s.Add(authBranchInfo)
            ' This branch property is set up the same way as DRATATIXAuthBranch. Only its Name,
            ' ColumnName and Caption differ.
            Dim healthHistoryBranchInfo As New CodePropertyInfo
            With healthHistoryBranchInfo
                .LookupType = LookupEnums.LookupConfigType.CodeLookup
                .LookupName = "BranchLookup"
                .Name = "DRATATIXHealthHistoryBranch"
                .ColumnName = "USR_Y_HEALTH_HISTORY_BRANCH"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Cmt Y Health History Branch"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("ORG_ID", "DRATATIXOrgId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "DRATATIXOrgUnitId", True))
            End With
            s.Add(healthHistoryBranchInfo)
            ' The waiver branch uses the same lookup and parameters as the other three.
            Dim waiverBranchInfo As New CodePropertyInfo
            With waiverBranchInfo
                .LookupType = LookupEnums.LookupConfigType.CodeLookup
                .LookupName = "BranchLookup"
                .Name = "DRATATIXWaiverBranch"
                .ColumnName = "USR_Y_WAIVER_BRANCH"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Cmt Y Waiver Branch"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("ORG_ID", "DRATATIXOrgId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "DRATATIXOrgUnitId", True))
            End With
            s.Add(waiverBranchInfo)
            ' This is the last of the four branch properties, paired by column name with
            ' DRATATIXAuthActivityDate.
            Dim authActivityBranchInfo As New CodePropertyInfo
            With authActivityBranchInfo
                .LookupType = LookupEnums.LookupConfigType.CodeLookup
                .LookupName = "BranchLookup"
                .Name = "DRATATIXAuthActivityBranch"
                .ColumnName = "USR_Y_AUTH_ACTIVITY_BRANCH"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Code
                .Caption = "Activity Branch"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("ORG_ID", "DRATATIXOrgId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "DRATATIXOrgUnitId", True))
            End With
            ' After this point only the two properties that the lookups read from are left to add.
            s.Add(authActivityBranchInfo)
            ' Unlike the table-mapped properties above, DRATATIXOrgId sets no ColumnName, TypeRef or
            ' Caption. The four branch lookups name it as the source of their ORG_ID parameter, so
            ' renaming it means changing every matching CodeParameter string as well.
            Dim orgIdInfo As New StringValuePropertyInfo
            ' DRATATIXOrgId also sets no Unicode, MinLength or MaxLength, so none of the string
            ' length rules used above apply to it.
            With orgIdInfo
                .Name = "DRATATIXOrgId"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            ' Nothing else in this method refers to DRATATIXOrgId except the four ORG_ID
            ' CodeParameter strings.
            s.Add(orgIdInfo)
            ' DRATATIXOrgUnitId is the ORG_UNIT_ID source for the four branch lookups. Like DRATATIXOrgId,
            ' it sets no ColumnName, and a rename must also change the CodeParameter strings.
            Dim orgUnitIdInfo As New StringValuePropertyInfo
            ' DRATATIXOrgUnitId is set up exactly like DRATATIXOrgId: Type String, PropertyType
            ' Value, public, with no column.
            With orgUnitIdInfo
                .Name = "DRATATIXOrgUnitId"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            ' DRATATIXOrgUnitId is the last property added, just before the schema is registered.
            s.Add(orgUnitIdInfo)
            ' The schema is registered only after all properties are added. Anything added to s
            ' after this line would come after registration.
            Schemas.Add(s)
            ' As in InitializeClass, an exception anywhere above, such as the CInt conversion for
            ' MaxLength, skips this line and leaves no schema registered.
            _logger.Debug("Exiting InitializeSchema")
        End Sub
        ''' <summary>
        ''' Returns the property descriptors for the runtime item type resolved from
        ''' DRATATIXCustomerHealthInfo. If that type has a public static PropertyDescriptors method,
        ''' including one inherited through FlattenHierarchy, its result is used. Otherwise the
        ''' descriptors come from TypeDescriptor.GetProperties on the type.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' The lookup goes through App.GetAPITypeForInterface, so the descriptors belong to the
            ' runtime type registered for DRATATIXCustomerHealthInfo, not to the declared type itself.
            Dim t As Type = App.GetAPITypeForInterface(GetType(DRATATIXCustomerHealthInfo))
            ' GetMethod throws AmbiguousMatchException if it finds more than one public static
            ' overload named PropertyDescriptors. Adding a second overload on the item type would
            ' therefore break this lookup.
            Dim prop As Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            ' GetMethod returns Nothing when no public static PropertyDescriptors method exists.
            ' The code reaches this test only when App.GetAPITypeForInterface returned a type; a
            ' Nothing t would already have thrown NullReferenceException on the GetMethod call.
            If prop Is Nothing Then
                ' TypeDescriptor.GetProperties(t) describes the properties of the type itself, not
                ' of any instance, so no item is needed to build the result.
                Return TypeDescriptor.GetProperties(t)
            Else
                ' Invoke passes no arguments and a Nothing target, so the method it finds must be
                ' static and take no parameters. A method with parameters makes Invoke throw
                ' TargetParameterCountException. The CType throws if the method returns something
                ' other than a PropertyDescriptorCollection.
                Return CType(prop.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function
    End Class
End Namespace
