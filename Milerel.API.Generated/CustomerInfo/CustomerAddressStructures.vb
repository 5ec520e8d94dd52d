' Holds a typed list of customer address structure business objects on top of the generic
' BusinessObjectCollection, keyed by country code and field name. InitializeClass records the
' interface types for the list and its items and resolves their concrete API types through
' Global.App. InitializeSchema reads _List, so it needs InitializeClass to have run first; it then
' describes the backing table, columns, keys, defaults and ranges. Find and FindAll call Expand,
' cast each element to the item type and apply the caller's predicate to that result.
' Fill(CountryCode, FieldName) replaces the shared Filter with both key values and reloads, and
' the typed Add, Remove, Item and Expand members forward to the base and cast what it returns.
Imports TIMSS.Enumerations
Imports Milerel.API.Core
Imports System.Reflection

Namespace CustomerInfo


    ''' <summary>
    ''' The Serializable attribute goes with the SerializationInfo constructor below, and the
    ''' Bindable and ListBindable attributes let designers treat the collection as a bindable list.
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.Description("CustomerAddressStructures")> _
    <System.ComponentModel.Bindable(True)> _
    <System.ComponentModel.ListBindable(True)> _
    Public Class CustomerAddressStructures

        Inherits API.Core.BusinessObjectCollection

        ''' <summary>
        ''' A single shared logger serves every instance and writes the Entering, Exiting and
        ''' Executing trace lines used throughout the class.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Each constructor only forwards to the matching base constructor, because the class keeps
        ''' no fields of its own beyond the shared logger.
        ''' </summary>
        Public Sub New()

            MyBase.New()

        End Sub

        ''' <summary>
        ''' The user, organization and organization unit identifiers are passed to the base
        ''' unchanged.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)

            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' A name given here survives InitializeClass, which replaces Name only when it is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As API.Core.BusinessObject)

            MyBase.New(Name, ParentObject)

        End Sub

        ''' <summary>
        ''' Used when the collection is rebuilt from serialized data, and restoring its state is
        ''' left entirely to the base.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)

            MyBase.New(info, context)

        End Sub

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' Setting _list type and item type for this collection.
        ''' </summary>
        ''' -----------------------------------------------------------------------------

        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Only an empty name falls back to the class name. Reading Length on a Name that is
            ' Nothing would throw, so the base must leave Name non-null before this runs.
            If (Me.Name.Length = 0) Then
                Me.Name = "CustomerAddressStructures"
            End If

            Me.MilerelNamespace = NamespaceEnum.CustomerInfo

            ' _List and _Item hold the interface-level types, while _ListType and _ItemType hold
            ' the concrete types that Global.App maps them to; the schema's default name later
            ' comes from _List.FullName.
            _List = GetType(CustomerAddressStructures)
            _ListType = [Global].App.GetAPITypeForInterface(_List)

            _Item = GetType(CustomerAddressStructure)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' An index outside 0 to Count-1 returns Nothing instead of throwing; with Count = 3, both
        ''' Item(3) and Item(-1) give Nothing. The non-short-circuit And is harmless here because
        ''' both comparisons are plain integer tests.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CustomerAddressStructure
            Get
                If nIndex >= 0 And nIndex < Count Then
                    Return CType(MyBase.Item(nIndex), CustomerAddressStructure)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' A null predicate throws ArgumentNullException before any work is done. Otherwise the
        ''' method returns the first matching element in enumeration order, or Nothing when none
        ''' match. CType throws InvalidCastException if an element is not a
        ''' CustomerAddressStructure.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As System.Predicate(Of CustomerAddressStructure)) As CustomerAddressStructure

            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerAddressStructure))")

            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If

            Dim obj As CustomerAddressStructures

            ' Expand runs on every call, so the search covers whatever Expand returns and not just
            ' the items already in Me.
            obj = Me.Expand()

            Dim res As CustomerAddressStructure

            res = (From e In obj
                   Select CType(e, CustomerAddressStructure)).Where(Function(e As CustomerAddressStructure) Match(e)).FirstOrDefault()

            Return res

        End Function


        ''' <summary>
        ''' This works like Find but gathers every match, in order, into a new List. When nothing
        ''' matches it returns an empty list, not Nothing.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As System.Predicate(Of CustomerAddressStructure)) As Collections.Generic.List(Of CustomerAddressStructure)

            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerAddressStructure))")

            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If

            Dim obj As CustomerAddressStructures

            obj = Me.Expand()

            Dim result As Collections.Generic.List(Of CustomerAddressStructure)

            result = (From e In obj
                      Select CType(e, CustomerAddressStructure)).Where(Function(e As CustomerAddressStructure) Match(e)).ToList()

            Return result

        End Function

        ''' <summary>
        ''' The three Expand overloads narrow the base result to this collection type, and CType
        ''' throws if the base returns any other collection type.
        ''' </summary>
        Public Overloads Function Expand() As CustomerAddressStructures

            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), CustomerAddressStructures)

        End Function

        Public Overloads Function Expand(ByVal newFilter As API.Core.Filter) As CustomerAddressStructures

            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), CustomerAddressStructures)

        End Function

        ''' <summary>
        ''' The append flag is passed straight through, and its effect on existing items is decided
        ''' by the base Expand.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As API.Core.Filter, ByVal append As Boolean) As CustomerAddressStructures

            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), CustomerAddressStructures)

        End Function

        ''' <summary>
        ''' Filter.Reset must come before the two Add calls, or earlier criteria would combine with
        ''' the new ones. For example, Fill("US", "CITY") leaves the filter holding exactly
        ''' CountryCode = "US" and FieldName = "CITY" before the parameterless Fill loads the rows.
        ''' Overrides should keep that order.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal CountryCode As String, ByVal FieldName As String)

            _logger.Debug(BusinessContext, "Executing Fill(ByVal CountryCode As String,ByVal FieldName As String)")
            Filter.Reset()
            Filter.Add("CountryCode", CountryCode)
            Filter.Add("FieldName", FieldName)
            Fill()
        End Sub

        ''' <summary>
        ''' The item is widened to BusinessObject so the base Add is chosen instead of this
        ''' overload. The method returns Count - 1, which is the new item's index only when the base
        ''' appends at the end; with 2 items already present it returns 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As CustomerAddressStructure) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerAddressStructure)")
            Me.Add(CType(Item, API.Core.BusinessObject))

            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' The base creates and adds the new item, and the result is cast to the item type; the
        ''' cast throws if the base builds some other type.
        ''' </summary>
        Public Overridable Overloads Function Add() As CustomerAddressStructure
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), CustomerAddressStructure)
        End Function

        ''' <summary>
        ''' Widening to BusinessObject sends the call to the base Remove instead of recursing into
        ''' this overload.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As CustomerAddressStructure)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerAddressStructure)")
            MyBase.Remove(CType(Item, API.Core.BusinessObject))

        End Sub


        ''' <summary>
        ''' Builds one Schema that maps the item's properties to table columns and registers it in
        ''' Schemas. A blank strFullName falls back to the list type's full name, and a blank
        ''' strItemCaption falls back to the fixed caption.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim objTimssSchema As Core.Schema = New Core.Schema()

            If Not String.IsNullOrEmpty(strFullName) Then
                objTimssSchema.Name = strFullName
            Else
                objTimssSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objTimssSchema.ItemCaption = strItemCaption
            Else
                objTimssSchema.ItemCaption = "Customer Address Structure"
            End If
            ' The schema points at a database table rather than another object type and sets
            ' UsePrimarySearchGroup on.
            objTimssSchema.TableName = "CUS_ADDRESS_STRUCTURE"
            objTimssSchema.UsePrimarySearchGroup = True
            objTimssSchema.DatabaseObjectType = API.Core.DatabaseObjectTypeEnum.Table

            ' CountryCode is the first key column, a non-Unicode string of at most 5 characters
            ' typed by the COUNTRY_CODE reference.
            Dim objCountryCodeProperty As StringValuePropertyInfo = New StringValuePropertyInfo()


            With objCountryCodeProperty
                .Name = "CountryCode"
                .ColumnName = "COUNTRY_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Country Code"
                .IsValueType = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNTRY_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 5
            End With
            objTimssSchema.Add(objCountryCodeProperty)

            ' FieldName is key position 2, and with CountryCode it forms the composite key that
            ' Fill filters on. No other property in this schema sets KeyPosition.
            Dim objFieldNameProperty As StringValuePropertyInfo = New StringValuePropertyInfo()


            With objFieldNameProperty
                .Name = "FieldName"
                .ColumnName = "FIELD_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Field Name"
                .IsValueType = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            objTimssSchema.Add(objFieldNameProperty)

            ' ActiveFlag is a YES_NO boolean that defaults to True.
            Dim objActiveFlagProperty As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()


            With objActiveFlagProperty
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Active Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False

                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public

                .DefaultValue = True

            End With
            objTimssSchema.Add(objActiveFlagProperty)

            ' Caption, like FieldName and Delimiter, is a non-Unicode varchar allowing 0 to 8000
            ' characters.
            Dim objCaptionProperty As StringValuePropertyInfo = New StringValuePropertyInfo()


            With objCaptionProperty
                .Name = "Caption"
                .ColumnName = "CAPTION"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Caption"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            objTimssSchema.Add(objCaptionProperty)

            ' LineNumber and Position are decimals that default to 0 and are bounded to plus or
            ' minus 999999999999999999, which is eighteen nines.
            Dim objLineNumberProperty As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()


            With objLineNumberProperty
                .Name = "LineNumber"
                .ColumnName = "LINE_NO"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Line Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False

                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public

                .DefaultValue = 0

                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D

            End With
            objTimssSchema.Add(objLineNumberProperty)

            Dim objPositionProperty As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()


            With objPositionProperty
                .Name = "Position"
                .ColumnName = "POSITION"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Position"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False

                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public

                .DefaultValue = 0

                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D

            End With
            objTimssSchema.Add(objPositionProperty)

            Dim objDelimiterProperty As StringValuePropertyInfo = New StringValuePropertyInfo()


            With objDelimiterProperty
                .Name = "Delimiter"
                .ColumnName = "DELIMITER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Delimiter"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
            End With
            objTimssSchema.Add(objDelimiterProperty)

            ' ScreenFlag, LabelFlag and RequiredFlag, like ActiveFlag, are YES_NO booleans that
            ' default to True.
            Dim objScreenFlagProperty As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()


            With objScreenFlagProperty
                .Name = "ScreenFlag"
                .ColumnName = "SCREEN_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Screen Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False

                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public

                .DefaultValue = True

            End With
            objTimssSchema.Add(objScreenFlagProperty)

            Dim objLabelFlagProperty As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()


            With objLabelFlagProperty
                .Name = "LabelFlag"
                .ColumnName = "LABEL_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Label Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False

                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public

                .DefaultValue = True

            End With
            objTimssSchema.Add(objLabelFlagProperty)

            Dim objRequiredFlagProperty As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()


            With objRequiredFlagProperty
                .Name = "RequiredFlag"
                .ColumnName = "REQUIRED_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Required Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False

                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public

                .DefaultValue = True

            End With
            objTimssSchema.Add(objRequiredFlagProperty)

            ' MaxLength here is a stored data column of the row, separate from the MaxLength bound
            ' set on string property infos. It has the same decimal default and range as
            ' LineNumber.
            Dim objMaxLengthProperty As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()


            With objMaxLengthProperty
                .Name = "MaxLength"
                .ColumnName = "MAX_LENGTH"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Max Length"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False

                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public

                .DefaultValue = 0

                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D

            End With
            objTimssSchema.Add(objMaxLengthProperty)

            ' AddedBy and ChangedBy are USER_ID strings of at most 20 characters.
            Dim objAddedByProperty As StringValuePropertyInfo = New StringValuePropertyInfo()


            With objAddedByProperty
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
            End With
            objTimssSchema.Add(objAddedByProperty)

            ' ServerDateTime is read once, when InitializeSchema runs, so the AddedOn default is
            ' the server time at schema build and not at each insert.
            Dim objAddedOnProperty As DateValuePropertyInfo = New DateValuePropertyInfo()


            With objAddedOnProperty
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
                .DefaultValue = [Global].App.ServerDateTime
            End With
            objTimssSchema.Add(objAddedOnProperty)

            Dim objChangedByProperty As StringValuePropertyInfo = New StringValuePropertyInfo()


            With objChangedByProperty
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
            End With
            objTimssSchema.Add(objChangedByProperty)

            ' ChangedOn has no DefaultValue, unlike AddedOn.
            Dim objChangedOnProperty As DateValuePropertyInfo = New DateValuePropertyInfo()


            With objChangedOnProperty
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
            objTimssSchema.Add(objChangedOnProperty)

            ' ConcurrencyId is a Long that defaults to 0 and is limited to the range 0 to
            ' 999999999999, which is twelve nines.
            Dim objConcurrencyIdProperty As LongValuePropertyInfo = New LongValuePropertyInfo()


            With objConcurrencyIdProperty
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
            objTimssSchema.Add(objConcurrencyIdProperty)

            ' Each call appends another schema, so running InitializeSchema twice on the same
            ' collection would register two.
            Me.Schemas.Add(objTimssSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Shared and needs no instance. It resolves the concrete item type, prefers that type's
        ''' own static PropertyDescriptors method, and otherwise falls back to
        ''' TypeDescriptor.GetProperties on that type.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            Dim apiType As Type
            Dim method As MethodInfo
            Dim retResult As System.ComponentModel.PropertyDescriptorCollection

            apiType = [Global].App.GetAPITypeForInterface(GetType(CustomerAddressStructure))

            ' FlattenHierarchy lets the lookup find a public static method inherited from a base
            ' class. If more than one public static overload with this name exists, GetMethod
            ' throws AmbiguousMatchException.
            method = apiType.GetMethod("PropertyDescriptors", BindingFlags.FlattenHierarchy Or BindingFlags.Public Or BindingFlags.Static)
            If method Is Nothing Then
                retResult = System.ComponentModel.TypeDescriptor.GetProperties(apiType)
            Else
                ' Invoke with no target and no arguments assumes a parameterless static method,
                ' and DirectCast throws if the result is not a PropertyDescriptorCollection.
                retResult = DirectCast(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If

            Return retResult

        End Function


    End Class
End Namespace
