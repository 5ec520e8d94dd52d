' Wraps a base business-object collection so callers work with AdvertisementContact items instead
' of untyped objects. InitializeClass records the list and item interface types and the concrete
' API types that App resolves for them. InitializeSchema describes how each item property maps to
' a column of one database table. Find and FindAll always call Expand() first and then filter that
' expanded result, while Fill(id) resets the shared Filter to a single key criterion before
' loading. The typed Item, Add, Remove and Expand members add debug logging and forward the real
' work to the base collection.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Linq

Imports TIMSS.Enumerations

Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.Logging

Namespace AdvertisingInfo

    ''' <summary>
    ''' Serializable works together with the SerializationInfo constructor further down, and
    ''' Bindable and ListBindable let data-binding designers treat instances as a bindable list.
    ''' </summary>
    <Serializable(),
    Description("AdvertisementContacts"),
    Bindable(True),
    ListBindable(True)>
    Public Class AdvertisementContacts
        Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance. Most members log with BusinessContext, but
        ''' InitializeClass and InitializeSchema log without it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Construction"

        ''' <summary>
        ''' Each constructor only forwards its arguments to the matching base constructor; this
        ''' class adds no state of its own while being constructed.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The user, organization and organization-unit identifiers are passed to the base
        ''' unchanged, in the same order.
        ''' </summary>
        Public Sub New(ByVal UserId As String, _
                       ByVal OrgId As String, _
                       ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' This overload names the collection and ties it to a parent business object, both handled
        ''' by the base.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Used when deserializing: it hands the stored SerializationInfo and StreamingContext to
        ''' the base constructor, so its signature must stay as it is.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

        ''' <summary>
        ''' An empty Name is replaced with the class name, and any non-empty Name already set is
        ''' kept. Name is read through Length directly, so it has to be non-Nothing when this runs.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            If Name.Length = 0 Then
                Name = "AdvertisementContacts"
            End If

            ' _List and _Item hold the interface-level types, and _ListType and _ItemType hold
            ' whatever App.GetAPITypeForInterface maps them to. Each mapped type is derived from
            ' the field set just before it, so these pairs must stay in this order.
            ' InitializeSchema also falls back to _List.FullName for its schema name.
            MilerelNamespace = NamespaceEnum.AdvertisingInfo
            _List = GetType(AdvertisementContacts)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(AdvertisementContact)
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

#Region "Properties"

        ''' <summary>
        ''' An out-of-range index returns Nothing instead of throwing. For example, with Count = 3,
        ''' an index of 3 or -1 gives Nothing and an index of 2 gives the last item. The DirectCast
        ''' throws if the stored element is not an AdvertisementContact.
        ''' </summary>
        Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As AdvertisementContact
            Get
                If (nIndex >= 0) And (nIndex < Count) Then
                    Return DirectCast(MyBase.Item(nIndex), AdvertisementContact)
                End If

                Return Nothing
            End Get
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' The search runs over the collection that Expand() returns, not over Me, and gives back
        ''' the first match in that order, or Nothing when nothing matches. A Nothing predicate is
        ''' rejected before Expand is called.
        ''' </summary>
        Public Overloads Function Find(Match As Predicate(Of AdvertisementContact)) As AdvertisementContact

            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of AdvertisementContact))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim objectsExpanded As AdvertisementContacts = Expand()
            ' Each element is cast before the predicate sees it, so a single element of another
            ' type makes the whole query throw instead of being skipped.
            Return objectsExpanded.Select(Of AdvertisementContact)(Function(obj) DirectCast(obj, AdvertisementContact)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' This works like Find, but it collects every match from the expanded collection into a
        ''' new List. When nothing matches, the result is an empty list, not Nothing.
        ''' </summary>
        Public Overloads Function FindAll(Match As Predicate(Of AdvertisementContact)) As List(Of AdvertisementContact)

            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of AdvertisementContact))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim objectsExpanded As AdvertisementContacts = Expand()
            Return objectsExpanded.Select(Of AdvertisementContact)(Function(obj) DirectCast(obj, AdvertisementContact)).Where(Function(obj) Match(obj)).ToList
        End Function

        ''' <summary>
        ''' These three Expand overloads only log and give callers the AdvertisementContacts return
        ''' type; the expansion itself happens entirely in the base.
        ''' </summary>
        Public Overloads Function Expand() As AdvertisementContacts
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter) As AdvertisementContacts
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        ''' <summary>
        ''' The append flag is forwarded unchanged, so its meaning is whatever the base Expand gives
        ''' it.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As AdvertisementContacts
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function

        ''' <summary>
        ''' This loads the single record with the given key by filtering on the property name
        ''' declared as the key in InitializeSchema. If one of those names is renamed, the other
        ''' must be renamed with it.
        ''' </summary>
        Public Overloads Overridable Sub Fill(ByVal AdvertisingAdvertisementContactId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal AdvertisingAdvertisementContactId As Long)")

            ' Reset clears criteria left over from earlier fills, so they are not combined with
            ' this key. The filter keeps this single criterion after the method returns.
            MyBase.Filter.Reset()
            MyBase.Filter.Add("AdvertisingAdvertisementContactId", AdvertisingAdvertisementContactId)

            ' The call goes through Me, so an override of the parameterless Fill in a derived
            ' class is the one that runs.
            Me.Fill()
        End Sub

        ''' <summary>
        ''' The returned index is Count - 1 after the base add, which is the new item's position
        ''' when it is appended at the end. For an empty collection, the first add returns 0.
        ''' </summary>
        Public Overloads Overridable Function Add(ByVal Item As AdvertisementContact) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As AdvertisingInfo.AdvertisementContact)")

            MyBase.Add(Item)
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' The base Add creates the new item, and this overload only returns it typed as
        ''' AdvertisementContact.
        ''' </summary>
        Public Overloads Overridable Function Add() As AdvertisementContact
            _logger.Debug(BusinessContext, "Executing Add()")
            Return MyBase.Add()
        End Function

        ''' <summary>
        ''' Removal is entirely the base's job; this overload only narrows the parameter type and
        ''' logs.
        ''' </summary>
        Public Overloads Overridable Sub Remove(ByVal Item As AdvertisementContact)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As AdvertisingInfo.AdvertisementContact)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' This builds one Schema for the ADV_ADVERTISEMENT_CONTACT table and registers it. The
        ''' optional name and caption override the defaults only when they are non-empty, because
        ''' IsNullOrEmpty sends both Nothing and "" to the defaults.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' One variable is reused for every property. Each DirectCast below must name the same
            ' PropertyInfo subtype that was just created, or it throws InvalidCastException.
            Dim objProperty As Milerel.API.Core.PropertyInfo

            _logger.Debug("Entering InitializeSchema")

            Dim objSchema As New Schema

            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Advertisement Contact"
            End If

            objSchema.TableName = "ADV_ADVERTISEMENT_CONTACT"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' KeyPosition = 1 appears only on this property, so it is the schema's single key
            ' column, and it is the same name Fill(id) filters on.
            objProperty = New LongValuePropertyInfo With _
            { _
               .Name = "AdvertisingAdvertisementContactId", _
               .ColumnName = "ADV_ADVERTISEMENT_CONTACT_ID", _
               .Type = GetType(Long), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Advertising Advertisement Contact Id", _
               .IsValueType = True, _
               .KeyPosition = 1, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "NUMERIC_ID", _
               .AccessModifier = AccessModifiers.Public _
            }
            ' The range of plus or minus eighteen nines fits inside Long, whose limit is about
            ' 9.22 × 10^18, so these bounds never overflow.
            DirectCast(objProperty, LongValuePropertyInfo).MinValue = -999999999999999999
            DirectCast(objProperty, LongValuePropertyInfo).MaxValue = 999999999999999999
            objSchema.Add(objProperty)
            ' This property uses the same numeric type and range as the key but has no
            ' KeyPosition, so it is an ordinary value column.
            objProperty = New LongValuePropertyInfo With _
            { _
               .Name = "AdvertisementId", _
               .ColumnName = "ADVERTISEMENT_ID", _
               .Type = GetType(Long), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Advertisement Id", _
               .IsValueType = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "NUMERIC_ID", _
               .AccessModifier = AccessModifiers.Public _
            }
            DirectCast(objProperty, LongValuePropertyInfo).MinValue = -999999999999999999
            DirectCast(objProperty, LongValuePropertyInfo).MaxValue = 999999999999999999
            objSchema.Add(objProperty)
            ' Each string property below follows the same pattern: MinLength 0 allows an empty
            ' string, MaxLength gives that column's limit (80 here, 100 or 20 for the others), and
            ' the capitalization rule is set on the property.
            objProperty = New StringValuePropertyInfo With _
            { _
               .Name = "ContactName", _
               .ColumnName = "CONTACT_NAME", _
               .Type = GetType(String), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Contact Name", _
               .IsValueType = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "FULL_NAME", _
               .AccessModifier = AccessModifiers.Public _
            }
            DirectCast(objProperty, StringValuePropertyInfo).MinLength = 0
            DirectCast(objProperty, StringValuePropertyInfo).MaxLength = 80
            DirectCast(objProperty, StringValuePropertyInfo).Capitalization = CapitalizationRuleEnum.ProperCase
            objSchema.Add(objProperty)
            objProperty = New StringValuePropertyInfo With _
            { _
               .Name = "ContactPhone", _
               .ColumnName = "CONTACT_PHONE", _
               .Type = GetType(String), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Contact Phone", _
               .IsValueType = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "EMAIL_ADDRESS", _
               .AccessModifier = AccessModifiers.Public _
            }
            DirectCast(objProperty, StringValuePropertyInfo).MinLength = 0
            DirectCast(objProperty, StringValuePropertyInfo).MaxLength = 100
            DirectCast(objProperty, StringValuePropertyInfo).Capitalization = CapitalizationRuleEnum.ProperCase
            objSchema.Add(objProperty)
            objProperty = New StringValuePropertyInfo With _
            { _
               .Name = "ContactFax", _
               .ColumnName = "CONTACT_FAX", _
               .Type = GetType(String), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Contact Fax", _
               .IsValueType = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "EMAIL_ADDRESS", _
               .AccessModifier = AccessModifiers.Public _
            }
            DirectCast(objProperty, StringValuePropertyInfo).MinLength = 0
            DirectCast(objProperty, StringValuePropertyInfo).MaxLength = 100
            DirectCast(objProperty, StringValuePropertyInfo).Capitalization = CapitalizationRuleEnum.ProperCase
            objSchema.Add(objProperty)
            objProperty = New StringValuePropertyInfo With _
            { _
               .Name = "ContactEmailAddress", _
               .ColumnName = "CONTACT_EMAIL_ADDRESS", _
               .Type = GetType(String), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Contact Email Address", _
               .IsValueType = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "EMAIL_ADDRESS", _
               .AccessModifier = AccessModifiers.Public _
            }
            DirectCast(objProperty, StringValuePropertyInfo).MinLength = 0
            DirectCast(objProperty, StringValuePropertyInfo).MaxLength = 100
            DirectCast(objProperty, StringValuePropertyInfo).Capitalization = CapitalizationRuleEnum.ProperCase
            objSchema.Add(objProperty)
            objProperty = New StringValuePropertyInfo With _
            { _
               .Name = "ContactComments", _
               .ColumnName = "CONTACT_COMMENTS", _
               .Type = GetType(String), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Contact Comments", _
               .IsValueType = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "COMMENTS_SHORT", _
               .AccessModifier = AccessModifiers.Public _
            }
            DirectCast(objProperty, StringValuePropertyInfo).MinLength = 0
            DirectCast(objProperty, StringValuePropertyInfo).MaxLength = 100
            DirectCast(objProperty, StringValuePropertyInfo).Capitalization = CapitalizationRuleEnum.ProperCase
            objSchema.Add(objProperty)
            ' AddedBy and ChangedBy map to the ADDOPER and MODOPER columns and are capped at 20
            ' characters.
            objProperty = New StringValuePropertyInfo With _
            { _
               .Name = "AddedBy", _
               .ColumnName = "ADDOPER", _
               .Type = GetType(String), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Added By", _
               .IsValueType = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "USER_ID", _
               .AccessModifier = AccessModifiers.Public _
            }
            DirectCast(objProperty, StringValuePropertyInfo).MinLength = 0
            DirectCast(objProperty, StringValuePropertyInfo).MaxLength = 20
            DirectCast(objProperty, StringValuePropertyInfo).Capitalization = CapitalizationRuleEnum.ProperCase
            objSchema.Add(objProperty)
            ' Unlike ChangedOn further down, AddedOn gets a default value.
            objProperty = New DateValuePropertyInfo With _
            { _
               .Name = "AddedOn", _
               .ColumnName = "ADDDATE", _
               .Type = GetType(DateTime), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Added On", _
               .IsValueType = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "datetime", _
               .AccessModifier = AccessModifiers.Public _
            }
            ' .Date removes the time of day, so a server time of 15:42 gives that same day at
            ' 00:00. The value is read once, while the schema is built, not each time a record is
            ' created.
            DirectCast(objProperty, DateValuePropertyInfo).DefaultValue = App.ServerDateTime.Date
            objSchema.Add(objProperty)
            objProperty = New StringValuePropertyInfo With _
            { _
               .Name = "ChangedBy", _
               .ColumnName = "MODOPER", _
               .Type = GetType(String), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Changed By", _
               .IsValueType = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "USER_ID", _
               .AccessModifier = AccessModifiers.Public _
            }
            DirectCast(objProperty, StringValuePropertyInfo).MinLength = 0
            DirectCast(objProperty, StringValuePropertyInfo).MaxLength = 20
            DirectCast(objProperty, StringValuePropertyInfo).Capitalization = CapitalizationRuleEnum.ProperCase
            objSchema.Add(objProperty)
            ' No DefaultValue is set here, so ChangedOn has no schema default.
            objProperty = New DateValuePropertyInfo With _
            { _
               .Name = "ChangedOn", _
               .ColumnName = "MODDATE", _
               .Type = GetType(DateTime), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Changed On", _
               .IsValueType = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "datetime", _
               .AccessModifier = AccessModifiers.Public _
            }
            objSchema.Add(objProperty)
            ' ConcurrencyId defaults to 0 and is limited to the range 0 through 999999999999
            ' (twelve nines), so negative values fall outside the schema range.
            objProperty = New LongValuePropertyInfo With _
            { _
               .Name = "ConcurrencyId", _
               .ColumnName = "CONCURRENCY_ID", _
               .Type = GetType(Long), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Concurrency Id", _
               .IsValueType = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "CONCURRENCY_ID", _
               .AccessModifier = AccessModifiers.Public _
            }
            DirectCast(objProperty, LongValuePropertyInfo).DefaultValue = 0
            DirectCast(objProperty, LongValuePropertyInfo).MinValue = 0
            DirectCast(objProperty, LongValuePropertyInfo).MaxValue = 999999999999
            objSchema.Add(objProperty)
            ' This is the only code-typed property. Its values are resolved through the
            ' AppCodeLookup lookup rather than stored as free text, and it leaves
            ' IsNumberGeneratedUpfront unset, unlike the others.
            objProperty = New CodePropertyInfo With _
            { _
               .LookupType = LookupEnums.LookupConfigType.None, _
               .LookupName = "AppCodeLookup", _
               .Name = "ContactTypeCode", _
               .ColumnName = "CONTACT_TYPE_CODE", _
               .Type = GetType(String), _
               .PropertyType = PropertyTypeEnum.Code, _
               .Caption = "Contact Type Code", _
               .IsValueType = True, _
               .Unicode = False, _
               .TypeRef = "CODE_CODE", _
               .AccessModifier = AccessModifiers.Public _
            }
            ' The Subsystem "ADV" and Type "CONTACT_TYPE" parameters narrow the lookup to one code
            ' set. The third argument is passed as False for both.
            DirectCast(objProperty, CodePropertyInfo).Parameters.Add(New CodeParameter("Subsystem", "ADV", False))
            DirectCast(objProperty, CodePropertyInfo).Parameters.Add(New CodeParameter("Type", "CONTACT_TYPE", False))
            objSchema.Add(objProperty)

            ' The schema takes effect only once it is added to Schemas. Until then, none of the
            ' properties above are visible to the collection.
            Me.Schemas.Add(objSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

#End Region

        ''' <summary>
        ''' Descriptors come from the concrete item type that App resolves, not from the interface.
        ''' If that type or one of its base types exposes a public shared PropertyDescriptors
        ''' method, FlattenHierarchy lets GetMethod find it and the method's result is used.
        ''' Otherwise, TypeDescriptor.GetProperties reflects over the resolved type.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim objType As Type = App.GetAPITypeForInterface(GetType(AdvertisementContact))
            Dim objMethodInfo As MethodInfo = objType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)

            If objMethodInfo Is Nothing Then
                Return TypeDescriptor.GetProperties(objType)
            Else
                ' The method is shared, so Invoke gets Nothing as its target and no arguments. Any
                ' exception thrown inside it comes back wrapped in a TargetInvocationException.
                Return CType(objMethodInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

    End Class
End Namespace
