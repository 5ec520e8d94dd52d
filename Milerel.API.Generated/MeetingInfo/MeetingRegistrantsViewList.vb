' Defines a typed collection of meeting registrant rows drawn from the MTG_REGISTRANTS_VW database
' view, built on BusinessObjectCollection. InitializeClass records the list and item types and
' resolves their API types, and InitializeSchema builds a Schema describing every column of the
' view and adds it to Schemas; the schema's fallback name reads _List, so InitializeClass must
' have run before it. Fill replaces the filter with the four key columns and then loads, while
' Find and FindAll first call Expand and then test each element cast to MeetingRegistrantsView.
' The typed Item, Add, Remove and Expand members shadow base members and wrap the base call with a
' log line or a cast. PropertyDescriptors gives binding metadata for the item type without needing
' an instance.
Option Strict Off
Option Explicit On 

Imports Microsoft.VisualBasic
Imports Milerel.API.Core
Imports Milerel.Common.Core

Namespace MeetingInfo
	
	
	''' <summary>
	''' Serializable pairs with the SerializationInfo constructor below, and the Bindable and
	''' ListBindable attributes let data-binding components treat the collection as a list source.
	''' </summary>
	<Serializable(),  _
	 System.ComponentModel.Description("MeetingRegistrantsViewList"),  _
	 System.ComponentModel.Bindable(True),  _
	 System.ComponentModel.ListBindable(True)>  _
	Public Class MeetingRegistrantsViewList
		Inherits BusinessObjectCollection
		
		''' <summary>
		''' One logger is shared by every instance, since it is Shared and ReadOnly; the Debug calls
		''' below trace entry into each member.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
		
		''' <summary>
		''' Parameterless form that relies entirely on the base constructor; InitializeClass then
		''' leaves Name empty until it supplies the default.
		''' </summary>
		Public Sub New()
			
			MyBase.New
			
		End Sub

		''' <summary>
		''' Builds the collection for a given user, organization and organization unit, passing all
		''' three straight to the base constructor.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			
			MyBase.New(UserId, OrgId, OrgUnitId)		
		End Sub		
		
		
		''' <summary>
		''' Creates the collection as a named member of a parent business object; a non-empty name
		''' set here is what InitializeClass keeps instead of the default.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			
			MyBase.New(Name, ParentObject)		
		End Sub		
		
		''' <summary>
		''' Deserialization constructor required by the Serializable attribute; state comes back
		''' through the base class from the serialized data.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			
			MyBase.New(info, context)
			
		End Sub

	
		
		''' <summary>
		''' Sets the identity of the collection: its name, its namespace, and the interface and API
		''' types of both the list and its items. InitializeSchema reads _List.FullName when no full
		''' name is passed, so this must run before it or that fallback would fail on Nothing.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
		 
			' Only fills in a default when Name is empty, so a name already present, for example
			' from the Name/ParentObject constructor, is preserved.
			If Me.Name.Length = 0 Then 
				Me.Name = "MeetingRegistrantsViewList"
			End If
			Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.MeetingInfo  
			' _List holds the declared list type and _ListType the concrete API type the
			' application maps it to; the same pairing follows for items.
			_List = GetType(MeetingRegistrantsViewList)
			_ListType =  [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(MeetingRegistrantsView)
			_ItemType =  [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub
		
		''' <summary>
		''' Typed indexer that shadows the base one and casts the element to MeetingRegistrantsView.
		''' An index outside the range yields Nothing rather than an exception: with Count = 3,
		''' indexes 0 to 2 return items while -1 and 3 both return Nothing.
		''' </summary>
		Public Shadows Default ReadOnly Property Item(ByVal nIndex As Integer) As MeetingRegistrantsView
			Get
				' Uses And, not AndAlso, so both comparisons are evaluated; the result is the same
				' because neither comparison has side effects.
				If nIndex >= 0 And nIndex < Me.Count Then
					Return CType(MyBase.Item(nIndex),MeetingRegistrantsView)
				End If
			
				' Reached for any out-of-range index, so callers must check for Nothing instead of
				' catching an exception.
				Return Nothing
			End Get
		End Property
		
		''' <summary>
		''' Returns the first element that satisfies Match, or Nothing when none does or the
		''' expanded list is empty.
		''' </summary>
		Public Shadows Function Find(ByVal Match As Predicate(Of MeetingRegistrantsView)) As MeetingRegistrantsView
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of MeetingRegistrantsView))")
		
			' A Nothing predicate is rejected before Expand is called, so no loading happens for
			' an invalid call.
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
		
			' Expand runs first so the search covers what the expanded list returns; DirectCast
			' throws if any element is not a MeetingRegistrantsView, and FirstOrDefault stops at
			' the first match.
			Return Expand().Select(Function(obj) DirectCast(obj, MeetingRegistrantsView)).Where(Function(obj) Match(obj)).FirstOrDefault()
		End Function
		
		''' <summary>
		''' Like Find but collects every match into a new List; an empty List, not Nothing, comes
		''' back when nothing matches.
		''' </summary>
		Public Shadows Function FindAll(ByVal Match As Predicate(Of MeetingRegistrantsView)) As List(Of MeetingRegistrantsView)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of MeetingRegistrantsView))")
		
			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If
		
			' ToList evaluates the whole query at once, so later changes to this collection do not
			' alter the returned list.
			Return Me.Expand.Select(Function(obj) DirectCast(obj, MeetingRegistrantsView)).Where(Function(obj) Match(obj)).ToList()
		End Function
		
		''' <summary>
		''' Shadowed overloads of Expand return the collection typed as MeetingRegistrantsViewList;
		''' each only logs and delegates to the matching base overload.
		''' </summary>
		Public Shadows Function Expand() As MeetingRegistrantsViewList
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
		
			' Option Strict Off allows the base result to be returned as this list type, with the
			' conversion checked at run time rather than at compile time.
			Return MyBase.Expand()
		End Function
		
		''' <summary>
		''' Passes the given filter through to the base Expand and returns the result as this list
		''' type.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As MeetingRegistrantsViewList
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
		
			Return MyBase.Expand(newFilter)
		End Function
		
		''' <summary>
		''' The append flag is handed to the base Expand unchanged; this override adds only logging
		''' and the typed return.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As MeetingRegistrantsViewList
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		
			Return MyBase.Expand(newFilter, append)
		End Function
		
		''' <summary>
		''' Loads the registrants matching one product, customer and order by setting the filter to
		''' exactly these four values and then calling the parameterless Fill. They are the four
		''' columns given KeyPosition 1 to 4 in InitializeSchema: ProductId, MasterCustomerId,
		''' SubCustomerId and OrderNumber.
		''' </summary>
		Public Overridable Overloads Sub Fill(ByVal ProductId As Long, ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal OrderNumber As String)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal OrderNumber As String)")
			' Reset clears earlier criteria so repeated calls do not pile filters on top of each
			' other; without it a second Fill could combine old and new conditions.
			Me.Filter.Reset()
			' Filter names must match the schema property names (not the column names such as
			' PRODUCT_ID) used in InitializeSchema.
			Me.Filter.Add("ProductId", ProductId)
			Me.Filter.Add("MasterCustomerId", MasterCustomerId)
			Me.Filter.Add("SubCustomerId", SubCustomerId)
			Me.Filter.Add("OrderNumber", OrderNumber)
			' The parameterless Fill performs the load using the filter just built.
			Me.Fill()
		
			
		End Sub
		
		''' <summary>
		''' Adds an existing item and returns Count minus one measured after the add; with 2 items
		''' beforehand, Count becomes 3 and the method returns 2.
		''' </summary>
		Public Overridable Shadows Function Add(ByVal Item As MeetingInfo.MeetingRegistrantsView) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As MeetingInfo.MeetingRegistrantsView)")
		
			MyBase.Add(Item)
			Return MyBase.Count -1
		End Function
		
		''' <summary>
		''' Asks the base collection to create and add a new element, then casts it to
		''' MeetingRegistrantsView for the caller.
		''' </summary>
		Public Overridable Shadows Function Add() As MeetingRegistrantsView
			_logger.Debug(Me.BusinessContext, "Executing Add()")
		
			Return CType(MyBase.Add,MeetingRegistrantsView)
		End Function
		
		''' <summary>
		''' Typed Remove that only logs and delegates to the base Remove.
		''' </summary>
		Public Overridable Shadows Sub Remove(ByVal Item As MeetingInfo.MeetingRegistrantsView)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As MeetingInfo.MeetingRegistrantsView)")
		
			MyBase.Remove(Item)
		End Sub
		
		''' <summary>
		''' Builds the schema that maps each public property to a column of MTG_REGISTRANTS_VW, with
		''' its .NET type, type reference, caption, length or value limits and capitalization rule,
		''' then adds it to Schemas. Either argument may be left empty to take the defaults below.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			Dim newSchema As Schema = New Schema
			' String.IsNullOrEmpty treats both Nothing and an empty string as "not supplied", so
			' either one falls back to the list type's full name.
			If Not String.IsNullOrEmpty(strFullName) Then 
				newSchema.Name = strFullName
			Else 
				' Depends on _List having been assigned in InitializeClass.
				newSchema.Name = _List.FullName
			End If
			' A caller-supplied caption wins; otherwise the fixed caption below is used.
			If Not String.IsNullOrEmpty(strItemCaption) Then 
				newSchema.ItemCaption = strItemCaption
			Else 
				newSchema.ItemCaption = "Meeting Registrants View"
			End If
			' The schema targets a database view rather than a table, as DatabaseObjectType states
			' below.
			newSchema.TableName = "MTG_REGISTRANTS_VW"
			newSchema.UsePrimarySearchGroup = True
			newSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.View 
		
			' Each column follows the same pattern: a typed property-info object is filled in a
			' With block and added to the schema, and the order of the Add calls is the order the
			' properties are listed in the schema.
			Dim fullNameProp As New StringValuePropertyInfo
			With fullNameProp
				.Name = "LastFirstName"
				.ColumnName = "LAST_FIRST_NAME"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Last First Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				' TypeRef names the column's declared data type, such as FULL_NAME here or varchar
				' for plain columns; MinLength 0 allows an empty value and MaxLength caps the
				' length, 80 characters here.
				.TypeRef = "FULL_NAME"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 80  
			 End With
			 newSchema.Add(fullNameProp)	
			' Code-like columns such as RateStructure and RateCode use the CODE_CODE type
			' reference, a 24-character limit and an upper-case capitalization rule.
			Dim rateStructProp As New StringValuePropertyInfo
			With rateStructProp
				.Name = "RateStructure"
				.ColumnName = "RATE_STRUCTURE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Rate Structure"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 24  
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase 
			 End With
			 newSchema.Add(rateStructProp)	
			Dim rateCodeProp As New StringValuePropertyInfo
			With rateCodeProp
				.Name = "RateCode"
				.ColumnName = "RATE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Rate Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 24  
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase 
			 End With
			 newSchema.Add(rateCodeProp)	
			' Plain name parts use the generic varchar reference with no capitalization rule,
			' unlike LastName below, which is marked ProperCase.
			Dim firstNameProp As New StringValuePropertyInfo
			With firstNameProp
				.Name = "FirstName"
				.ColumnName = "FIRST_NAME"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "First Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 40  
			 End With
			 newSchema.Add(firstNameProp)	
			Dim midNameProp As New StringValuePropertyInfo
			With midNameProp
				.Name = "MiddleName"
				.ColumnName = "MIDDLE_NAME"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Middle Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 40  
			 End With
			 newSchema.Add(midNameProp)	
			' LastName carries the LAST_NAME type reference and a 60-character limit, both shared
			' with BadgeLastName further down.
			Dim lastNameProp As New StringValuePropertyInfo
			With lastNameProp
				.Name = "LastName"
				.ColumnName = "LAST_NAME"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Last Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "LAST_NAME"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 60  
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.ProperCase 
			 End With
			 newSchema.Add(lastNameProp)	
			Dim namePrefixProp As New StringValuePropertyInfo
			With namePrefixProp
				.Name = "NamePrefix"
				.ColumnName = "NAME_PREFIX"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Name Prefix"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 20  
			 End With
			 newSchema.Add(namePrefixProp)	
			Dim nameSuffixProp As New StringValuePropertyInfo
			With nameSuffixProp
				.Name = "NameSuffix"
				.ColumnName = "NAME_SUFFIX"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Name Suffix"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 20  
			 End With
			 newSchema.Add(nameSuffixProp)	
			Dim add1Prop As New StringValuePropertyInfo
			With add1Prop
				.Name = "Address1"
				.ColumnName = "ADDRESS_1"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Address 1"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_LINE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 80  
			 End With
			 newSchema.Add(add1Prop)	
			Dim add2Prop As New StringValuePropertyInfo
			With add2Prop
				.Name = "Address2"
				.ColumnName = "ADDRESS_2"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Address 2"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_LINE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 80  
			 End With
			 newSchema.Add(add2Prop)	
			' City and BadgeCity share the ADDRESS_CITY reference, a 40-character limit and
			' ProperCase.
			Dim cityProp As New StringValuePropertyInfo
			With cityProp
				.Name = "City"
				.ColumnName = "CITY"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "City"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_CITY"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 40  
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.ProperCase 
			 End With
			 newSchema.Add(cityProp)	
			' State is limited to 40 characters and marked UpperCase; BadgeState repeats the same
			' settings.
			Dim stateProp As New StringValuePropertyInfo
			With stateProp
				.Name = "State"
				.ColumnName = "STATE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "State"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "STATE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 40  
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase 
			 End With
			 newSchema.Add(stateProp)	
			' PostalCode has no capitalization rule, so its text is kept as supplied.
			Dim postalCodeProp As New StringValuePropertyInfo
			With postalCodeProp
				.Name = "PostalCode"
				.ColumnName = "POSTAL_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Postal Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "POSTAL_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 15  
			 End With
			 newSchema.Add(postalCodeProp)	
			' Country codes are capped at 5 characters and upper-cased; BadgeCountryCode below
			' uses identical limits.
			Dim countryCodeProp As New StringValuePropertyInfo
			With countryCodeProp
				.Name = "CountryCode"
				.ColumnName = "COUNTRY_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Country Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COUNTRY_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 5  
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase 
			 End With
			 newSchema.Add(countryCodeProp)	
			' Numeric columns use MinValue and MaxValue instead of length limits; BadgeSeq is a
			' Long with the NUMERIC_ID reference.
			Dim badSeqProp As New LongValuePropertyInfo
			With badSeqProp
				.Name = "BadgeSeq"
				.ColumnName = "BADGE_SEQ"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Badge Seq"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinValue = 0 
				' 999999999999 is twelve nines, which fits in a Long.
				.MaxValue = 999999999999  
			 End With
			 newSchema.Add(badSeqProp)	
			' The property name keeps the column's unseparated spelling, Badgetypedescr, so code
			' that refers to it must use that exact name.
			Dim badgeTypeProp As New StringValuePropertyInfo
			With badgeTypeProp
				.Name = "Badgetypedescr"
				.ColumnName = "BADGETYPEDESCR"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Badgetypedescr"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 50  
			 End With
			 newSchema.Add(badgeTypeProp)	
			Dim badFNameProp As New StringValuePropertyInfo
			With badFNameProp
				.Name = "BadgeFirstName"
				.ColumnName = "BADGE_FIRST_NAME"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Badge First Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 40  
			 End With
			 newSchema.Add(badFNameProp)	
			Dim badLNameProp As New StringValuePropertyInfo
			With badLNameProp
				.Name = "BadgeLastName"
				.ColumnName = "BADGE_LAST_NAME"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Badge Last Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "LAST_NAME"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 60  
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.ProperCase 
			 End With
			 newSchema.Add(badLNameProp)	
			Dim badNickProp As New StringValuePropertyInfo
			With badNickProp
				.Name = "BadgeNickname"
				.ColumnName = "BADGE_NICKNAME"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Badge Nickname"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 40  
			 End With
			 newSchema.Add(badNickProp)	
			Dim badFullNameProp As New StringValuePropertyInfo
			With badFullNameProp
				.Name = "BadgeFullName"
				.ColumnName = "BADGE_FULL_NAME"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Badge Full Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "FULL_NAME"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 80  
			 End With
			 newSchema.Add(badFullNameProp)	
			Dim badCompProp As New StringValuePropertyInfo
			With badCompProp
				.Name = "BadgeCompanyName"
				.ColumnName = "BADGE_COMPANY_NAME"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Badge Company Name"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COMPANY_NAME"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 60  
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.ProperCase 
			 End With
			 newSchema.Add(badCompProp)	
			Dim badBoothProp As New StringValuePropertyInfo
			With badBoothProp
				.Name = "BadgeBoothNumber"
				.ColumnName = "BADGE_BOOTH_NO"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Badge Booth Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "BOOTH_NUMBER"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 6  
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase 
			 End With
			 newSchema.Add(badBoothProp)	
			' Boolean and Date columns, such as BadgePaidFlag here and OrderDate below, set
			' neither length nor value limits.
			Dim badPaidProp As New BooleanValuePropertyInfo
			With badPaidProp
				.Name = "BadgePaidFlag"
				.ColumnName = "BADGE_PAID_FLAG"
				.Type = GetType(Boolean)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Badge Paid Flag"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "YES_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
			 End With
			 newSchema.Add(badPaidProp)	
			Dim badCityProp As New StringValuePropertyInfo
			With badCityProp
				.Name = "BadgeCity"
				.ColumnName = "BADGE_CITY"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Badge City"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ADDRESS_CITY"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 40  
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.ProperCase 
			 End With
			 newSchema.Add(badCityProp)	
			Dim badStateProp As New StringValuePropertyInfo
			With badStateProp
				.Name = "BadgeState"
				.ColumnName = "BADGE_STATE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Badge State"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "STATE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 40  
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase 
			 End With
			 newSchema.Add(badStateProp)	
			Dim badCountryProp As New StringValuePropertyInfo
			With badCountryProp
				.Name = "BadgeCountryCode"
				.ColumnName = "BADGE_COUNTRY_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Badge Country Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COUNTRY_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 5  
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase 
			 End With
			 newSchema.Add(badCountryProp)	
			Dim badJobProp As New StringValuePropertyInfo
			With badJobProp
				.Name = "BadgePrimaryJobTitle"
				.ColumnName = "BADGE_PRIMARY_JOB_TITLE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Badge Primary Job Title"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "varchar"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 80  
			 End With
			 newSchema.Add(badJobProp)	
			' OrderNumber is the fourth key column; it is a 10-character string, not a number.
			Dim ordNumProp As New StringValuePropertyInfo
			With ordNumProp
				.Name = "OrderNumber"
				.ColumnName = "ORDER_NO"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Number"
				.IsValueType = True
				' KeyPosition marks the key columns and their order: ProductId 1, MasterCustomerId
				' 2, SubCustomerId 3, OrderNumber 4. These are the same four values Fill puts into
				' the filter.
				.KeyPosition = 4
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "ORDER_NO"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 10  
			 End With
			 newSchema.Add(ordNumProp)	
			' OrderLineNumber is typed Decimal even though it is a line number; its range is
			' symmetric around zero.
			Dim ordLineProp As New DecimalValuePropertyInfo
			With ordLineProp
				.Name = "OrderLineNumber"
				.ColumnName = "ORDER_LINE_NO"
				.Type = GetType(Decimal)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Line Number"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "numeric"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				' The D suffix makes these Decimal literals, eighteen nines on each side, which a
				' Long could also hold but which must match the Decimal type.
				.MinValue = -999999999999999999D  
				.MaxValue = 999999999999999999D  
			 End With
			 newSchema.Add(ordLineProp)	
			' OrderQuantity is a Long from 0 to 9999999999 (ten nines), which is more than an
			' Integer can hold.
			Dim ordQtyProp As New LongValuePropertyInfo
			With ordQtyProp
				.Name = "OrderQuantity"
				.ColumnName = "ORDER_QTY"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Quantity"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "QUANTITY"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinValue = 0 
				.MaxValue = 9999999999  
			 End With
			 newSchema.Add(ordQtyProp)	
			' ProductId is the first key column, a non-negative Long up to twelve nines, the same
			' range as BadgeSeq.
			Dim prodIDProp As New LongValuePropertyInfo
			With prodIDProp
				.Name = "ProductId"
				.ColumnName = "PRODUCT_ID"
				.Type = GetType(Long)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Product Id"
				.IsValueType = True
				.KeyPosition = 1
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinValue = 0 
				.MaxValue = 999999999999  
			 End With
			 newSchema.Add(prodIDProp)	
			Dim primPhoneProp As New StringValuePropertyInfo
			With primPhoneProp
				.Name = "PrimaryPhone"
				.ColumnName = "PRIMARY_PHONE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Primary Phone"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "EMAIL_ADDRESS"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 100  
			 End With
			 newSchema.Add(primPhoneProp)	
			' PrimaryEmailAddress is the only column here with a ValidationExpression.
			Dim primEmailProp As New StringValuePropertyInfo
			With primEmailProp
				.Name = "PrimaryEmailAddress"
				.ColumnName = "PRIMARY_EMAIL_ADDRESS"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Primary Email Address"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "EMAIL_ADDRESS"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 100  
				.ValidationExpression = "^.+@\w+.\w+"
			 End With
			 newSchema.Add(primEmailProp)	
			' OrderDate maps to a datetime column and is typed Date.
			Dim ordDateProp As New DateValuePropertyInfo
			With ordDateProp
				.Name = "OrderDate"
				.ColumnName = "ORDER_DATE"
				.Type = GetType(Date)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Order Date"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
			 End With
			 newSchema.Add(ordDateProp)	
			' MasterCustomerId is the second key column and is upper-cased.
			Dim mastCustProp As New StringValuePropertyInfo
			With mastCustProp
				.Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Master Customer Id"
				.IsValueType = True
				.KeyPosition = 2
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				' The maximum length is not fixed: it is read from the cached application
				' parameter CUSTOMER_ID_LENGTH under "CUS" each time the schema is built, and CInt
				' throws if that value is not numeric, which would abort InitializeSchema.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)   
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase 
			 End With
			 newSchema.Add(mastCustProp)	
			' SubCustomerId is the third key column, an Integer from 0 to 999, and matches the
			' Integer parameter that Fill takes.
			Dim subCustProp As New IntegerValuePropertyInfo
			With subCustProp
				.Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(Integer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Sub Customer Id"
				.IsValueType = True
				.KeyPosition = 3
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinValue = 0 
				.MaxValue = 999  
			 End With
			 newSchema.Add(subCustProp)	
			Dim recTypeProp As New StringValuePropertyInfo
			With recTypeProp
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
				.MaxLength = 1  
			 End With
			 newSchema.Add(recTypeProp)	
			Dim primEmpProp As New StringValuePropertyInfo
			With primEmpProp
				.Name = "PrimaryEmployer"
				.ColumnName = "PRIMARY_EMPLOYER"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Primary Employer"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "FULL_NAME"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = 80  
			 End With
			 newSchema.Add(primEmpProp)	
			' EmpMasterCustomerId repeats the MasterCustomerId settings, including the runtime
			' CUSTOMER_ID_LENGTH lookup, but it has no KeyPosition.
			Dim empMastCustIdProp As New StringValuePropertyInfo
			With empMastCustIdProp
				.Name = "EmpMasterCustomerId"
				.ColumnName = "EMP_MASTER_CUST_ID"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Emp Master Customer Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinLength = 0 
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)   
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase 
			 End With
			 newSchema.Add(empMastCustIdProp)	
			' EmpSubCustomerId keeps the 0 to 999 range of SubCustomerId without being a key
			' column.
			Dim empSubCustIdProp As New IntegerValuePropertyInfo
			With empSubCustIdProp
				.Name = "EmpSubCustomerId"
				.ColumnName = "EMP_SUB_CUST_ID"
				.Type = GetType(Integer)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				.Caption = "Emp Sub Customer Id"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
				.MinValue = 0 
				.MaxValue = 999  
			 End With
			 newSchema.Add(empSubCustIdProp)	
			' The last three columns are code properties rather than plain values: PropertyType is
			' Code and an application-code lookup supplies their allowed values.
			Dim bdgtProp As New CodePropertyInfo
			With bdgtProp
				' The lookup is keyed by the Subsystem and Type parameters added below; here MTG
				' and BADGE_TYPE.
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "Bdgtype"
				.ColumnName = "BDGTYPE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Bdgtype"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
		' The False passed to each CodeParameter is the same for all three lookups in this method.
		.Parameters.Add(New CodeParameter("Subsystem","MTG",False))
		.Parameters.Add(New CodeParameter("Type","BADGE_TYPE",False))
		End With
		 newSchema.Add(bdgtProp)	
			' BadgeRateCode uses the same lookup mechanism with Type RATE.
			Dim badRateProp As New CodePropertyInfo
			With badRateProp
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "BadgeRateCode"
				.ColumnName = "BADGE_RATE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Badge Rate Code"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
		.Parameters.Add(New CodeParameter("Subsystem","MTG",False))
		.Parameters.Add(New CodeParameter("Type","RATE",False))
		End With
		 newSchema.Add(badRateProp)	
			' LineStatusCode draws its values from the LINE_STATUS code type in the MTG subsystem.
			Dim lineStatProp As New CodePropertyInfo
			With lineStatProp
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "LineStatusCode"
				.ColumnName = "LINE_STATUS_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Line Status Code"
				.IsValueType = True
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public   
		.Parameters.Add(New CodeParameter("Subsystem","MTG",False))
		.Parameters.Add(New CodeParameter("Type","LINE_STATUS",False))
		End With
		 newSchema.Add(lineStatProp)	
			' The schema is added only after all columns are in place, so it is registered
			' complete; each run of this method adds one more schema.
			Schemas.Add(newSchema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub
		
		''' <summary>
		''' Shared helper that returns the bindable property descriptions of the item type. It
		''' prefers a public static PropertyDescriptors method on the resolved API type and
		''' otherwise falls back to reflection-based descriptors.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim objectAPIType As Type = [Global].App.GetAPITypeForInterface(GetType(MeetingRegistrantsView)) 
			' FlattenHierarchy together with Static lets the lookup find a public shared
			' PropertyDescriptors declared on a base class of the API type.
			Dim mi As System.Reflection.MethodInfo = objectAPIType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
			' With no such method, TypeDescriptor.GetProperties reads the API type's public
			' properties directly.
			If mi Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(objectAPIType)
			Else
				' The method is shared, so it is invoked with Nothing as the target and no
				' arguments, and its result is cast to the descriptor collection.
				Return CType(mi.Invoke(Nothing, Nothing),System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function
	
	End Class
	
End Namespace
