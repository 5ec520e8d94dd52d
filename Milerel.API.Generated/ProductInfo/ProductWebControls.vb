' Defines a typed collection of ProductWebControl items and a schema that maps each item to the
' PRODUCT_WEB_CONTROL table. InitializeClass records the collection and item interface types and
' the concrete API types that [Global].App maps them to. InitializeSchema then builds a single
' Schema whose name falls back to _List.FullName, so it relies on InitializeClass having set _List
' first. The typed Item, Find, FindAll, Expand, Add and Remove members wrap base collection calls
' and cast their results to ProductWebControl or ProductWebControls. Fill(ProductId) narrows the
' filter to one product before loading, and the shared PropertyDescriptors method returns item
' property metadata for data binding by reflecting on the mapped item type.
#Region "Option Statements"

Option Strict On
Option Explicit On
Option Infer On

#End Region

#Region "Imports statements"

Imports Microsoft.VisualBasic
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core

#End Region

Namespace ProductInfo

    ''' <summary>
    ''' The component-model attributes mark the class as bindable and as a list source for .NET data
    ''' binding and designers. Serializable lets the runtime serialize instances and goes with the
    ''' SerializationInfo constructor further down.
    ''' </summary>
    <Serializable>
    <Description("ProductWebControls")>
    <Bindable(True)>
    <ListBindable(True)>
    Public Class ProductWebControls
        Inherits Milerel.API.Core.BusinessObjectCollection
        ''' <summary>
        ''' One logger is shared by all instances and created once for the class. InitializeClass
        ''' and InitializeSchema log the message alone. The other methods also pass
        ''' Me.BusinessContext with each Debug entry.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors and Initialization"

        ''' <summary>
        ''' Parameterless constructor; all construction is left to the base class.
        ''' </summary>
        Public Sub New()

            MyBase.New()

        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization-unit identifiers unchanged to the base
        ''' constructor. This class keeps no copy of them.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)

            MyBase.New(UserId, OrgId, OrgUnitId)

        End Sub

        ''' <summary>
        ''' Creates the collection under a name and a parent business object, both handed to the
        ''' base unchanged. A non-empty name given here survives InitializeClass, which replaces the
        ''' name only when it is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)

            MyBase.New(Name, ParentObject)

        End Sub

        ''' <summary>
        ''' This constructor has the signature .NET serialization uses when restoring ISerializable
        ''' types. The stored state is read entirely by the base constructor.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)

            MyBase.New(info, context)

        End Sub

        ''' <summary>
        ''' Sets up the type information the rest of the class relies on. _List and _Item hold the
        ''' collection and item interface types, and _ListType and _ItemType hold the concrete types
        ''' that [Global].App maps those interfaces to. InitializeSchema reads _List.FullName when
        ''' no full name is passed, so this setup has to run before the schema is built.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Only an empty name is replaced. A collection built with the name "Links" keeps it,
            ' and one with "" becomes "ProductWebControls". Name is read through .Length directly,
            ' so it must not be Nothing at this point.
            If Me.Name.Length = 0 Then Me.Name = "ProductWebControls"
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo
            _List = GetType(ProductWebControls)
            ' The concrete list type is looked up at runtime from the interface, so it may differ
            ' from ProductWebControls itself. PropertyDescriptors uses the same lookup for the
            ' item interface.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(ProductWebControl)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region "Properties"
        ''' <summary>
        ''' Typed indexer that returns Nothing for an out-of-range index instead of throwing. With
        ''' Count = 3, indexes 0 to 2 return items and 3 or -1 return Nothing, so callers must test
        ''' the result for Nothing. The element comes from MyBase.Item through DirectCast, which
        ''' throws InvalidCastException if the stored object is not a ProductWebControl.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ProductWebControl
            Get

                ' Both bounds are needed. With Count = 3, nIndex = 3 passes the first test and
                ' fails the second, and nIndex = -1 fails the first. And does not short-circuit,
                ' so both comparisons are always evaluated.
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    Return DirectCast(MyBase.Item(nIndex), ProductWebControl)
                Else
                    Return Nothing
                End If

            End Get
        End Property

#End Region

#Region "Methods"
        ''' <summary>
        ''' Search for the first item in the collection which matches the specified criteria.
        ''' </summary>
        ''' <param name="Match">Search criteria</param>
        ''' <returns>The first ProductWebControl which matches the criteria.</returns>
        ''' <exception cref="ArgumentNullException">Returned if the Match predicate is null</exception>
        ''' <remarks>Based on the List(OF T).Find method.</remarks>
        Public Function Find(ByVal Match As Predicate(Of ProductWebControl)) As ProductWebControl
            ' The entry is logged before validation, so a call with a Nothing predicate still
            ' leaves a Debug line before the exception is raised.
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ProductWebControl))")
            ' The null check runs before Expand, so a missing predicate raises
            ' ArgumentNullException without Expand ever being called.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' The search runs over the collection that Expand returns, not over Me directly, so
            ' the candidates are whatever that call yields.
            Dim oExpandedColl As ProductWebControls = Me.Expand()
            ' Each element is cast to ProductWebControl and passed to Match in collection order.
            ' FirstOrDefault stops at the first True and returns Nothing when nothing matches or
            ' the expanded collection is empty. For items A, B and C where only B and C match, B
            ' is returned and C is never tested.
            Return (From obj As Milerel.API.Core.BusinessObject In oExpandedColl Where Match(CType(obj, ProductWebControl)) Select CType(obj, ProductWebControl)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Search for all items in the collection which match the specified criteria.
        ''' </summary>
        ''' <param name="Match">Search criteria</param>
        ''' <returns>A list of ProductWebControls which match the criteria.</returns>
        ''' <exception cref="ArgumentNullException">Returned if the Match predicate is null</exception>
        ''' <remarks>Based on the List(OF T).FindAll method.</remarks>
        Public Function FindAll(ByVal Match As Predicate(Of ProductWebControl)) As List(Of ProductWebControl)
            ' As in Find, the entry is logged before the predicate is checked.
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ProductWebControl))")
            ' A Nothing predicate is rejected before any expansion takes place.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' As in Find, the predicate is applied to the expanded collection rather than to Me.
            Dim oExpandedColl As ProductWebControls = Me.Expand()
            ' ToList runs the predicate over every element and copies the matches, in collection
            ' order, into a new List. With no matches the result is an empty list, never Nothing.
            ' Adding to or removing from the returned list does not change which items this
            ' collection holds.
            Return (From obj As Milerel.API.Core.BusinessObject In oExpandedColl Where Match(CType(obj, ProductWebControl)) Select CType(obj, ProductWebControl)).ToList()
        End Function

        ''' <summary>
        ''' Shadows hides the base Expand so callers get a ProductWebControls without casting.
        ''' DirectCast throws InvalidCastException if the base returns an object of another type,
        ''' and passes Nothing through as Nothing.
        ''' </summary>
        Public Shadows Function Expand() As ProductWebControls
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand(), ProductWebControls)
        End Function

        ''' <summary>
        ''' The filter is forwarded unchanged to the base Expand; only the type of the result is
        ''' narrowed.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As ProductWebControls
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), ProductWebControls)
        End Function

        ''' <summary>
        ''' The append flag is passed through exactly as given. This class adds no logic around it,
        ''' so its effect is decided by the base Expand.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductWebControls
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), ProductWebControls)
        End Function


        ''' <summary>
        ''' Loads the collection for one product. The filter is reset first and then given a single
        ''' ProductId criterion before the parameterless Fill runs. The order matters: resetting
        ''' after the Add would discard the criterion, and skipping the reset would add the
        ''' criterion on top of whatever the filter already held. The method is Overridable, so a
        ''' subclass can change how a product id becomes a filter.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal ProductId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long)")
            Me.Filter.Reset()
            ' The id is stored as text, so CStr(1024L) gives "1024". The key "ProductId" is the
            ' same as the Name of the key property built in InitializeSchema, and any rename there
            ' must be mirrored here.
            Me.Filter.Add("ProductId", CStr(ProductId))
            ' Calls the parameterless Fill overload only after Me.Filter has been prepared above.
            Fill()
        End Sub

        ''' <summary>
        ''' Typed Add that returns an index rather than the base result. The value is MyBase.Count -
        ''' 1, read after the base Add: if the count is 5 after adding, 4 is returned. Shadows hides
        ''' every base Add overload of that name, which is why the parameterless Add is declared
        ''' again below.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As ProductWebControl) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductWebControl)")
            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Lets the base create the new element and returns it typed. The DirectCast throws if the
        ''' created element is not a ProductWebControl.
        ''' </summary>
        Public Overridable Shadows Function Add() As ProductWebControl
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), ProductWebControl)
        End Function

        ''' <summary>
        ''' Typed Remove that forwards the item to the base Remove. What happens with Nothing or
        ''' with an item not in the collection is decided there.
        ''' </summary>
        Public Overridable Sub Remove(ByVal Item As ProductWebControl)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductWebControl)")
            Call MyBase.Remove(Item)
        End Sub

#End Region

#Region "Schema"

        ''' <summary>
        ''' Builds the schema for PRODUCT_WEB_CONTROL. One Schema object receives a property-info
        ''' entry for each mapped column, three flags with no column and one relationship entry, and
        ''' the finished object is then registered in Schemas. Each entry is fully configured inside
        ''' its With block before ps.Add, and entries are added in the order written. Both
        ''' parameters are optional, and an empty or Nothing argument falls back to a default.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim ps As Milerel.API.Core.Schema

            ps = New Milerel.API.Core.Schema
            ' IsNullOrEmpty treats Nothing and "" alike, so a call with no arguments sets Name to
            ' _List.FullName, the full type name of the collection recorded by InitializeClass. If
            ' _List were still Nothing, reading FullName would throw NullReferenceException.
            If Not String.IsNullOrEmpty(strFullName) Then
                ps.Name = strFullName
            Else
                ps.Name = _List.FullName
            End If
            ' The same fallback applies to the caption: with no argument, the item caption becomes
            ' "Product Web Control".
            If Not String.IsNullOrEmpty(strItemCaption) Then
                ps.ItemCaption = strItemCaption
            Else
                ps.ItemCaption = "Product Web Control"
            End If
            ' TableName ties every ColumnName below to PRODUCT_WEB_CONTROL. Entries with no
            ' ColumnName are not linked to a column by this code.
            ps.TableName = "PRODUCT_WEB_CONTROL"
            ps.UsePrimarySearchGroup = True
            ps.DatabaseObjectType = Core.DatabaseObjectTypeEnum.Standard


            ' Boolean flags like this one map a YES_NO column to System.Boolean and mostly default
            ' to False. AllowBillMeFlag, RequireLoginForPurchase, ShippableFlag and
            ' ShowEmployeesToNonManagersFlag are the four flags in this schema that set no
            ' DefaultValue.
            Dim ActiveFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With ActiveFlag
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = True
                ' IsNumberGeneratedUpfront = False and Unicode = False appear on every value entry
                ' that has a ColumnName, including ProductId and ConcurrencyId. The code entry
                ' near the end sets Unicode but not IsNumberGeneratedUpfront.
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            ps.Add(ActiveFlag)

            ' AddedBy is one of three required entries, together with EcommerceBeginDate and
            ' ProductId. Its USER_ID value is capped at 20 characters, the same limit ChangedBy
            ' uses. Its column, ADDOPER, does not follow the property name, so the two names have
            ' to be kept paired by hand.
            Dim AddedBy As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With AddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            ps.Add(AddedBy)

            ' AddedOn pairs with AddedBy as audit data, but unlike AddedBy it is not marked
            ' required. Its column name, ADDDATE, also differs from the property name.
            Dim AddedOn As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
            With AddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ps.Add(AddedOn)

            ' A Boolean flag with a caption that differs from its name. The Caption string is
            ' separate from Name and ColumnName and can change without affecting the column
            ' mapping.
            Dim AddToCartFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With AddToCartFlag
                .Name = "AddToCartFlag"
                .ColumnName = "ADD_TO_CART_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Allow Purchase from the Web"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            ps.Add(AddToCartFlag)

            Dim AllowBillMeFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With AllowBillMeFlag
                .Name = "AllowBillMeFlag"
                .ColumnName = "ALLOW_BILLME_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Allow Bill-Me"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ps.Add(AllowBillMeFlag)

            Dim AllowGroupPurchase As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With AllowGroupPurchase
                .Name = "AllowGroupPurchase"
                .ColumnName = "ALLOW_GROUP_PURCHASE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Allow Group Purchase"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            ps.Add(AllowGroupPurchase)

            ' The four alternate image file names use the FILE_NAME type but set no MaxLength.
            ' LargeImageFileName and SmallImageFileName, with the same TypeRef, set MaxLength =
            ' 40.
            Dim Alt1LargeImageFileName As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With Alt1LargeImageFileName
                .Name = "Alt1LargeImageFileName"
                .ColumnName = "ALT1_LARGE_IMAGE_FILE_NAME"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Alternate1 Large Image"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FILE_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ps.Add(Alt1LargeImageFileName)

            Dim Alt1SmallImageFileName As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With Alt1SmallImageFileName
                .Name = "Alt1SmallImageFileName"
                .ColumnName = "ALT1_SMALL_IMAGE_FILE_NAME"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Alternate 1 Small Image"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FILE_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ps.Add(Alt1SmallImageFileName)

            Dim Alt2LargeImageFileName As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With Alt2LargeImageFileName
                .Name = "Alt2LargeImageFileName"
                .ColumnName = "ALT2_LARGE_IMAGE_FILE_NAME"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Alternate 2 Large Image"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FILE_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ps.Add(Alt2LargeImageFileName)

            Dim Alt2SmallImageFileName As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With Alt2SmallImageFileName
                .Name = "Alt2SmallImageFileName"
                .ColumnName = "ALT2_SMALL_IMAGE_FILE_NAME"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Alternate 2 Small Image"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FILE_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ps.Add(Alt2SmallImageFileName)

            ' ChangedBy maps to MODOPER with the same 20-character limit as AddedBy, but unlike
            ' AddedBy it is not marked required.
            Dim ChangedBy As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With ChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            ps.Add(ChangedBy)

            ' ChangedOn maps to MODDATE and, like AddedOn, carries the datetime TypeRef and no
            ' required flag.
            Dim ChangedOn As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
            With ChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ps.Add(ChangedOn)

            ' The Name and the USR_Y_ column name differ in form, so only ColumnName links this
            ' flag to the table. It defaults to False like most flags here.
            Dim DRATATIXDynQuesWebEditFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With DRATATIXDynQuesWebEditFlag
                .Name = "DRATATIXDynQuesWebEditFlag"
                .ColumnName = "USR_Y_DYN_QUES_WEB_EDIT_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Cmt Y Dyn Ques Web Edit Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            ps.Add(DRATATIXDynQuesWebEditFlag)

            ' This end date uses the TypeRef "date" rather than "datetime"; it is the only date
            ' entry in the schema that does.
            Dim DRATATIXDynQuesWebEndDate As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
            With DRATATIXDynQuesWebEndDate
                .Name = "DRATATIXDynQuesWebEndDate"
                .ColumnName = "USR_Y_DYN_QUES_WEB_END_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Cmt Y Dyn Ques Web End Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "date"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ps.Add(DRATATIXDynQuesWebEndDate)

            ' ConcurrencyId is an ordinary value entry here: it has no key position and is not
            ' required. Its range of 0 to 999999999999 (twelve nines) is the same as ProductId,
            ' WebLongTextId and WebShortTextId.
            Dim ConcurrencyId As Milerel.API.Core.LongValuePropertyInfo = New Milerel.API.Core.LongValuePropertyInfo
            With ConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                ' The literal is outside Integer range, so Visual Basic types it as Long.
                .MaxValue = 999999999999
            End With
            ps.Add(ConcurrencyId)

            Dim DisplayGroupSalePriceFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With DisplayGroupSalePriceFlag
                .Name = "DisplayGroupSalePriceFlag"
                .ColumnName = "DISPLAY_GROUP_SALE_PRICE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Display Umbrella Web Sale Pricing?"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            ps.Add(DisplayGroupSalePriceFlag)

            ' EcommerceBeginDate is required and EcommerceEndDate is not, so as far as this schema
            ' goes a record may have a begin date with no end date.
            Dim EcommerceBeginDate As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
            With EcommerceBeginDate
                .Name = "EcommerceBeginDate"
                .ColumnName = "ECOMMERCE_BEGIN_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Begin Date"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ps.Add(EcommerceBeginDate)

            Dim EcommerceEndDate As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
            With EcommerceEndDate
                .Name = "EcommerceEndDate"
                .ColumnName = "ECOMMERCE_END_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ps.Add(EcommerceEndDate)

            Dim EcommerceFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With EcommerceFlag
                .Name = "EcommerceFlag"
                .ColumnName = "ECOMMERCE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Ecommerce"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            ps.Add(EcommerceFlag)

            Dim GraphicOnlyFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With GraphicOnlyFlag
                .Name = "GraphicOnlyFlag"
                .ColumnName = "GRAPHIC_ONLY_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Graphic Only"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            ps.Add(GraphicOnlyFlag)

            ' The group sale has only an end date; this schema defines no matching begin date for
            ' it.
            Dim GroupSaleEndDate As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
            With GroupSaleEndDate
                .Name = "GroupSaleEndDate"
                .ColumnName = "GROUP_SALE_END_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Umbrella Sale End Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ps.Add(GroupSaleEndDate)

            Dim LargeImageFileName As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With LargeImageFileName
                .Name = "LargeImageFileName"
                .ColumnName = "LARGE_IMAGE_FILE_NAME"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Large Image File"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FILE_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 40
            End With
            ps.Add(LargeImageFileName)

            ' The four comparison prices share the PRICE type and default to 0. They set no
            ' MinValue or MaxValue, so this schema places no range limit on them.
            Dim MaximumGroupListComparisonPrice As Milerel.API.Core.DecimalValuePropertyInfo = New Milerel.API.Core.DecimalValuePropertyInfo
            With MaximumGroupListComparisonPrice
                .Name = "MaximumGroupListComparisonPrice"
                .ColumnName = "MAX_GROUP_LIST_COMPARISON_PRICE"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Maximum Group List Comparison Price"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRICE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            ps.Add(MaximumGroupListComparisonPrice)

            Dim MaximumGroupMemberComparisonPrice As Milerel.API.Core.DecimalValuePropertyInfo = New Milerel.API.Core.DecimalValuePropertyInfo
            With MaximumGroupMemberComparisonPrice
                .Name = "MaximumGroupMemberComparisonPrice"
                .ColumnName = "MAX_GROUP_MEMBER_COMPARISON_PRICE"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Maximum Group Member Comparison Price"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRICE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            ps.Add(MaximumGroupMemberComparisonPrice)

            Dim MembersOnlyFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With MembersOnlyFlag
                .Name = "MembersOnlyFlag"
                .ColumnName = "MEMBERS_ONLY_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Members Only"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            ps.Add(MembersOnlyFlag)

            Dim MinimumGroupListComparisonPrice As Milerel.API.Core.DecimalValuePropertyInfo = New Milerel.API.Core.DecimalValuePropertyInfo
            With MinimumGroupListComparisonPrice
                .Name = "MinimumGroupListComparisonPrice"
                .ColumnName = "MIN_GROUP_LIST_COMPARISON_PRICE"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Minimum Group List Comparison Price"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRICE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            ps.Add(MinimumGroupListComparisonPrice)

            Dim MinimumGroupMemberComparisonPrice As Milerel.API.Core.DecimalValuePropertyInfo = New Milerel.API.Core.DecimalValuePropertyInfo
            With MinimumGroupMemberComparisonPrice
                .Name = "MinimumGroupMemberComparisonPrice"
                .ColumnName = "MIN_GROUP_MEMBER_COMPARISON_PRICE"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Minimum Group Member Comparison Price"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRICE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            ps.Add(MinimumGroupMemberComparisonPrice)

            ' ProductId is the only entry with a KeyPosition, and that position is 1, so it is the
            ' sole key column defined here. It is required and ranges from 0 to 999999999999. Fill
            ' filters on this name, and the relationship pair at the end joins on it.
            Dim ProductId As Milerel.API.Core.LongValuePropertyInfo = New Milerel.API.Core.LongValuePropertyInfo
            With ProductId
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product ID"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            ps.Add(ProductId)

            ' The product URL is capped at 150 characters, the longest limit set on any string
            ' entry in this schema.
            Dim ProductUrl As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With ProductUrl
                .Name = "ProductUrl"
                .ColumnName = "PRODUCT_URL"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product URL"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "URL"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 150
            End With
            ps.Add(ProductUrl)

            ' An Int32 counter limited to 0 through 99999 under the COUNT_SMALL type, which is far
            ' narrower than the Int32 range itself.
            Dim RandomDisplayCounter As Milerel.API.Core.IntegerValuePropertyInfo = New Milerel.API.Core.IntegerValuePropertyInfo
            With RandomDisplayCounter
                .Name = "RandomDisplayCounter"
                .ColumnName = "RANDOM_DISPLAY_COUNTER"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Random Display Counter"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNT_SMALL"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 99999
            End With
            ps.Add(RandomDisplayCounter)

            Dim RequireLoginForPurchase As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With RequireLoginForPurchase
                .Name = "RequireLoginForPurchase"
                .ColumnName = "REQUIRE_LOGIN_FOR_PURCHASE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Require Login For Purchase"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ps.Add(RequireLoginForPurchase)

            Dim ShippableFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With ShippableFlag
                .Name = "ShippableFlag"
                .ColumnName = "SHIPPABLE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Display Shipping Options at Checkout"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ps.Add(ShippableFlag)

            Dim ShowEmployeesToNonManagersFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With ShowEmployeesToNonManagersFlag
                .Name = "ShowEmployeesToNonManagersFlag"
                .ColumnName = "SHOW_EMPLOYEES_TO_NON_MANAGERS_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Show Employees to Non-Managers"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ps.Add(ShowEmployeesToNonManagersFlag)

            Dim SmallImageFileName As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With SmallImageFileName
                .Name = "SmallImageFileName"
                .ColumnName = "SMALL_IMAGE_FILE_NAME"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Small Image File"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FILE_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 40
            End With
            ps.Add(SmallImageFileName)

            Dim SpecialFeatureBeginDate As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
            With SpecialFeatureBeginDate
                .Name = "SpecialFeatureBeginDate"
                .ColumnName = "SPECIAL_FEATURE_BEGIN_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Feature Begin"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ps.Add(SpecialFeatureBeginDate)

            Dim SpecialFeatureEndDate As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
            With SpecialFeatureEndDate
                .Name = "SpecialFeatureEndDate"
                .ColumnName = "SPECIAL_FEATURE_END_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Feature End"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ps.Add(SpecialFeatureEndDate)

            Dim SpecialFeatureFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With SpecialFeatureFlag
                .Name = "SpecialFeatureFlag"
                .ColumnName = "SPECIAL_FEATURE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Special Feature"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            ps.Add(SpecialFeatureFlag)

            ' SpecialFeatureSort and SpecialPromoSort both use SORT_ORDER with a range of 0 to
            ' 999. A value of 1000 falls outside the declared MaxValue.
            Dim SpecialFeatureSort As Milerel.API.Core.IntegerValuePropertyInfo = New Milerel.API.Core.IntegerValuePropertyInfo
            With SpecialFeatureSort
                .Name = "SpecialFeatureSort"
                .ColumnName = "SPECIAL_FEATURE_SORT"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Special Feature Sort"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SORT_ORDER"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999
            End With
            ps.Add(SpecialFeatureSort)

            Dim SpecialPromoBeginDate As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
            With SpecialPromoBeginDate
                .Name = "SpecialPromoBeginDate"
                .ColumnName = "SPECIAL_PROMO_BEGIN_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Promo Begin"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ps.Add(SpecialPromoBeginDate)

            Dim SpecialPromoEndDate As Milerel.API.Core.DateValuePropertyInfo = New Milerel.API.Core.DateValuePropertyInfo
            With SpecialPromoEndDate
                .Name = "SpecialPromoEndDate"
                .ColumnName = "SPECIAL_PROMO_END_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Promo End"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ps.Add(SpecialPromoEndDate)

            Dim SpecialPromoFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With SpecialPromoFlag
                .Name = "SpecialPromoFlag"
                .ColumnName = "SPECIAL_PROMO_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Special Promo"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            ps.Add(SpecialPromoFlag)

            Dim SpecialPromoSort As Milerel.API.Core.IntegerValuePropertyInfo = New Milerel.API.Core.IntegerValuePropertyInfo
            With SpecialPromoSort
                .Name = "SpecialPromoSort"
                .ColumnName = "SPECIAL_PROMO_SORT"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Special Promo Sort"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SORT_ORDER"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999
            End With
            ps.Add(SpecialPromoSort)

            Dim TaxableFlag As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With TaxableFlag
                .Name = "TaxableFlag"
                .ColumnName = "TAXABLE_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Taxable"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            ps.Add(TaxableFlag)

            ' The web text ids are numeric references, not text. Both use NUMERIC_ID and the same
            ' 0 to 999999999999 range as ProductId, but neither is required or keyed.
            Dim WebLongTextId As Milerel.API.Core.LongValuePropertyInfo = New Milerel.API.Core.LongValuePropertyInfo
            With WebLongTextId
                .Name = "WebLongTextId"
                .ColumnName = "WEB_LONG_TEXT_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Web Long Text ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            ps.Add(WebLongTextId)

            Dim WebShortTextId As Milerel.API.Core.LongValuePropertyInfo = New Milerel.API.Core.LongValuePropertyInfo
            With WebShortTextId
                .Name = "WebShortTextId"
                .ColumnName = "WEB_SHORT_TEXT_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Web Short Text ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            ps.Add(WebShortTextId)

            ' The three alt-text entries use the TypeRef varchar and set no MaxLength, so this
            ' schema puts no length cap on them.
            Dim DefaultImageAltText As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With DefaultImageAltText
                .Name = "DefaultImageAltText"
                .ColumnName = "DEFAULT_IMAGE_ALT_TEXT"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Default Image Alt Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ps.Add(DefaultImageAltText)

            Dim Alt1ImageAltText As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With Alt1ImageAltText
                .Name = "Alt1ImageAltText"
                .ColumnName = "ALT1_IMAGE_ALT_TEXT"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Alt1 Image Alt Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ps.Add(Alt1ImageAltText)

            Dim Alt2ImageAltText As Milerel.API.Core.StringValuePropertyInfo = New Milerel.API.Core.StringValuePropertyInfo
            With Alt2ImageAltText
                .Name = "Alt2ImageAltText"
                .ColumnName = "ALT2_IMAGE_ALT_TEXT"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Alt2 Image Alt Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            ps.Add(Alt2ImageAltText)

            ' A code entry rather than a value entry. PropertyType is Code, and the value is
            ' resolved through the AppCodeLookup lookup at the App configuration level. The two
            ' CodeParameter entries carry Subsystem = INV and Type = WEB_SHIPPING_MESSAGE as
            ' lookup parameters, each with False as the third argument.
            Dim WebShippingMessageCode As Milerel.API.Core.CodePropertyInfo = New Milerel.API.Core.CodePropertyInfo
            With WebShippingMessageCode
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.App
                .LookupName = "AppCodeLookup"
                .Name = "WebShippingMessageCode"
                .ColumnName = "WEB_SHIPPING_MESSAGE_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Web Shipping Message"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem", "INV", False))
                .Parameters.Add(New Milerel.API.Core.CodeParameter("Type", "WEB_SHIPPING_MESSAGE", False))
            End With
            ps.Add(WebShippingMessageCode)

            ' The three upload-required flags set no ColumnName, Unicode or TypeRef, so unlike the
            ' entries above this schema binds them to no PRODUCT_WEB_CONTROL column. Each one
            ' defaults to False.
            Dim IsAlt1ImageUploadRequired As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With IsAlt1ImageUploadRequired
                .Name = "IsAlt1ImageUploadRequired"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Is Alt 1 Image Upload Required"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            ps.Add(IsAlt1ImageUploadRequired)

            Dim IsAlt2ImageUploadRequired As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With IsAlt2ImageUploadRequired
                .Name = "IsAlt2ImageUploadRequired"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Is Alt 2 Image Upload Required"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            ps.Add(IsAlt2ImageUploadRequired)

            Dim IsDefaultImageUploadRequired As Milerel.API.Core.BooleanValuePropertyInfo = New Milerel.API.Core.BooleanValuePropertyInfo
            With IsDefaultImageUploadRequired
                .Name = "IsDefaultImageUploadRequired"
                .Type = GetType(System.Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Is Default Image Upload Required"
                .IsValueType = True
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            ps.Add(IsDefaultImageUploadRequired)

            ' A list entry that links each item to its Product, and the only entry with
            ' IsValueType = False. TargetCollectionInterface names Products, and MinOccurs 0 with
            ' MaxOccurs 1 allows zero or one related product. The relationship type is
            ' Prerequisite.
            Dim Product As Milerel.API.Core.ListPropertyInfo = New Milerel.API.Core.ListPropertyInfo
            With Product
                .Name = "Product"
                .Type = GetType(Milerel.API.Generated.ProductInfo.Product)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.List
                .Caption = "Product"
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.Products)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
                ' The single pair matches this item's ProductId to the product's ProductId and
                ' uses the Copy propagation flag. Renaming the ProductId property above means
                ' changing both strings here as well.
                .Relationship.Add(New Milerel.API.Core.RelationshipPair("ProductId", "ProductId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            ps.Add(Product)

            ' The schema is registered only after every entry has been added, so it is complete
            ' when it joins Schemas. Nothing here checks for an existing entry, so each call adds
            ' another Schema object.
            Schemas.Add(ps)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Hide the base Businessobject shared PropertyDescriptors method 
        ''' and call the static  PropertyDescriptors method for this object.
        ''' </summary>
        ''' <returns>Collection of property descriptors</returns>
        ''' <remarks>
        ''' This is used by the data binding mechanism of .net to retreive property 
        ''' information maintained in the schema.
        ''' </remarks>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim t As System.Type
            Dim mInfo As System.Reflection.MethodInfo

            ' The lookup goes through the item interface, so the returned descriptors describe
            ' ProductWebControl properties rather than members of the collection.
            t = [Global].App.GetAPITypeForInterface(GetType(ProductWebControl))
            ' Static, Public and FlattenHierarchy together find a public shared
            ' PropertyDescriptors declared on t or inherited from one of its base classes. If
            ' several overloads share that name, GetMethod throws AmbiguousMatchException.
            mInfo = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            ' When no such method exists, TypeDescriptor.GetProperties(t) supplies the standard
            ' reflected property set of the mapped type instead.
            If mInfo Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(t)
            Else
                ' Invoking with Nothing as both target and arguments calls the shared method with
                ' no parameters. The result is cast directly, so a method that returns another
                ' type throws InvalidCastException here.
                Return DirectCast(mInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

#End Region

    End Class

End Namespace
