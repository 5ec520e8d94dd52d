' Defines a typed, bindable and serializable collection of DRATATIXProductInfo items over the
' USR_Y_PRODUCT_INFO table, built on BusinessObjectCollection. InitializeClass records the list
' and item types and resolves the API types registered for them. InitializeSchema then maps each
' item property to a column, and its default schema name comes from the list type that
' InitializeClass recorded. Callers load rows through the ProductId Fill or the base Fill, and
' search them through Find and FindAll, which both run over Expand. Item, Add and Remove cast
' between BusinessObject and DRATATIXProductInfo, and the shared PropertyDescriptors function
' supplies item properties for data binding.
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Milerel.API.Core.LookupEnums

Namespace CommunityInfo
    ''' <summary>
    ''' Serializable pairs with the SerializationInfo constructor below, and Bindable with
    ''' ListBindable mark the collection as usable as a data-binding list source.
    ''' </summary>
    <Serializable(),
    System.ComponentModel.Description("DRATATIXProductInfoList"),
    System.ComponentModel.Bindable(True),
    System.ComponentModel.ListBindable(True)>
    Public Class DRATATIXProductInfoList
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' Shared, so one logger serves every instance of this list; all of the Debug tracing below
        ''' goes through it.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region " Constructors "
        ''' <summary>
        ''' The constructors only forward to the matching base constructors and add no logic of
        ''' their own, so setup happens through the InitializeClass and InitializeSchema overrides.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Takes the user, organization and organization-unit identifiers and passes them unchanged
        ''' to the base constructor.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Takes a name and an owning BusinessObject and passes both to the base constructor.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor: .NET calls it to rebuild an instance from a
        ''' SerializationInfo, and it hands that state to the base class.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.new(info, context)
        End Sub
#End Region

#Region " Generated Code Section "
#Region " InitializeClass "
        ''' <summary>
        ''' Fills in the type metadata that the rest of this class reads, for example _List, which
        ''' InitializeSchema uses as its default schema name.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            Me._logger.Debug("Entering InitializeClass()")

            ' A name that is already set is kept, so only an empty name is replaced with the class
            ' name.
            If (Me.Name.Length = 0) Then Me.Name = "DRATATIXProductInfoList"

            ' Files this collection under the CommunityInfo namespace value.
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CommunityInfo

            ' _List and _Item hold the declared list and item types, while _ListType and _ItemType
            ' hold the API types that [Global].App resolves for them, which may differ from the
            ' declared types.
            _List = GetType(DRATATIXProductInfoList)
            ' Resolved at runtime, so the concrete list type depends on what the application has
            ' registered for this interface.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(DRATATIXProductInfo)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            Me._logger.Debug("Exiting InitializeClass()")
        End Sub
#End Region ' InitializeClass

#Region " Item "
        ''' <summary>
        ''' Shadows the base indexer so that callers get a DRATATIXProductInfo without having to
        ''' cast it themselves.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXProductInfo
            Get
                ' An out-of-range index returns Nothing instead of throwing. With Count = 3,
                ' indices 0 to 2 return items, while -1 and 3 both return Nothing. Both sides of
                ' And are always evaluated, which is harmless here.
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return DirectCast(MyBase.Item(nIndex), DRATATIXProductInfo)
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region ' Item

#Region " Find "
        ''' <summary>
        ''' Returns the first item in the expanded list for which Match is true, or Nothing when no
        ''' item matches or the list is empty.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of DRATATIXProductInfo)) As DRATATIXProductInfo
            Me._logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXProductInfo))")

            ' A null predicate is rejected before Expand runs, so a bad call does no expansion
            ' work.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' The search runs over the result of Expand, not over the items currently held in Me.
            Dim objList As DRATATIXProductInfoList = Expand()

            ' The typed lambda in Select casts each element to DRATATIXProductInfo. FirstOrDefault
            ' stops at the first match, so the order of the items decides which item wins when
            ' several match.
            Return objList.Select(Function(obj As DRATATIXProductInfo) obj).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Like Find, but collects every matching item into a new List(Of DRATATIXProductInfo).
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As Predicate(Of DRATATIXProductInfo)) As List(Of DRATATIXProductInfo)
            Me._logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXProductInfo))")

            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            Dim objList As DRATATIXProductInfoList = Expand()

            ' ToList always produces a list, so a search with no matches returns an empty list,
            ' never Nothing.
            Return objList.Select(Function(obj As DRATATIXProductInfo) obj).Where(Function(obj) Match(obj)).ToList
        End Function
#End Region 'Find

#Region " Expand "
        '''<Summary>
        ''' Expand() returns a DRATATIXProductInfoList with the sub-objects expanded (DRATATIXProductInfoList)
        '''</Summary>
        Public Shadows Function Expand() As DRATATIXProductInfoList
            Me._logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' The cast requires the base Expand to return an instance of DRATATIXProductInfoList;
            ' any other type makes DirectCast throw InvalidCastException.
            Return DirectCast(MyBase.Expand(), DRATATIXProductInfoList)
        End Function

        '''<Summary>
        ''' Expand(newFilter As Filter) returns a DRATATIXProductInfoList with the sub-objects expanded (DRATATIXProductInfoList)
        '''</Summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As DRATATIXProductInfoList
            Me._logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            ' Hands newFilter to the base Expand and applies the same cast rule as the
            ' parameterless overload.
            Return DirectCast(MyBase.Expand(newFilter), DRATATIXProductInfoList)
        End Function

        '''<Summary>
        ''' Expand(newFilter As Filter, append As Boolean) returns a DRATATIXProductInfoList with the sub-objects expanded (DRATATIXProductInfoList)
        '''</Summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As DRATATIXProductInfoList
            Me._logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' Passes the append flag through unchanged, so how it combines the results is decided
            ' by the base Expand.
            Return DirectCast(MyBase.Expand(newFilter, append), DRATATIXProductInfoList)
        End Function
#End Region ' Expand

#Region " Filtered Fills "
        ''' <summary>
        ''' Convenience overload that loads the rows whose ProductId equals the given value, for
        ''' example Fill(42) for product 42.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal ProductId As Long)
            Me._logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long)")
            ' Reset comes before Add, so criteria left over from an earlier Fill are not combined
            ' with the new ProductId criterion.
            Me.Filter.Reset()
            Me.Filter.Add("ProductId", ProductId)
            ' The parameterless Fill then runs with the filter that was just built.
            Me.Fill()
        End Sub
#End Region

#Region " Add "
        ''' <summary>
        ''' Adds an existing item and returns the position it is expected to have, assuming the base
        ''' Add appends to the end.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As DRATATIXProductInfo) As Integer
            Me._logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXProductInfo)")
            ' MyBase makes this call bind to the base overload. Shadows hides the base overloads,
            ' so Me.Add would pick this same DRATATIXProductInfo overload and the method would
            ' call itself until the stack overflows.
            MyBase.Add(CType(Item, BusinessObject))
            ' Count is read after the insert, so the return value is the last index. For a list of
            ' 2 items, Count becomes 3 and the method returns 2.
            Return Me.Count - 1 ' index of 0 - count of 1
        End Function

        ''' <summary>
        ''' Lets the base collection create and add a new blank item, then returns that item already
        ''' typed.
        ''' </summary>
        Public Overridable Shadows Function Add() As DRATATIXProductInfo
            Me._logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base Add creates the new item, and the cast requires that item to be a
            ' DRATATIXProductInfo.
            Return DirectCast(MyBase.Add(), DRATATIXProductInfo)
        End Function 'Add
#End Region '  Add 

#Region " Remove "
        ''' <summary>
        ''' Overloads, unlike Shadows on Add, leaves the base Remove overloads visible to callers of
        ''' this type.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As DRATATIXProductInfo)
            Me._logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXProductInfo)")
            ' Widening the argument to BusinessObject binds the call to the base overload instead
            ' of this method.
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub
#End Region '  Remove

#Region " Schema "
        ''' <summary>
        ''' Builds the single schema for this list: one property entry for each mapped column of
        ''' USR_Y_PRODUCT_INFO. It is registered only after every property has been added.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", _
                Optional ByVal strItemCaption As String = "")
            Me._logger.Debug("Entering InitializeSchema")
            Dim objSchema As New Schema

            ' An empty or Nothing strFullName falls back to _List.FullName, so InitializeClass
            ' must have set _List before this point.
            If (Not String.IsNullOrEmpty(strFullName)) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If

            ' Without a caller-supplied caption, the item caption is the fixed text "DRATATIX
            ' Product Info".
            If (Not String.IsNullOrEmpty(strItemCaption)) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "DRATATIX Product Info"
            End If

            ' Every ColumnName below refers to a column of this table.
            objSchema.TableName = "USR_Y_PRODUCT_INFO"
            objSchema.UsePrimarySearchGroup = True

            ' Marks the source as a table rather than any other database object type.
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' ProductId is the only property given a KeyPosition, so it is the sole key column.
            ' IsNumberGeneratedUpfront = False means no number is assigned up front.
            Dim ProductIdPropertyInfo As New LongValuePropertyInfo
            With ProductIdPropertyInfo
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product Id"
                .IsValueType = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                ' 999999999999 has twelve digits, which fits in Long but not in Integer, so the
                ' bounds match the Long type chosen above.
                .MaxValue = 999999999999
            End With
            objSchema.Add(ProductIdPropertyInfo)

            ' The seven day properties, Mon through Sun, share one shape: a Boolean value with the
            ' YES_NO TypeRef. Only the name, column and caption differ.
            Dim DRATATIXMonPropertyInfo As New BooleanValuePropertyInfo
            With DRATATIXMonPropertyInfo
                .Name = "DRATATIXMon"
                .ColumnName = "USR_Y_MON"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Mon"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(DRATATIXMonPropertyInfo)
            Dim DRATATIXTuePropertyInfo As New BooleanValuePropertyInfo
            With DRATATIXTuePropertyInfo
                .Name = "DRATATIXTue"
                .ColumnName = "USR_Y_TUE"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Tue"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(DRATATIXTuePropertyInfo)
            Dim DRATATIXWedPropertyInfo As New BooleanValuePropertyInfo
            With DRATATIXWedPropertyInfo
                .Name = "DRATATIXWed"
                .ColumnName = "USR_Y_WED"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Wed"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(DRATATIXWedPropertyInfo)
            Dim DRATATIXThuPropertyInfo As New BooleanValuePropertyInfo
            With DRATATIXThuPropertyInfo
                .Name = "DRATATIXThu"
                .ColumnName = "USR_Y_THU"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Thu"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(DRATATIXThuPropertyInfo)
            Dim DRATATIXFriPropertyInfo As New BooleanValuePropertyInfo
            With DRATATIXFriPropertyInfo
                .Name = "DRATATIXFri"
                .ColumnName = "USR_Y_FRI"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Fri"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(DRATATIXFriPropertyInfo)
            Dim DRATATIXSatPropertyInfo As New BooleanValuePropertyInfo
            With DRATATIXSatPropertyInfo
                .Name = "DRATATIXSat"
                .ColumnName = "USR_Y_SAT"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Sat"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(DRATATIXSatPropertyInfo)
            Dim DRATATIXSunPropertyInfo As New BooleanValuePropertyInfo
            With DRATATIXSunPropertyInfo
                .Name = "DRATATIXSun"
                .ColumnName = "USR_Y_SUN"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Sun"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(DRATATIXSunPropertyInfo)
            ' The three Enforce properties follow the same Boolean YES_NO pattern as the day
            ' flags.
            Dim DRATATIXEnforceAgePropertyInfo As New BooleanValuePropertyInfo
            With DRATATIXEnforceAgePropertyInfo
                .Name = "DRATATIXEnforceAge"
                .ColumnName = "USR_Y_ENFORCE_AGE"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Enforce Age"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(DRATATIXEnforceAgePropertyInfo)
            Dim DRATATIXEnforceGenderPropertyInfo As New BooleanValuePropertyInfo
            With DRATATIXEnforceGenderPropertyInfo
                .Name = "DRATATIXEnforceGender"
                .ColumnName = "USR_Y_ENFORCE_GENDER"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Enforce Gender"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(DRATATIXEnforceGenderPropertyInfo)
            Dim DRATATIXEnforceGradePropertyInfo As New BooleanValuePropertyInfo
            With DRATATIXEnforceGradePropertyInfo
                .Name = "DRATATIXEnforceGrade"
                .ColumnName = "USR_Y_ENFORCE_GRADE"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Enforce Grade"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(DRATATIXEnforceGradePropertyInfo)
            ' The four Min and Max month and year properties are Integer values with identical
            ' bounds.
            Dim DRATATIXMinMonPropertyInfo As New IntegerValuePropertyInfo
            With DRATATIXMinMonPropertyInfo
                .Name = "DRATATIXMinMon"
                .ColumnName = "USR_Y_MIN_MON"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Min Mon"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "int"
                .AccessModifier = AccessModifiers.Public
                ' The bounds of plus or minus 999999999 have nine digits and sit well inside
                ' Int32's range of about plus or minus 2147483647, so no valid value overflows
                ' Integer.
                .MinValue = -999999999
                .MaxValue = 999999999
            End With
            objSchema.Add(DRATATIXMinMonPropertyInfo)
            Dim DRATATIXMaxMonPropertyInfo As New IntegerValuePropertyInfo
            With DRATATIXMaxMonPropertyInfo
                .Name = "DRATATIXMaxMon"
                .ColumnName = "USR_Y_MAX_MON"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Max Mon"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "int"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999999
                .MaxValue = 999999999
            End With
            objSchema.Add(DRATATIXMaxMonPropertyInfo)
            Dim DRATATIXMinYrsPropertyInfo As New IntegerValuePropertyInfo
            With DRATATIXMinYrsPropertyInfo
                .Name = "DRATATIXMinYrs"
                .ColumnName = "USR_Y_MIN_YRS"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Min Yrs"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "int"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999999
                .MaxValue = 999999999
            End With
            objSchema.Add(DRATATIXMinYrsPropertyInfo)
            Dim DRATATIXMaxYrsPropertyInfo As New IntegerValuePropertyInfo
            With DRATATIXMaxYrsPropertyInfo
                .Name = "DRATATIXMaxYrs"
                .ColumnName = "USR_Y_MAX_YRS"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Max Yrs"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "int"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999999
                .MaxValue = 999999999
            End With
            objSchema.Add(DRATATIXMaxYrsPropertyInfo)
            ' The three DRATATIX date properties map datetime columns to Date and, unlike AddedOn,
            ' set no DefaultValue.
            Dim DRATATIXRemoveMembershipOnlyDatePropertyInfo As New DateValuePropertyInfo
            With DRATATIXRemoveMembershipOnlyDatePropertyInfo
                .Name = "DRATATIXRemoveMembershipOnlyDate"
                .ColumnName = "USR_Y_REMOVE_MBR_ONLY_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Remove Membership Only Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(DRATATIXRemoveMembershipOnlyDatePropertyInfo)
            Dim DRATATIXInitialPaymentDueDatePropertyInfo As New DateValuePropertyInfo
            With DRATATIXInitialPaymentDueDatePropertyInfo
                .Name = "DRATATIXInitialPaymentDueDate"
                .ColumnName = "USR_Y_INITIAL_PAYMENT_DUE_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Initial Payment Due Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(DRATATIXInitialPaymentDueDatePropertyInfo)
            Dim DRATATIXLastPaymentDueDatePropertyInfo As New DateValuePropertyInfo
            With DRATATIXLastPaymentDueDatePropertyInfo
                .Name = "DRATATIXLastPaymentDueDate"
                .ColumnName = "USR_Y_LAST_PAYMENT_DUE_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Last Payment Due Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(DRATATIXLastPaymentDueDatePropertyInfo)
            ' AddedOn, AddedBy, ChangedOn and ChangedBy map the ADDDATE, ADDOPER, MODDATE and
            ' MODOPER audit columns.
            Dim AddedOnPropertyInfo As New DateValuePropertyInfo
            With AddedOnPropertyInfo
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' The server time is read once, when this schema is built, and .Date cuts it to
                ' midnight. A schema built at 14:30 on a given day therefore defaults AddedOn to
                ' 00:00 of that day for as long as the schema is in use.
                .DefaultValue = [Global].App.ServerDateTime.Date
            End With
            objSchema.Add(AddedOnPropertyInfo)
            ' The user-id columns accept strings from 0 to 20 characters, so an empty string
            ' passes the length rule. NoChange leaves the letter case as entered.
            Dim AddedByPropertyInfo As New StringValuePropertyInfo
            With AddedByPropertyInfo
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With
            objSchema.Add(AddedByPropertyInfo)
            Dim ChangedOnPropertyInfo As New DateValuePropertyInfo
            With ChangedOnPropertyInfo
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(ChangedOnPropertyInfo)
            Dim ChangedByPropertyInfo As New StringValuePropertyInfo
            With ChangedByPropertyInfo
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With
            objSchema.Add(ChangedByPropertyInfo)
            ' ConcurrencyId uses the same twelve-digit Long range as ProductId and starts at 0
            ' through DefaultValue.
            Dim ConcurrencyIdPropertyInfo As New LongValuePropertyInfo
            With ConcurrencyIdPropertyInfo
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.Add(ConcurrencyIdPropertyInfo)
            ' Code properties get their allowed values from the AppCodeLookup stored procedure,
            ' with Subsystem and Type parameters choosing the code set. Unlike value properties,
            ' they do not set IsNumberGeneratedUpfront.
            Dim DRATATIXGenderPropertyInfo As New CodePropertyInfo
            With DRATATIXGenderPropertyInfo
                .LookupType = LookupConfigType.SqlSpName
                .LookupName = "AppCodeLookup"
                .Name = "DRATATIXGender"
                .ColumnName = "USR_Y_GENDER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Cmt Y Gender"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' Gender codes come from the CUS subsystem, while the grade and web-schedule codes
                ' below come from MTG.
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "GENDER", False))
            End With
            objSchema.Add(DRATATIXGenderPropertyInfo)
            ' DRATATIXMinGrade and DRATATIXMaxGrade send identical lookup parameters, so both
            ' choose from the same USR_SCHOOLGRADE code set.
            Dim DRATATIXMinGradePropertyInfo As New CodePropertyInfo
            With DRATATIXMinGradePropertyInfo
                .LookupType = LookupConfigType.SqlSpName
                .LookupName = "AppCodeLookup"
                .Name = "DRATATIXMinGrade"
                .ColumnName = "USR_Y_MIN_GRADE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Cmt Y Min Grade"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
                .Parameters.Add(New CodeParameter("Type", "USR_SCHOOLGRADE", False))
            End With
            objSchema.Add(DRATATIXMinGradePropertyInfo)
            Dim DRATATIXMaxGradePropertyInfo As New CodePropertyInfo
            With DRATATIXMaxGradePropertyInfo
                .LookupType = LookupConfigType.SqlSpName
                .LookupName = "AppCodeLookup"
                .Name = "DRATATIXMaxGrade"
                .ColumnName = "USR_Y_MAX_GRADE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Cmt Y Max Grade"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
                .Parameters.Add(New CodeParameter("Type", "USR_SCHOOLGRADE", False))
            End With
            objSchema.Add(DRATATIXMaxGradePropertyInfo)
            ' Same lookup procedure and MTG subsystem as the grade properties, but the
            ' WEB_SCHEDULE code type selects a different code set.
            Dim DRATATIXWebSchedulePropertyInfo As New CodePropertyInfo
            With DRATATIXWebSchedulePropertyInfo
                .LookupType = LookupConfigType.SqlSpName
                .LookupName = "AppCodeLookup"
                .Name = "DRATATIXWebSchedule"
                .ColumnName = "USR_Y_WEB_SCHEDULE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Cmt Y Web Schedule"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "MTG", False))
                .Parameters.Add(New CodeParameter("Type", "WEB_SCHEDULE", False))
            End With
            objSchema.Add(DRATATIXWebSchedulePropertyInfo)
            ' Only the finished schema, with all of its properties, is added to Schemas.
            Me.Schemas.Add(objSchema)
            Me._logger.Debug("Exiting InitializeSchema")
        End Sub 'InitializeSchema
#End Region

#Region " PropertyDescriptors "
        ''' <summary>
        ''' Shared and not tied to an instance, so binding code can get the item columns even before
        ''' a list exists.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            ' Descriptors are taken from the API type registered for the DRATATIXProductInfo
            ' interface, not from the interface itself.
            Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(DRATATIXProductInfo))

            ' FlattenHierarchy also matches a public static PropertyDescriptors method inherited
            ' from a base type. If more than one public static overload has that name, GetMethod
            ' throws AmbiguousMatchException.
            Dim memberInfo As MethodInfo = objType.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)

            ' Without such a method, the descriptors come from standard TypeDescriptor reflection
            ' over the resolved item type.
            If (memberInfo Is Nothing) Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
            Else
                ' Invoke passes no target because the method is static, and no arguments, so the
                ' matched method must take no parameters. The cast requires it to return a
                ' PropertyDescriptorCollection.
                Return DirectCast(memberInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
#End Region

#End Region ' Generated Code Section

    End Class
End Namespace
