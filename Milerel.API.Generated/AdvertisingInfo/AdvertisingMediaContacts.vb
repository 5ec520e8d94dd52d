' Holds a typed collection of advertising media contact business objects on top of
' BusinessObjectCollection, adding casts so callers get AdvertisingMediaContact items and
' collections back instead of base types. InitializeClass records the collection and item
' interface types and resolves each to a concrete API type through
' [Global].App.GetAPITypeForInterface. InitializeSchema then maps every item property to a column
' of the ADV_MEDIA_CONTACT table, with key, length, range, capitalization and code lookup
' settings. Fill(MediaContactId) queries by the key property that schema defines, and Find and
' FindAll filter whatever Expand() returns. PropertyDescriptors reaches the concrete item type by
' reflection.
Imports System.Collections.Generic
Imports System.Data
Imports System.Runtime.Serialization
Imports OrgAPI = Milerel.API
Imports Milerel.API.Core
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports Milerel.API.Core.LookupEnums
Imports Milerel.API.Core.Metadata
Imports Milerel.Logging

Namespace AdvertisingInfo

    ''' <summary>
    ''' Summary of AdvertisingMediaContacts.
    ''' </summary>
	<Serializable(),  _
    Description("AdvertisingMediaContacts"),  _
    Bindable(true),  _
    ListBindable(true)>  _
    Public Class AdvertisingMediaContacts
		Inherits Global.Milerel.API.Core.BusinessObjectCollection
        ''' <summary>
        ''' One logger is shared by all instances; every method writes Debug entries through it, and
        ''' the BusinessContext overloads attach the object's business context to each entry.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New()
            ' Parameterless form; all setup is left to the base constructor.
            MyBase.New()
        End Sub

       
        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            ' Passes the user, organization and organization unit identifiers through unchanged to
            ' the base collection.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New(name As String, ParentObject As Global.Milerel.API.Core.BusinessObject)
            ' Creates the collection as a named member of a parent business object, with both
            ' values handed to the base class.
            MyBase.New(name, ParentObject)
        End Sub

        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            ' Deserialization constructor for the Serializable pattern; the base class restores
            ' the state from info.
            MyBase.New(info, context)
        End Sub
#End Region

#Region "Public Methods"
        ''' <summary>
        ''' Sets the collection name only when none was given, so a name passed to the constructor
        ''' survives; for example an empty Name becomes "AdvertisingMediaContacts". Name must not be
        ''' Nothing here, because its Length is read directly.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            If (Name.Length=0) Then
				Name = "AdvertisingMediaContacts"
			End If
            MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.AdvertisingInfo
            ' _List and _list are the same field, since Visual Basic names ignore case;
            ' InitializeSchema falls back to _list.FullName, so this assignment must have run
            ' before a schema is built without an explicit name.
            _List = GetType(AdvertisingInfo.AdvertisingMediaContacts)
            ' The interface type is resolved to the concrete API type and kept in _ListType;
            ' _ItemType is obtained the same way two lines below.
            _ListType = [Global].App.GetAPITypeForInterface(_list)
            _Item = GetType(AdvertisingInfo.AdvertisingMediaContact)
            _ItemType = [Global].App.GetAPITypeForInterface(_item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
       
#Region "Strongly Typed Item/Find Methods"
        ''' <summary>
        ''' Shadows the base indexer with a typed, bounds-checked one: with Count = 3, indexes 0 to
        ''' 2 return items while 3 or -1 return Nothing instead of throwing. An element that is not
        ''' an AdvertisingMediaContact makes CType throw InvalidCastException.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(nIndex As Integer) As AdvertisingInfo.AdvertisingMediaContact
				Get
					Return If((nIndex >= 0 And nIndex < Count), _
								CType(MyBase.Item(nIndex), AdvertisingInfo.AdvertisingMediaContact), _
								Nothing)
				End Get
		End Property

        ''' <summary>
        ''' Searchs and returns the first advertising media contact  in the list based on the search criteria 
        ''' </summary>
        Public Function Find(Match As Predicate(Of AdvertisingInfo.AdvertisingMediaContact)) As AdvertisingInfo.AdvertisingMediaContact
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of AdvertisingMediaContact))")
            ' The null check runs before Expand, so a missing predicate fails fast with
            ' ArgumentNullException and triggers no expansion.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Searches the collection returned by Expand(), casting each element with DirectCast,
            ' which throws InvalidCastException on a foreign element. The query is lazy, so the
            ' predicate stops at the first match, and FirstOrDefault gives Nothing when none
            ' matches.
            Return Me.Expand().Select(Of AdvertisingInfo.AdvertisingMediaContact)(Function(obj) DirectCast(obj, AdvertisingInfo.AdvertisingMediaContact)).Where(Function(o) Match(o)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Searchs and returns all matching advertising media contact  in the list based on the search criteria 
        ''' </summary>
        Public Function FindAll(Match As Predicate(Of AdvertisingInfo.AdvertisingMediaContact)) As List(Of AdvertisingInfo.AdvertisingMediaContact)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of AdvertisingMediaContact))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Runs the same cast and filter as Find but walks the whole expanded collection; no
            ' match yields an empty List, not Nothing.
            Return Me.Expand().Select(Of AdvertisingInfo.AdvertisingMediaContact)(Function(obj) DirectCast(obj, AdvertisingInfo.AdvertisingMediaContact)).Where(Function(o) Match(o)).ToList()
        End Function
#End Region

        ''' <summary>
        ''' Shadows the base Expand to return this collection type. DirectCast throws
        ''' InvalidCastException if the base returns another collection type and passes Nothing
        ''' through as Nothing.
        ''' </summary>
        Public Shadows Function Expand() As AdvertisingInfo.AdvertisingMediaContacts
           _logger.Debug(BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand(), AdvertisingInfo.AdvertisingMediaContacts)
        End Function

        ''' <summary>
        ''' Same typed wrapper, forwarding the new filter unchanged to the base Expand.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Global.Milerel.API.Core.Filter) As AdvertisingInfo.AdvertisingMediaContacts
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), AdvertisingInfo.AdvertisingMediaContacts)
        End Function

        ''' <summary>
        ''' Fills based on the filter specified, and given the option of appending
        ''' </summary>
        Public Shadows Function Expand(newFilter As Global.Milerel.API.Core.Filter, append As Boolean) As AdvertisingInfo.AdvertisingMediaContacts
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag goes straight to the base Expand; only the result is cast.
            Return DirectCast(MyBase.Expand(newFilter, append), AdvertisingInfo.AdvertisingMediaContacts)
        End Function
#End Region

#Region "Filling"
        ''' <summary>
        ''' Fills base on the criteria
        ''' </summary>
        Public Overridable Overloads Sub Fill(MediaContactId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal MediaContactId As Long)")
            ' Reset comes before Add so that when Fill() runs the filter holds only the id
            ' criterion and no criteria left from an earlier call.
            Filter.Reset()
            ' The key is stored under the schema property name "MediaContactId" as text, so 42
            ' becomes "42".
            Filter.Add("MediaContactId", CStr(MediaContactId))
            ' Runs the base parameterless Fill, which uses the filter just built.
            Fill()
        End Sub

#End Region

#Region "Add/Remove Methods"
        ''' <summary>
        ''' Typed Add (based on primary search group).
        ''' </summary>
        Public Overridable Overloads Function Add(Item As AdvertisingInfo.AdvertisingMediaContact) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As AdvertisingInfo.AdvertisingMediaContact)")
            ' The cast to BusinessObject makes the call bind to the base Add overload; without it
            ' this typed overload would call itself.
            Me.Add(DirectCast(Item, Global.Milerel.API.Core.BusinessObject))
            ' Returns the last position after the add, for example 2 when the collection held two
            ' items before the call.
            Return (Me.Count - 1)
        End Function

        ''' <summary>
        ''' Adds a new item and returns it to the caller.
        ''' </summary>
        Public Overridable Overloads Function Add() As AdvertisingInfo.AdvertisingMediaContact
           _logger.Debug(BusinessContext, "Executing Add()")
            ' The base Add creates the new item; DirectCast hands it back typed and throws if it
            ' is of another type.
            Return DirectCast(MyBase.Add(), AdvertisingInfo.AdvertisingMediaContact)
        End Function

        ''' <summary>
        ''' Typed Remove (based on primary search group).
        ''' </summary>
        Public Overridable Shadows Sub Remove(Item As AdvertisingInfo.AdvertisingMediaContact)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As AdvertisingInfo.AdvertisingMediaContact)")
            ' Passes the item to the base Remove; the typed signature only narrows what callers
            ' may pass.
            MyBase.Remove(Item)
        End Sub

#End Region

#Region "Schema/Property Descriptors"
        ''' <summary>
        ''' Builds one schema per call and registers it at the end. Nothing or empty arguments fall
        ''' back to the list type's full name and the caption "Advertising Media Contact".
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As Schema = New Schema()

            '  Set up the schema items specified in the options
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _list.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Advertising Media Contact"
            End If


            ' Every property below maps to a column of this table; the schema is flagged as a
            ' table object that uses the primary search group.
            objSchema.TableName = "ADV_MEDIA_CONTACT"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = Global.Milerel.API.Core.DatabaseObjectTypeEnum.Table

            ' The only property with a KeyPosition, number 1, so it alone forms the key; it is
            ' auto-numbered but not generated upfront, and accepts values from -999999999999999999
            ' to 999999999999999999.
            Dim MediaContactId = New LongValuePropertyInfo() With     {
            .Name = "MediaContactId",
            .ColumnName = "MEDIA_CONTACT_ID",
            .Type = GetType(Long),
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Media Contact Id",
            .IsAutoNumbered = True,
            .IsValueType = True,
            .KeyPosition = 1,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "NUMERIC_ID",
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
            .MinValue = -999999999999999999L,
            .MaxValue = 999999999999999999L
            }
            objSchema.Add(MediaContactId)

            ' Organization and organization unit ids follow the same rule: at most 8 characters,
            ' MinLength 0, upper-case capitalization.
            Dim OrganizationId = New StringValuePropertyInfo() With     {
            .Name = "OrganizationId",
            .ColumnName = "ORG_ID",
            .Type = GetType(String),
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Organization Id",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "ORG",
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 8,
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            }
            objSchema.Add(OrganizationId)

            Dim OrganizationUnitId = New StringValuePropertyInfo() With     {
            .Name = "OrganizationUnitId",
            .ColumnName = "ORG_UNIT_ID",
            .Type = GetType(String),
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Organization Unit Id",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "ORG",
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 8,
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            }
            objSchema.Add(OrganizationUnitId)

            ' Media code allows up to 24 characters and is upper-cased like the other code-style
            ' strings.
            Dim MediaCode = New StringValuePropertyInfo() With     {
            .Name = "MediaCode",
            .ColumnName = "MEDIA_CODE",
            .Type = GetType(String),
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Media Code",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "CODE_CODE",
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 24,
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            }
            objSchema.Add(MediaCode)

            ' Contact name, title and company share one limit: up to 80 characters, upper-case
            ' capitalization.
            Dim ContactName = New StringValuePropertyInfo() With     {
            .Name = "ContactName",
            .ColumnName = "CONTACT_NAME",
            .Type = GetType(String),
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Contact Name",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "FULL_NAME",
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 80,
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            }
            objSchema.Add(ContactName)

            Dim ContactTitle = New StringValuePropertyInfo() With     {
            .Name = "ContactTitle",
            .ColumnName = "CONTACT_TITLE",
            .Type = GetType(String),
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Contact Title",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "FULL_NAME",
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 80,
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            }
            objSchema.Add(ContactTitle)

            Dim ContactCompany = New StringValuePropertyInfo() With     {
            .Name = "ContactCompany",
            .ColumnName = "CONTACT_COMPANY",
            .Type = GetType(String),
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Contact Company",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "FULL_NAME",
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 80,
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            }
            objSchema.Add(ContactCompany)

            ' Phone, fax and email address each allow up to 100 characters with the same
            ' capitalization rule.
            Dim ContactPhone = New StringValuePropertyInfo() With     {
            .Name = "ContactPhone",
            .ColumnName = "CONTACT_PHONE",
            .Type = GetType(String),
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Contact Phone",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "EMAIL_ADDRESS",
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 100,
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            }
            objSchema.Add(ContactPhone)

            Dim ContactFax = New StringValuePropertyInfo() With     {
            .Name = "ContactFax",
            .ColumnName = "CONTACT_FAX",
            .Type = GetType(String),
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Contact Fax",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "EMAIL_ADDRESS",
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 100,
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            }
            objSchema.Add(ContactFax)

            Dim ContactEmailAddress = New StringValuePropertyInfo() With     {
            .Name = "ContactEmailAddress",
            .ColumnName = "CONTACT_EMAIL_ADDRESS",
            .Type = GetType(String),
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Contact Email Address",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "EMAIL_ADDRESS",
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 100,
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            }
            objSchema.Add(ContactEmailAddress)

            ' AddedBy and ChangedBy map to ADDOPER and MODOPER and allow up to 20 characters.
            Dim AddedBy = New StringValuePropertyInfo() With     {
            .Name = "AddedBy",
            .ColumnName = "ADDOPER",
            .Type = GetType(String),
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Added By",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "USER_ID",
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 20,
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            }
            objSchema.Add(AddedBy)

            ' The default takes only the date part of the server time, so an afternoon server time
            ' gives midnight of that day; it is evaluated once when this schema is built.
            Dim AddedOn = New DateValuePropertyInfo() With     {
            .Name = "AddedOn",
            .ColumnName = "ADDDATE",
            .Type = GetType(Date),
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Added On",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "datetime",
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
            .DefaultValue = [Global].App.ServerDateTime.Date
            }
            objSchema.Add(AddedOn)

            Dim ChangedBy = New StringValuePropertyInfo() With     {
            .Name = "ChangedBy",
            .ColumnName = "MODOPER",
            .Type = GetType(String),
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Changed By",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "USER_ID",
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 20,
            .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            }
            objSchema.Add(ChangedBy)

            ' Unlike AddedOn, ChangedOn carries no default value.
            Dim ChangedOn = New DateValuePropertyInfo() With     {
            .Name = "ChangedOn",
            .ColumnName = "MODDATE",
            .Type = GetType(Date),
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Changed On",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "datetime",
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            }
            objSchema.Add(ChangedOn)

            ' Defaults to 0 and is limited to the range 0 to 999999999999.
            Dim ConcurrencyId = New LongValuePropertyInfo() With     {
            .Name = "ConcurrencyId",
            .ColumnName = "CONCURRENCY_ID",
            .Type = GetType(Long),
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Concurrency Id",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "CONCURRENCY_ID",
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public,
            .DefaultValue = 0,
            .MinValue = 0L,
            .MaxValue = 999999999999L
            }
            objSchema.Add(ConcurrencyId)

            ' The only Code property in the schema; its values come from the AppCodeLookup lookup
            ' and not from a free-text column.
            Dim ContactTypeCode = New CodePropertyInfo() With     {
            .LookupType = LookupConfigType.AppCodeLookup,
            .LookupName = "AppCodeLookup",
            .Name = "ContactTypeCode",
            .ColumnName = "CONTACT_TYPE_CODE",
            .Type = GetType(String),
            .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Code,
            .Caption = "Contact Type Code",
            .IsValueType = True,
            .Unicode = False,
            .TypeRef = "CODE_CODE",
            .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
            }
            ' The Subsystem "ADV" and Type "CONTACT_TYPE" parameters narrow that lookup to one set
            ' of codes.
            ContactTypeCode.Parameters.Add(New Global.Milerel.API.Core.CodeParameter("Subsystem", "ADV", False))
            ContactTypeCode.Parameters.Add(New Global.Milerel.API.Core.CodeParameter("Type", "CONTACT_TYPE", False))
            objSchema.Add(ContactTypeCode)


            ' Added only after all properties are in place, so the registered schema is complete.
            Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

		 ''' <summary>
		 ''' Shared, so descriptors are available without creating a collection.
		 ''' </summary>
		 Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim oAdvertisingMediaContact As Type = [Global].App.GetAPITypeForInterface(GetType(AdvertisingInfo.AdvertisingMediaContact))
			' FlattenHierarchy together with Static and Public also finds a public shared
			' PropertyDescriptors declared on a base class of the concrete item type.
			Dim info As System.Reflection.MethodInfo = oAdvertisingMediaContact.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
			If info Is Nothing Then
			   ' When the item type offers no such method, the standard component model describes
			   ' its properties instead.
			   Return TypeDescriptor.GetProperties(oAdvertisingMediaContact)
			Else
			   ' Invokes the shared method with no instance and no arguments; a method that needs
			   ' parameters makes Invoke throw, and a result of another type makes DirectCast
			   ' throw.
			   Return DirectCast(info.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
		End Function
#End Region
    End Class
End Namespace
