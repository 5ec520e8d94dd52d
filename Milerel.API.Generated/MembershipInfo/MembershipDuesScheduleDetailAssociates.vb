' Holds a typed, bindable list of membership dues schedule detail associate records on top of the
' shared business-object collection. InitializeClass records the declared list and item types and
' the concrete types the application maps them to, and InitializeSchema describes the backing
' table and its columns. ScheduleId, BasisFrom and AssociateClassCode form the key in positions 1
' to 3, and Fill filters on exactly those three before loading. Find and FindAll call Expand first
' and then test each item in memory with the caller's predicate. Most members log a debug line and
' then hand the real work to the base collection, casting the result back to the typed item or
' list.
#Region "U.S. Deliverables Only  - DO NOT TRANSLATE TEXT"

#Region "Import Statements "
Imports System
Imports System.ComponentModel
Imports System.Linq
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports TIMSS.Enumerations

Imports Milerel.API.Core

#End Region


Namespace MembershipInfo

    ''' <summary>
    ''' Serializable works together with the SerializationInfo constructor below, and the Bindable
    ''' and ListBindable attributes let data-binding consumers treat the collection as a bindable
    ''' list.
    ''' </summary>
    <System.Serializable(),
     Description("MembershipDuesScheduleDetailAssociates"),
     Bindable(True),
     ComponentModel.ListBindable(True)>
    Public Class MembershipDuesScheduleDetailAssociates
        Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' Shared by all instances of the class, so every debug trace from this collection goes to
        ''' the one class-named logger.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()


#Region "Constructors"

        ''' <summary>
        ''' Leaves all setup to the base defaults, so Name may start empty and InitializeClass then
        ''' supplies the default name.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit straight to the base, which keeps
        ''' them as context for later loads.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Builds the collection as a named child of an existing business object. A non-empty Name
        ''' given here survives InitializeClass unchanged.
        ''' </summary>
        Public Sub New(Name As String, ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Lets the serialization machinery rebuild the collection from stored data. Every field is
        ''' restored by the base constructor.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region


        ''' <summary>
        ''' Name is overwritten only when it is empty, so a name set by a constructor is kept. Name
        ''' must not be Nothing here, because its Length is read directly.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            If Name.Length = 0 Then Name = "MembershipDuesScheduleDetailAssociates"
            MilerelNamespace = NamespaceEnum.MembershipInfo

            ' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever
            ' concrete types GetAPITypeForInterface maps them to for this application.
            ' InitializeSchema later reads _List.FullName, so this method has to run before it.
            _List = GetType(MembershipDuesScheduleDetailAssociates)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(MembershipDuesScheduleDetailAssociate)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub


        ''' <summary>
        ''' An index outside the range returns Nothing instead of throwing. For example, with Count
        ''' = 3, both 3 and -1 give Nothing, while 2 gives the last item cast to the typed item.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As MembershipDuesScheduleDetailAssociate
            Get
                If nIndex >= 0 And nIndex < Count Then
                    Return CType(MyBase.Item(nIndex), MembershipDuesScheduleDetailAssociate)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Rejects a null predicate up front. The search then runs over what Expand returns, not
        ''' over this instance's current contents, and yields the first match in list order, or
        ''' Nothing if nothing matches.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of MembershipDuesScheduleDetailAssociate)) As MembershipDuesScheduleDetailAssociate
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of MembershipDuesScheduleDetailAssociate))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim oList As MembershipDuesScheduleDetailAssociates = Expand()

            ' Each element is passed to Match as the typed item, so the expanded list is expected
            ' to hold only MembershipDuesScheduleDetailAssociate objects, and any other element
            ' type would fail that conversion.
            Return (From obj As Milerel.API.Core.BusinessObject In oList
                Where Match(obj)
                    Select CType(obj, MembershipDuesScheduleDetailAssociate)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Works like Find but keeps every match in list order. When nothing matches it returns an
        ''' empty list, not Nothing.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of MembershipDuesScheduleDetailAssociate)) As List(Of MembershipDuesScheduleDetailAssociate)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of MembershipDuesScheduleDetailAssociate))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim oList As MembershipDuesScheduleDetailAssociates = Expand()

            Return (From obj As Milerel.API.Core.BusinessObject In oList
                Where Match(obj)
                    Select CType(obj, MembershipDuesScheduleDetailAssociate)).ToList
        End Function

        ''' <summary>
        ''' Forwards to the base Expand and casts the result back to this collection type, so
        ''' callers such as Find get typed access without casting it themselves.
        ''' </summary>
        Public Overloads Function Expand() As MembershipDuesScheduleDetailAssociates
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), MembershipDuesScheduleDetailAssociates)
        End Function

        ''' <summary>
        ''' Passes the new filter through to the base Expand. The returned collection is cast to
        ''' this type in the same way as the parameterless overload.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter) As MembershipDuesScheduleDetailAssociates
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), MembershipDuesScheduleDetailAssociates)
        End Function

        ''' <summary>
        ''' The append flag is handed to the base unchanged, so how it combines the new results with
        ''' the existing ones is decided there.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As MembershipDuesScheduleDetailAssociates
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), MembershipDuesScheduleDetailAssociates)
        End Function

        ''' <summary>
        ''' Reset clears any earlier criteria so they don't combine with these three. The three
        ''' entries match the key columns in positions 1 to 3 of the schema. BasisFrom goes through
        ''' CStr, which formats it with the current culture, so 12.5D becomes "12.5" under a
        ''' period-decimal culture and "12,5" under a comma-decimal one. The parameterless Fill then
        ''' loads using this filter.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal ScheduleId As String, ByVal BasisFrom As Decimal, ByVal AssociateClassCode As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal ScheduleId As String,ByVal BasisFrom As Decimal,ByVal AssociateClassCode As String)")
            Filter.Reset()
            Filter.Add("ScheduleId", ScheduleId)
            Filter.Add("BasisFrom", CStr(BasisFrom))
            Filter.Add("AssociateClassCode", AssociateClassCode)

            Fill()
        End Sub

        ''' <summary>
        ''' Returns Count - 1 after the base add, which is the new item's index only if the base
        ''' appends at the end. Adding to a list of 2 items returns 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As Milerel.API.Generated.MembershipInfo.MembershipDuesScheduleDetailAssociate) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As MembershipInfo.MembershipDuesScheduleDetailAssociate)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' The base creates and inserts a new item, and this overload only casts it to the typed
        ''' item for the caller.
        ''' </summary>
        Public Overridable Overloads Function Add() As MembershipDuesScheduleDetailAssociate
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), MembershipDuesScheduleDetailAssociate)
        End Function

        ''' <summary>
        ''' Shadows hides the base Remove when the call is made through this type, and limits the
        ''' argument to the typed item before forwarding it.
        ''' </summary>
        Public Overridable Shadows Sub Remove(ByVal Item As MembershipDuesScheduleDetailAssociate)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As MembershipInfo.MembershipDuesScheduleDetailAssociate)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Builds one Schema that maps each property to a column, with its type, caption, length or
        ''' value limits and key position, and then registers it. The optional arguments replace the
        ''' default name and caption only when they are non-empty.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim oSchema As New Schema
            ' Passing "" or Nothing falls back to _List.FullName, the full type name recorded in
            ' InitializeClass.
            oSchema.Name = If(String.IsNullOrEmpty(strFullName), _List.FullName, strFullName)
            oSchema.ItemCaption = If(String.IsNullOrEmpty(strItemCaption), "Membership Dues Schedule Detail Associate", strItemCaption)

            ' The schema maps to a table rather than to another database object type, and it is
            ' set to use the primary search group.
            oSchema.TableName = "MBR_DUES_SCHEDULE_DETAIL_ASSOCIATE"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            ' The audit field that records who created the row is required and limited to 20
            ' characters, and it is tied to the USER_ID type reference.
            Dim propAddedBy As New StringValuePropertyInfo() _
                        With {
                            .Name = "AddedBy",
                            .ColumnName = "ADDOPER",
                            .Type = GetType(System.String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Added By",
                            .IsValueType = True,
                            .IsRequired = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "USER_ID",
                            .AccessModifier = AccessModifiers.Protected,
                            .MinLength = 0,
                            .MaxLength = 20
                        }
            oSchema.Add(propAddedBy)

            ' DateTime.Today.Date is evaluated when this schema is built, so the default is the
            ' date on which the method ran, not the date on which a row is later added.
            Dim propAddedOn As New DateValuePropertyInfo() _
                        With {
                            .Name = "AddedOn",
                            .ColumnName = "ADDDATE",
                            .Type = GetType(System.DateTime),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Added On",
                            .IsValueType = True,
                            .IsRequired = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "datetime",
                            .AccessModifier = AccessModifiers.Protected,
                            .DefaultValue = System.DateTime.Today.Date
                        }
            oSchema.Add(propAddedOn)

            ' Key position 3. Marking it read-only on update means the value can be set when the
            ' row is inserted but not changed by an update.
            Dim propAssociateClassCode As New StringValuePropertyInfo()
            With propAssociateClassCode
                .Name = "AssociateClassCode"
                .ColumnName = "ASSOCIATE_CLASS_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Associate Class"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Protected
                .MinLength = 0
                .MaxLength = 24
            End With
            oSchema.Add(propAssociateClassCode)

            ' Whole number from 0 to 99999 that defaults to 0, so a new row allows no associates
            ' until it is set.
            Dim propAssociatesAllowed As New IntegerValuePropertyInfo() _
                        With {
                            .Name = "AssociatesAllowed",
                            .ColumnName = "ASSOCIATES_ALLOWED",
                            .Type = GetType(System.Int32),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Number Allowed",
                            .IsValueType = True,
                            .IsRequired = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "numeric",
                            .AccessModifier = AccessModifiers.Protected,
                            .DefaultValue = 0,
                            .MinValue = 0,
                            .MaxValue = 99999
                        }
            oSchema.Add(propAssociatesAllowed)

            ' Key position 2 and read-only on update. The range ±9999999999999.99 allows 13
            ' integer digits and 2 decimal places.
            Dim propBasisFrom As New DecimalValuePropertyInfo()
            With propBasisFrom
                .Name = "BasisFrom"
                .ColumnName = "BASIS_FROM"
                .Type = GetType(System.Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Basis From"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = AccessModifiers.Protected
                .MinValue = -9999999999999.99D
                .MaxValue = 9999999999999.99D
            End With
            oSchema.Add(propBasisFrom)

            ' This product field and the next two are optional, since they do not set IsRequired,
            ' and each is limited to 24 characters.
            Dim propCACParentProduct As New StringValuePropertyInfo() _
                        With {
                            .Name = "CACParentProduct",
                            .ColumnName = "CAC_PARENT_PRODUCT",
                            .Type = GetType(System.String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Member Group",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "PRODUCT_CODE",
                            .AccessModifier = AccessModifiers.Protected,
                            .MinLength = 0,
                            .MaxLength = 24
                        }
            oSchema.Add(propCACParentProduct)

            Dim propCACProductCode As New StringValuePropertyInfo() _
                        With {
                            .Name = "CACProductCode",
                            .ColumnName = "CAC_PRODUCT_CODE",
                            .Type = GetType(System.String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Product Code",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "PRODUCT_CODE",
                            .AccessModifier = AccessModifiers.Protected,
                            .MinLength = 0,
                            .MaxLength = 24
                        }
            oSchema.Add(propCACProductCode)

            Dim propCACRateStructure As New StringValuePropertyInfo() _
                        With {
                            .Name = "CACRateStructure",
                            .ColumnName = "CAC_RATE_STRUCTURE",
                            .Type = GetType(System.String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Rate Structure",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "CODE_CODE",
                            .AccessModifier = AccessModifiers.Protected,
                            .MinLength = 0,
                            .MaxLength = 24
                        }
            oSchema.Add(propCACRateStructure)

            ' Unlike AddedBy and AddedOn, the change-audit fields are optional and have no
            ' default, so a row that has never been updated can leave them unset.
            Dim propChangedBy As New StringValuePropertyInfo() _
                        With {
                            .Name = "ChangedBy",
                            .ColumnName = "MODOPER",
                            .Type = GetType(System.String),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Changed By",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "USER_ID",
                            .AccessModifier = AccessModifiers.Protected,
                            .MinLength = 0,
                            .MaxLength = 20
                        }
            oSchema.Add(propChangedBy)

            Dim propChangedOn As New DateValuePropertyInfo() _
                        With {
                            .Name = "ChangedOn",
                            .ColumnName = "MODDATE",
                            .Type = GetType(System.DateTime),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Changed On",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "datetime",
                            .AccessModifier = AccessModifiers.Protected
                        }
            oSchema.Add(propChangedOn)

            ' Required and defaulting to 0. Although the field is stored as Int64, it is limited
            ' to ±999999999999.
            Dim propConcurrencyId As New LongValuePropertyInfo() _
                        With {
                            .Name = "ConcurrencyId",
                            .ColumnName = "CONCURRENCY_ID",
                            .Type = GetType(System.Int64),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Concurrency Id",
                            .IsValueType = True,
                            .IsRequired = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "CONCURRENCY_ID",
                            .AccessModifier = AccessModifiers.Protected,
                            .DefaultValue = 0,
                            .MinValue = -999999999999,
                            .MaxValue = 999999999999
                        }
            oSchema.Add(propConcurrencyId)

            ' Uses the YES_NO type reference and defaults to False, so a new row does not create
            ' associate membership order lines unless the flag is set.
            Dim propCreateCACOrderLineFlag As New BooleanValuePropertyInfo() _
                        With {
                            .Name = "CreateCACOrderLineFlag",
                            .ColumnName = "CREATE_CAC_ORDER_LINE_FLAG",
                            .Type = GetType(System.Boolean),
                            .PropertyType = PropertyTypeEnum.Value,
                            .Caption = "Automatically Create Associate Memberships",
                            .IsValueType = True,
                            .IsNumberGeneratedUpfront = False,
                            .Unicode = False,
                            .TypeRef = "YES_NO",
                            .AccessModifier = AccessModifiers.Protected,
                            .DefaultValue = False
                        }
            oSchema.Add(propCreateCACOrderLineFlag)

            ' Organization and organization unit are required, read-only on update and at most 8
            ' characters. They have no KeyPosition, so Fill does not filter on them.
            Dim propOrganizationId As New StringValuePropertyInfo()
            With propOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Protected
                .MinLength = 0
                .MaxLength = 8
            End With
            oSchema.Add(propOrganizationId)

            Dim propOrganizationUnitId As New StringValuePropertyInfo()
            With propOrganizationUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Protected
                .MinLength = 0
                .MaxLength = 8
            End With
            oSchema.Add(propOrganizationUnitId)

            ' Key position 1, the first of the three columns that Fill filters on. It is limited
            ' to 12 characters and cannot change after insert.
            Dim propScheduleId As New StringValuePropertyInfo()
            With propScheduleId
                .Name = "ScheduleId"
                .ColumnName = "SCHEDULE_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Schedule Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Protected
                .MinLength = 0
                .MaxLength = 12
            End With
            oSchema.Add(propScheduleId)

            ' The finished schema becomes visible to the base collection only once it is added
            ' here, after all of its columns are in place.
            Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Resolves the concrete item type and looks for a public static PropertyDescriptors method
        ''' on it, including inherited ones through FlattenHierarchy. If such a method exists it is
        ''' invoked with no instance and no arguments. Otherwise the descriptors come from
        ''' TypeDescriptor.GetProperties on that type.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
            Dim type As Type = [Global].App.GetAPITypeForInterface(GetType(MembershipDuesScheduleDetailAssociate))
            Dim method = type.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or
                Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)

            If method Is Nothing Then
                Return ComponentModel.TypeDescriptor.GetProperties(type)
            Else
                Return DirectCast(method.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

    End Class

End Namespace

#End Region
