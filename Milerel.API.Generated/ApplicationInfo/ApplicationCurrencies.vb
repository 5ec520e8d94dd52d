' Holds a typed collection of application currency records mapped to the APP_CURRENCY table.
' InitializeClass records the collection and item interface types and resolves their concrete API
' types through [Global].App. InitializeSchema then builds the column mappings that describe each
' record and registers them in Schemas. The query methods Find and FindAll search the collection
' returned by Expand rather than the current list, and Fill(CurrencyCode) narrows the shared
' Filter before calling the base Fill. Most other members forward to BusinessObjectCollection and
' cast the result to the currency types.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace ApplicationInfo
    ''' <summary>
    ''' Serializable lets instances be serialized by the runtime, and ListBindable marks the
    ''' collection as usable as a list data source in designers and data binding.
    ''' </summary>
    <Serializable(), System.ComponentModel.Description("ApplicationCurrencies"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)>
    Public Class ApplicationCurrencies
        Inherits BusinessObjectCollection

#Region " Class Member Declarations "
        ''' <summary>
        ''' One shared logger serves every instance; each member writes entry, exit or execution
        ''' messages to it at Debug level.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region
#Region " Constructors "
        ''' <summary>
        ''' Parameterless constructor; each of these constructors adds no state of its own and
        ''' forwards its arguments to the matching base constructor.
        ''' </summary>
        Public Sub New()
            MyBase.new()
        End Sub
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' Serialization constructor that deserialization calls; it passes the info and context
        ''' straight to the base class so the base does the rebuilding.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

        ' ******************************************************************************
        ' InitializeClass
        '
        ' ******************************************************************************
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name that is already set is kept, and only an empty name is replaced with the
            ' class name; Length is read directly, so Name is expected to be non-Nothing here.
            If Me.Name.Length = 0 Then Me.Name = "ApplicationCurrencies"
            MilerelNameSpace = TIMSS.Enumerations.NamespaceEnum.CustomerInfo
            ' _List holds the interface type, and _ListType holds the concrete type registered for
            ' it; InitializeSchema falls back to _List.FullName, so it relies on this assignment.
            _List = GetType(ApplicationCurrencies)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            ' The item type is resolved the same way, giving both the declared item type and the
            ' concrete type that implements it.
            _Item = GetType(ApplicationCurrency)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Shadows the base indexer so callers receive ApplicationCurrency without casting. An
        ''' out-of-range index returns Nothing instead of throwing: with Count = 3, indexes 0 to 2
        ''' return items, while -1 and 3 both return Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationCurrency
            Get
                If nIndex >= 0 And nIndex < Count Then
                    ' CType raises InvalidCastException if the stored element cannot be converted
                    ' to ApplicationCurrency.
                    Return CType(MyBase.Item(nIndex), ApplicationCurrency)
                End If
                Return Nothing
            End Get
        End Property

        ' ******************************************************************************
        ' Find
        '
        ' ******************************************************************************
        Public Function Find(ByVal Match As Predicate(Of ApplicationCurrency)) As ApplicationCurrency
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationCurrency))")
            ' A missing predicate is rejected before Expand runs, so a bad call causes no
            ' expansion work.
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If

            ' The search runs over the collection that Expand returns, not over the current list
            ' directly.
            Dim objs As ApplicationCurrencies = Me.Expand()

            ' Returns the first element, in enumeration order, for which Match is true, or Nothing
            ' when no element matches or the expanded collection is empty.
            Return (From obj In objs Where Match(obj) Select CType(obj, ApplicationCurrency)).FirstOrDefault
        End Function

        ' ******************************************************************************
        ' FindAll
        '
        ' ******************************************************************************
        Public Function FindAll(ByVal Match As Predicate(Of ApplicationCurrency)) As List(Of ApplicationCurrency)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationCurrency))")
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If

            ' As in Find, matching is done against the expanded collection.
            Dim objs As ApplicationCurrencies = Me.Expand()

            ' The result is always a new list: it is empty when nothing matches and is never
            ' Nothing. Adding or removing entries in it does not change this collection's
            ' membership.
            Dim result As List(Of ApplicationCurrency) = (From obj In objs Where Match(obj) Select CType(obj, ApplicationCurrency)).ToList()

            Return result
        End Function

        ' ******************************************************************************
        ' Expand
        '
        ' ******************************************************************************
        Public Shadows Function Expand() As ApplicationCurrencies
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' Shadows the base Expand only to narrow its return type; the cast throws if the base
            ' returns an object that is not an ApplicationCurrencies.
            Return CType(MyBase.Expand(), ApplicationCurrencies)
        End Function

        ' ******************************************************************************
        ' Expand
        '
        ' ******************************************************************************
        Public Shadows Function Expand(ByVal newFilter As Filter) As ApplicationCurrencies
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            ' Passes the caller's filter to the base Expand and casts the result back to this
            ' collection type.
            Return CType(MyBase.Expand(newFilter), ApplicationCurrencies)
        End Function

        ' ******************************************************************************
        ' Expand
        '
        ' ******************************************************************************
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationCurrencies
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag goes to the base unchanged, so how it combines the new rows with
            ' existing ones is decided there.
            Return CType(MyBase.Expand(newFilter, append), ApplicationCurrencies)
        End Function

        ' ******************************************************************************
        ' Fill
        '
        ' ******************************************************************************
        Public Overridable Overloads Sub Fill(ByVal CurrencyCode As String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CurrencyCode As String)")
            ' Order matters here: the shared Filter is reset first, so criteria left over from an
            ' earlier Fill do not combine with the currency code. The single condition is then
            ' added, and the base Fill runs against it.
            Filter.Reset()
            Filter.Add("CurrencyCode", CurrencyCode)
            Fill()
        End Sub


        ' ******************************************************************************
        ' Add
        '
        ' ******************************************************************************
        Public Overridable Shadows Function Add(ByVal Item As ApplicationInfo.ApplicationCurrency) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationCurrency)")
            ' The index is computed as Count - 1 after the base add, which treats the new item as
            ' appended at the end. For example, if Count is 4 after adding, the method returns 3.
            MyBase.Add(Item)
            Return Count - 1
        End Function

        ' ******************************************************************************
        ' Add
        '
        ' ******************************************************************************
        Public Overridable Shadows Function Add() As ApplicationCurrency
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base creates and inserts the new item; the cast exposes it as
            ' ApplicationCurrency so the caller can set its values.
            Return CType(MyBase.Add(), ApplicationCurrency)
        End Function

        ' ******************************************************************************
        ' Remove
        '
        ' ******************************************************************************
        Public Overridable Shadows Sub Remove(ByVal Item As ApplicationInfo.ApplicationCurrency)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationCurrency)")
            ' Forwards to the base Remove; the typed parameter only restricts what callers can
            ' pass.
            MyBase.Remove(Item)
        End Sub

        ' ******************************************************************************
        ' InitializeSchema
        '
        ' ******************************************************************************
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim Schema As New Schema
            ' Both optional arguments act as overrides. A Nothing or empty value falls back to the
            ' defaults, which are the collection type's full name and the caption "Application
            ' Currency".
            If Not String.IsNullOrEmpty(strFullName) Then
                Schema.Name = strFullName
            Else
                Schema.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                Schema.ItemCaption = strItemCaption
            Else
                Schema.ItemCaption = "Application Currency"
            End If

            ' Every property added below maps to a column of this table through its ColumnName.
            Schema.TableName = "APP_CURRENCY"

            Schema.UsePrimarySearchGroup = True
            Schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' Audit column for the creating user: it is required, and the mapped value is limited
            ' to 20 characters.
            Dim AddedBy As New StringValuePropertyInfo With { _
                .Name = "AddedBy", _
                .ColumnName = "ADDOPER", _
                .Type = GetType(String), _
                .PropertyType = PropertyTypeEnum.Value, _
                .Caption = "Added by", _
                .IsValueType = True, _
                .IsRequired = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "USER_ID", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                .MaxLength = 20 _
            }
            Schema.Add(AddedBy)

            ' Creation timestamp, typed as DateTime; unlike AddedBy it is not marked required.
            Dim AddedOn As New DateValuePropertyInfo With { _
                .Name = "AddedOn", _
                .ColumnName = "ADDDATE", _
                .Type = GetType(DateTime), _
                .PropertyType = PropertyTypeEnum.Value, _
                .Caption = "Added on", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "datetime", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
            }
            Schema.Add(AddedOn)

            Dim CCPCurrencyCode As New StringValuePropertyInfo With { _
                .Name = "CCPCurrencyCode", _
                .ColumnName = "CCP_CURRENCY_CODE", _
                .Type = GetType(String), _
                .PropertyType = PropertyTypeEnum.Value, _
                .Caption = "CCP Currency Code", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "CURRENCY", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                .MinLength = 0, _
                .MaxLength = 6 _
            }
            Schema.Add(CCPCurrencyCode)

            ' The modification audit pair mirrors the Added pair with the same 20-character limit,
            ' but neither ChangedBy nor ChangedOn is marked required.
            Dim ChangedBy As New StringValuePropertyInfo With { _
                .Name = "ChangedBy", _
                .ColumnName = "MODOPER", _
                .Type = GetType(String), _
                .PropertyType = PropertyTypeEnum.Value, _
                .Caption = "Modified by", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "USER_ID", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                .MaxLength = 20 _
            }
            Schema.Add(ChangedBy)

            Dim ChangedOn As New DateValuePropertyInfo With { _
                .Name = "ChangedOn", _
                .ColumnName = "MODDATE", _
                .Type = GetType(DateTime), _
                .PropertyType = PropertyTypeEnum.Value, _
                .Caption = "Modified on", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "datetime", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
            }
            Schema.Add(ChangedOn)

            ' The allowed range for ConcurrencyId runs from 0 to 999999999999, which is twelve
            ' nines.
            Dim ConcurrencyId As New LongValuePropertyInfo With { _
                .Name = "ConcurrencyId", _
                .ColumnName = "CONCURRENCY_ID", _
                .Type = GetType(Long), _
                .PropertyType = PropertyTypeEnum.Value, _
                .Caption = "Concurrency ID", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "CONCURRENCY_ID", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                .MinValue = 0, _
                .MaxValue = 999999999999 _
            }
            Schema.Add(ConcurrencyId)

            ' CurrencyCode is the only property given a KeyPosition, so it alone forms the key. It
            ' is required, limited to 6 characters, and read-only on update, so an existing
            ' record's code cannot be changed through an update. It is also the column that
            ' Fill(CurrencyCode) filters on.
            Dim CurrencyCode As New StringValuePropertyInfo
            With CurrencyCode
                .Name = "CurrencyCode"
                .ColumnName = "CURRENCY_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Currency"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CURRENCY"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 6
            End With
            Schema.Add(CurrencyCode)

            ' CurrencyNumber is stored as a string of up to 6 characters rather than as a number.
            Dim CurrencyNumber As New StringValuePropertyInfo With { _
                .Name = "CurrencyNumber", _
                .ColumnName = "CURRENCY_NUMBER", _
                .Type = GetType(String), _
                .PropertyType = PropertyTypeEnum.Value, _
                .Caption = "Currency Number", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "varchar", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                .MaxLength = 6 _
            }
            Schema.Add(CurrencyNumber)

            ' CurrencyPrecision defaults to 2 and is bounded to the range 0 to 2, so 2 is also the
            ' largest accepted value.
            Dim CurrencyPrecision As New DecimalValuePropertyInfo With { _
                .Name = "CurrencyPrecision", _
                .ColumnName = "CURRENCY_PRECISION", _
                .Type = GetType(Decimal), _
                .PropertyType = PropertyTypeEnum.Value, _
                .Caption = "Precision", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "numeric", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                .DefaultValue = 2, _
                .MinValue = 0, _
                .MaxValue = 2 _
            }
            Schema.Add(CurrencyPrecision)

            Dim CurrencySymbol As New StringValuePropertyInfo With { _
                .Name = "CurrencySymbol", _
                .ColumnName = "CURRENCY_SYMBOL", _
                .Type = GetType(String), _
                .PropertyType = PropertyTypeEnum.Value, _
                .Caption = "Currency Symbol", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "varchar", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                .MaxLength = 6 _
            }
            Schema.Add(CurrencySymbol)

            ' Description is limited to 50 characters, the longest of the string columns here.
            Dim Description As New StringValuePropertyInfo With { _
                .Name = "Description", _
                .ColumnName = "DESCR", _
                .Type = GetType(String), _
                .PropertyType = PropertyTypeEnum.Value, _
                .Caption = "Description", _
                .IsValueType = True, _
                .IsNumberGeneratedUpfront = False, _
                .Unicode = False, _
                .TypeRef = "varchar", _
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                .MaxLength = 50 _
            }
            Schema.Add(Description)

            ' The schema is registered only after every property has been added, so the entry in
            ' Schemas arrives complete.
            Schemas.Add(Schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Works with the concrete business-object type that implements ApplicationCurrency,
            ' not with the interface itself.
            Dim ApplicationCurrencyBO As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationCurrency))
            ' FlattenHierarchy lets the lookup find a public static PropertyDescriptors method
            ' declared on a base class of the concrete type, not only one declared on the type
            ' itself.
            Dim m As System.Reflection.MethodInfo = ApplicationCurrencyBO.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
            ' When no such static method exists, TypeDescriptor supplies the type's default
            ' property descriptors.
            If m Is Nothing Then
                ' No method implemented, get default property descriptors for type
                Return System.ComponentModel.TypeDescriptor.GetProperties(ApplicationCurrencyBO)
            Else
                ' The method is invoked as static with no arguments, so a matching method is
                ' expected to take no parameters; otherwise reflection throws when it is invoked.
                Return CType(m.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

    End Class
End Namespace
