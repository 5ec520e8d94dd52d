' A typed collection of membership product postal link business objects, built on
' BusinessObjectCollection. InitializeClass records the list and item interface types and resolves
' their concrete API types through [Global].App. InitializeSchema then describes the
' MBR_PRODUCT_POSTAL_LINK table column by column, using the _List type that InitializeClass
' stored. The typed Item, Find, FindAll, Expand and Add members wrap base calls and cast the
' results to MembershipProductPostalLink. Fill by id replaces the shared Filter before loading,
' and PropertyDescriptors hands off to the resolved item type when that type offers its own
' descriptors.
Imports System.ComponentModel
Imports System.Linq
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Logging

Namespace MembershipInfo
    <Serializable(),
    Description("MembershipProductPostalLinks"),
    Bindable(True),
    ListBindable(True)>
    Public Class MembershipProductPostalLinks
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One shared logger serves every instance. The Debug calls below trace entry into each
        ''' member.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Hands the user, organization and organization unit context straight to the base
        ''' collection.
        ''' </summary>
        Public Sub New(ByVal UserId As String,
                ByVal OrgId As String,
                ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Builds a named collection under a parent business object. The name given here survives
        ''' InitializeClass, which only fills in a default when Name is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' The deserialization constructor that the Serializable attribute needs, so that a
        ''' serialized collection can be rebuilt.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets up identity and type information. InitializeSchema reads _List, which is set here.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name that is already set, for example one passed to the named constructor, is left
            ' as it is.
            If Me.Name.Length = 0 Then Me.Name = "MembershipProductPostalLinks"
            Me.MilerelNamespace = NamespaceEnum.MembershipInfo
            _List = GetType(MembershipProductPostalLinks)
            ' The interface type stays in _List, while _ListType holds whatever implementation the
            ' application maps it to.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(MembershipProductPostalLink)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Out-of-range indexes return Nothing instead of throwing. With Count = 3, indexes 0 to 2
        ''' return items, while 3 or -1 return Nothing. The non-short-circuit And evaluates both
        ''' comparisons, which is harmless here.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As MembershipProductPostalLink
            Get
                If nIndex >= 0 And nIndex < Count Then
                    Return CType(MyBase.Item(nIndex), MembershipProductPostalLink)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first expanded item that the predicate accepts, or Nothing when none
        ''' matches. A null predicate throws before any expansion happens.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As System.Predicate(Of MembershipProductPostalLink)) As MembershipProductPostalLink

            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of MembershipProductPostalLink))")

            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' The search runs over the collection returned by Expand(), not over the stored items
            ' directly.
            Dim listItems = Me.Expand()
            ' Select is deferred, so items are cast only as FirstOrDefault pulls them, and the
            ' search stops at the first match. An item that is not a MembershipProductPostalLink
            ' would raise InvalidCastException.
            Dim convertedItems = listItems.Select(Of MembershipProductPostalLink)(Function(obj) CType(obj, MembershipProductPostalLink))
            Return convertedItems.Where(Function(obj) Match(obj)).FirstOrDefault()

        End Function

        ''' <summary>
        ''' Works like Find but materializes every match. When nothing matches, the result is an
        ''' empty List, not Nothing.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As System.Predicate(Of MembershipProductPostalLink)) As System.Collections.Generic.List(Of MembershipProductPostalLink)

            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of MembershipProductPostalLink))")

            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' The same expansion-then-cast path as Find, but ToList walks the whole sequence.
            Dim listItems = Me.Expand()
            Dim convertedItems = listItems.Select(Of MembershipProductPostalLink)(Function(obj) CType(obj, MembershipProductPostalLink))
            Return convertedItems.Where(Function(obj) Match(obj)).ToList()

        End Function

        ''' <summary>
        ''' This and the two overloads below shadow the base Expand so that callers receive the
        ''' typed collection. Each one casts the base result.
        ''' </summary>
        Public Overloads Function Expand() As MembershipProductPostalLinks
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), MembershipProductPostalLinks)
        End Function

        ''' <summary>
        ''' The filter argument goes to the base unchanged.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter) As MembershipProductPostalLinks
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), MembershipProductPostalLinks)
        End Function

        ''' <summary>
        ''' The append flag is forwarded as it is.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As MembershipProductPostalLinks
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), MembershipProductPostalLinks)
        End Function

        ''' <summary>
        ''' Loads the collection by primary key. Because Filter.Reset runs first, any earlier filter
        ''' conditions are discarded, and the id condition stays in Filter after the load.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal MembershipProductPostalLinkId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal MembershipProductPostalLinkId As Long)")
            Filter.Reset()
            ' The id is sent as text, so 42 becomes "42".
            Filter.Add("MembershipProductPostalLinkId", CStr(MembershipProductPostalLinkId))
            Fill()
        End Sub

        ''' <summary>
        ''' Returns Count - 1 after the add, which is the position of the last item. If the
        ''' collection held 2 items before, it returns 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As MembershipInfo.MembershipProductPostalLink) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As MembershipInfo.MembershipProductPostalLink)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' The base creates the new item, and it is returned typed so callers can set its
        ''' properties.
        ''' </summary>
        Public Overridable Overloads Function Add() As MembershipProductPostalLink
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), MembershipProductPostalLink)
        End Function

        ''' <summary>
        ''' Typed pass-through to the base Remove.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As MembershipInfo.MembershipProductPostalLink)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As MembershipInfo.MembershipProductPostalLink)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Builds the schema that maps properties to database columns. Empty or Nothing arguments
        ''' fall back to the list type's full name and a fixed caption.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

            _logger.Debug("Entering InitializeSchema")

            Dim objSchema As New Schema

            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                ' This depends on InitializeClass having already set _List.
                objSchema.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Membership Product Postal Link"
            End If

            ' Every property below maps onto a column of this table.
            objSchema.TableName = "MBR_PRODUCT_POSTAL_LINK"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Unknown

            ' Four audit columns follow: AddedBy, AddedOn, ChangedBy and ChangedOn. Of the four,
            ' only AddedBy is marked required, and both user columns allow 20 characters.
            Dim objAddedBy As New StringValuePropertyInfo
            With objAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            objSchema.Add(objAddedBy)
            Dim objAddedOn As New DateValuePropertyInfo
            With objAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objAddedOn)
            Dim objChangedBy As New StringValuePropertyInfo
            With objChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            objSchema.Add(objChangedBy)
            Dim objChangedOn As New DateValuePropertyInfo
            With objChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objChangedOn)
            ' The concurrency column is limited to the range 0 through 999999999999, the same
            ' bounds used for the id columns.
            Dim objConcurrencyId As New LongValuePropertyInfo
            With objConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(objConcurrencyId)
            ' The primary key is KeyPosition 1 and auto-numbered. IsNumberGeneratedUpfront is
            ' False, so the number is not assigned before saving. This is the property that
            ' Fill(Long) filters on.
            Dim objMembershipProductPostalLinkId As New LongValuePropertyInfo
            With objMembershipProductPostalLinkId
                .Name = "MembershipProductPostalLinkId"
                .ColumnName = "MBR_PRODUCT_POSTAL_LINK_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Membership Product Postal Link ID"
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(objMembershipProductPostalLinkId)
            ' PostalCodeFrom and PostalCodeTo share the POSTAL_CODE type reference and a limit of
            ' 15 characters. Neither one is marked required.
            Dim objPostalCodeFrom As New StringValuePropertyInfo
            With objPostalCodeFrom
                .Name = "PostalCodeFrom"
                .ColumnName = "POSTAL_CODE_FROM"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Postal Code from"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "POSTAL_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 15
            End With
            objSchema.Add(objPostalCodeFrom)
            Dim objPostalCodeTo As New StringValuePropertyInfo
            With objPostalCodeTo
                .Name = "PostalCodeTo"
                .ColumnName = "POSTAL_CODE_TO"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Postal Code To"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "POSTAL_CODE"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 15
            End With
            objSchema.Add(objPostalCodeTo)
            ' The linked product id is required and uses the same bounds as the key.
            Dim objProductId As New LongValuePropertyInfo
            With objProductId
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product ID"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(objProductId)
            ' A code property whose values are looked up through the config lookup
            ' AppCountryLookup. It is marked required.
            Dim objCountryCode As New CodePropertyInfo
            With objCountryCode
                .LookupType = LookupEnums.LookupConfigType.Config
                .LookupName = "AppCountryLookup"
                .Name = "CountryCode"
                .ColumnName = "COUNTRY_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Country"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(objCountryCode)
            ' State uses the AppStateLookup config lookup and is not required. Its lookup is given
            ' CountryCode as a parameter, which ties the state to the country property defined
            ' just above.
            Dim objState As New CodePropertyInfo
            With objState
                .LookupType = LookupEnums.LookupConfigType.Config
                .LookupName = "AppStateLookup"
                .Name = "State"
                .ColumnName = "STATE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "State"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("CountryCode", "CountryCode", True))
            End With
            objSchema.Add(objState)

            ' The schema only takes effect once it is added to this collection's Schemas.
            Me.Schemas.Add(objSchema)

            _logger.Debug("Exiting InitializeSchema")

        End Sub

        ''' <summary>
        ''' Supplies property descriptors for data binding based on the concrete item type, not the
        ''' interface. FlattenHierarchy lets the lookup find a public static PropertyDescriptors
        ''' method that the type inherits. When there is one, it is invoked without an instance or
        ''' arguments. Otherwise TypeDescriptor reflects over the resolved type.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim object_type As Type = [Global].App.GetAPITypeForInterface(GetType(MembershipProductPostalLink))
            Dim method As Reflection.MethodInfo = object_type.GetMethod("PropertyDescriptors", Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
            If method Is Nothing Then
                Return TypeDescriptor.GetProperties(object_type)
            Else
                Return CType(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

    End Class

End Namespace
