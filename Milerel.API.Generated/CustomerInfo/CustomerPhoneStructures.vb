' Holds a typed collection of phone structure records, keyed by country code and field name and
' mapped onto the CUS_PHONE_STRUCTURE table. InitializeClass sets the collection's name, namespace
' and the list and item types. InitializeSchema reads the list type when it builds the column
' metadata, so InitializeClass has to run first. Fill resets the filter, sets both key values and
' loads through the base Fill. Find and FindAll search the result of Expand rather than the
' current items, and the typed Item, Add and Remove members wrap base members with casts to
' CustomerPhoneStructure.
Imports System.Data
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports System.Collections.Generic
Imports Milerel.Logging
Namespace CustomerInfo
	
    ''' <summary>
    ''' Marked serializable, and the SerializationInfo constructor below hands deserialized state to
    ''' the base. The binding attributes let data-binding consumers treat the collection as a
    ''' bindable list.
    ''' </summary>
    <Serializable()> _
    <Description("CustomerPhoneStructures")> _
    <System.ComponentModel.Bindable(True)> _
    <System.ComponentModel.ListBindable(True)> _
    Public Class CustomerPhoneStructures
        Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance, and every public member writes a debug message
        ''' through it before doing its work.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the user and organisation identifiers straight to the base, and this class stores
        ''' none of them itself.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Names the collection and ties it to a parent business object; InitializeClass keeps any
        ''' Name that is already non-empty and only substitutes the class name when it is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This is the deserialization constructor the ISerializable pattern expects; removing it
        ''' would stop the serializer from rebuilding the collection.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        'S58 - explicit override - 'InitializeClass'
        'parameters : no parameters'
        'scope : 'Protected Overridable' if ParentClassName is '' else 'Protected Overrides'
        Protected Overrides Sub InitializeClass()
            ' Sets up identity and type information for the collection; InitializeSchema depends
            ' on the _List value assigned here.
            _logger.Debug("Entering InitializeClass()")

            'If name is not set for the collection, use the classname.
            If Me.Name.Length = 0 Then
                ' Falls back to the class name only when no name was supplied, so a name given
                ' through the Name/ParentObject constructor is preserved.
                Me.Name = "CustomerPhoneStructures"
            End If

            ' After the namespace, both the list type and the item type are mapped through
            ' GetAPITypeForInterface, so _ListType and _ItemType may differ from the declared
            ' classes; InitializeSchema later reads _List.FullName as its default schema name.
            Me.MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.CustomerInfo


            'S60 - Interface cast (e.g. ICustomer.Key) write in Collection.
            Me._List = GetType(CustomerPhoneStructures)
            'SV 321 - Cast to interface type as well when collection is generated
            Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
            'Fill Item Properties
            'S61 - Interface cast (e.g. ICustomer.Key) write in Collection.

            Me._Item = GetType(CustomerPhoneStructure)
            'SV 321 - Cast to interface type as well when collection is generated
            Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        'Access reader collection using a zero relative index
        Public Shadows Default ReadOnly Property Item(ByVal nIndex As Integer) As CustomerPhoneStructure
            Get
                ' An out-of-range index returns Nothing instead of throwing; with Count = 3,
                ' indexes 0 to 2 return items while 3 or -1 return Nothing, so callers must check
                ' the result.
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    ' DirectCast throws InvalidCastException if the base holds an element that is
                    ' not a CustomerPhoneStructure.
                    return DirectCast(MyBase.Item(nIndex), CustomerPhoneStructure)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first element, in collection order, that satisfies the predicate, or Nothing
        ''' when none does.
        ''' </summary>
        Public Overloads Function [Find](Match As Predicate(Of CustomerPhoneStructure)) As CustomerPhoneStructure
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerPhoneStructure))")

            ' The argument is checked before Expand runs, so a missing predicate fails with no
            ' expansion work done.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' The search runs over the collection returned by Expand() and not over Me directly.
            Dim newFilteredList As CustomerPhoneStructures = Me.Expand()
            ' Select and Where are lazy and FirstOrDefault stops at the first match, so the
            ' predicate is not necessarily invoked on every element.
            Return newFilteredList.Select(Function(obj) DirectCast(obj, CustomerPhoneStructure)).Where(Function(obj) Match.Invoke(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Returns every matching element in collection order as a new List, which is empty rather
        ''' than Nothing when nothing matches.
        ''' </summary>
        Public Overloads Function [FindAll](Match As Predicate(Of CustomerPhoneStructure)) As List(Of CustomerPhoneStructure)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerPhoneStructure))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim newFilteredList As CustomerPhoneStructures = Me.Expand()
            ' ToList runs the predicate on each element once and copies the matches, so later
            ' changes to the collection do not alter the returned list.
            Return newFilteredList.Select(Function(obj) DirectCast(obj, CustomerPhoneStructure)).Where(Function(obj) Match.Invoke(obj)).ToList()
        End Function


        ''' <summary>
        ''' Each Expand overload only logs and passes its arguments to the matching base Expand;
        ''' assigning to the function name sets the value VB returns at End Function.
        ''' </summary>
        Public Overloads Function [Expand]() As CustomerPhoneStructures
            _logger.Debug(Me.BusinessContext, "Executing Expand()")

            Expand = MyBase.Expand()

        End Function
        Public Overloads Function [Expand](ByVal newFilter As Filter) As CustomerPhoneStructures
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

            Expand = MyBase.Expand(newFilter)

        End Function
        ''' <summary>
        ''' The append flag is passed through unchanged, so its meaning is entirely the base's.
        ''' </summary>
        Public Overloads Function [Expand](ByVal newFilter As Filter, ByVal append As Boolean) As CustomerPhoneStructures
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            Expand = MyBase.Expand(newFilter, append)

        End Function
        ''' <summary>
        ''' Loads rows for one country code and field name pair, the two properties that
        ''' InitializeSchema gives key positions 1 and 2.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal CountryCode As String, ByVal FieldName As String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CountryCode As String,ByVal FieldName As String)")

            ' Reset clears criteria left by earlier calls, so repeated Fill calls replace the
            ' filter instead of piling conditions onto it.
            Me.Filter.Reset()

            ' The filter names must match the schema property names CountryCode and FieldName
            ' exactly, or the criteria will not line up with the defined properties.
            Me.Filter.Add("CountryCode", CountryCode)
            Me.Filter.Add("FieldName", FieldName)

            ' The parameterless base Fill performs the load using the filter just built.
            Me.Fill()

        End Sub
        ''' <summary>
        ''' Returns the new item's index computed as Count - 1 after the base Add, which assumes the
        ''' item lands at the end; adding to an empty collection returns 0.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As CustomerPhoneStructure) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerPhoneStructure)")

            MyBase.Add(Item)
            Add = MyBase.Count - 1


        End Function
        Public Overridable Shadows Function Add() As CustomerPhoneStructure
            _logger.Debug(Me.BusinessContext, "Executing Add()")

            ' The base creates the new element and this overload only casts it, so the cast fails
            ' if the base produces a different type.
            Add = DirectCast(MyBase.Add(), CustomerPhoneStructure)


        End Function
        ''' <summary>
        ''' Removes the given item by delegating to the base Remove with no extra checks.
        ''' </summary>
        Public Overridable Shadows Sub Remove(ByVal Item As CustomerPhoneStructure)

            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerPhoneStructure)")

            MyBase.Remove(Item)
        End Sub

        'S57 - Initialize Schema Explicit override - 'InitializeSchema'
        'parameters : Optional strFullName - start with an empty string
        'scope : 'Protected Overridable' if ParentClassName is '' else 'Protected Overrides'
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Builds one Schema describing the table and its columns and registers it only after
            ' every property has been added.
            _logger.Debug("Entering InitializeSchema")

            Dim sch As New Schema

            If Not String.IsNullOrEmpty(strFullName) Then
                sch.Name = strFullName
            Else
                ' Without an explicit name the schema takes _List.FullName, which is Nothing until
                ' InitializeClass has run, so calling this earlier fails here.
                sch.Name = Me._List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                sch.ItemCaption = strItemCaption
            Else
                ' Caption used when the caller passes none.
                sch.ItemCaption = "Customer Phone Structure"
            End If


            ' Binds the schema to the CUS_PHONE_STRUCTURE table as a table-type object, with the
            ' primary search group enabled.
            sch.TableName = "CUS_PHONE_STRUCTURE"
            sch.UsePrimarySearchGroup = True
            sch.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            'Fill interface schema
            'S59 - Interface cast (e.g. ICustomer.Key) write in Collection.
            'Key Property

            Dim piCountryCode As New Milerel.API.Core.StringValuePropertyInfo()


            ' First key column: a non-Unicode string of up to 5 characters, at key position 1.
            With piCountryCode
                .Name = "CountryCode"
                .ColumnName = "COUNTRY_CODE"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Country Code"
                .IsValueType = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNTRY_CODE"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 5
End With
            sch.Add(piCountryCode)

            Dim piFieldName As New Milerel.API.Core.StringValuePropertyInfo()

            ' Second key column at position 2, with a maximum length of 30; together with
            ' CountryCode it forms the composite key.
            With piFieldName
                .Name = "FieldName"
                .ColumnName = "FIELD_NAME"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Field Name"
                .IsValueType = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "TABLE_VIEW_NAME"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 30
End With
            sch.Add(piFieldName)

            Dim piPrefix As New Milerel.API.Core.StringValuePropertyInfo()

            ' Prefix, Suffix and Format are non-key varchar columns of up to 8000 characters with
            ' no default value.
            With piPrefix
                .Name = "Prefix"
                .ColumnName = "PREFIX"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Prefix"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
End With
            sch.Add(piPrefix)

            Dim piSuffix As New Milerel.API.Core.StringValuePropertyInfo()

            With piSuffix
                .Name = "Suffix"
                .ColumnName = "SUFFIX"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Suffix"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
End With
            sch.Add(piSuffix)

            Dim piMaxLength As New Milerel.API.Core.DecimalValuePropertyInfo()

            ' A decimal bounded by ±999999999999999999, which is eighteen nines; unlike MinLength,
            ' it has no default value.
            With piMaxLength
                .Name = "MaxLength"
                .ColumnName = "MAX_LENGTH"
                .Type = GetType(Decimal)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Max Length"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
End With
            sch.Add(piMaxLength)

            Dim piFormat As New Milerel.API.Core.StringValuePropertyInfo()

            With piFormat
                .Name = "Format"
                .ColumnName = "FORMAT"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Format"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
End With
            sch.Add(piFormat)

            Dim piAvailableFlag As New Milerel.API.Core.BooleanValuePropertyInfo()

            ' A YES_NO flag whose default is True, so items count as available unless this is set
            ' otherwise.
            With piAvailableFlag
                .Name = "AvailableFlag"
                .ColumnName = "AVAILABLE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Available Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public

                .DefaultValue = True
End With
            sch.Add(piAvailableFlag)

            Dim piAddedBy As New Milerel.API.Core.StringValuePropertyInfo()

            ' AddedBy and ChangedBy are USER_ID strings of at most 20 characters.
            With piAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
End With
            sch.Add(piAddedBy)

            Dim piAddedOn As New Milerel.API.Core.DateValuePropertyInfo()

            With piAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public

                ' ServerDateTime is read once, at the moment the schema is built, and that value
                ' is stored as the default.
                .DefaultValue = [Global].App.ServerDateTime
End With
            sch.Add(piAddedOn)

            Dim piChangedBy As New Milerel.API.Core.StringValuePropertyInfo()

            With piChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
End With
            sch.Add(piChangedBy)

            Dim piChangedOn As New Milerel.API.Core.DateValuePropertyInfo()

            ' ChangedOn has no default, unlike AddedOn, so a new item carries no change time until
            ' one is set.
            With piChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
End With
            sch.Add(piChangedOn)

            Dim piConcurrencyId As New Milerel.API.Core.LongValuePropertyInfo()

            ' A long ranging from 0 to 999999999999 with a default of 0.
            With piConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public

                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999999999
End With
            sch.Add(piConcurrencyId)

            Dim piMinLength As New Milerel.API.Core.DecimalValuePropertyInfo()

            With piMinLength
                .Name = "MinLength"
                .ColumnName = "MIN_LENGTH"
                .Type = GetType(Decimal)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Min Length"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public

                ' Defaults to 0 and shares the same eighteen-nine bounds as MaxLength.
                .DefaultValue = 0
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
End With
            sch.Add(piMinLength)
            ' Registration happens last, so the collection never holds a schema that is missing
            ' columns.
            Me.Schemas.Add(sch)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Produces the item's property descriptors without needing an instance, preferring a
        ''' static PropertyDescriptors method on the resolved item type.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            'create a property descriptor from collection class type and get the type information in one shot, minimal code
            'by using reflection to call collection item's static function
            Dim itemType As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerPhoneStructure))

            ' FlattenHierarchy lets the lookup find a public static method declared on a base
            ' class of the item type.
            Dim pd As MethodInfo = itemType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
            If pd Is Nothing Then
                ' When the item type has no such method, the descriptors come from TypeDescriptor
                ' reflection over the item type.
                Return TypeDescriptor.GetProperties(itemType)
            Else
                ' The method is static, so it is invoked with no target and no arguments; CType
                ' throws if it returns anything other than a PropertyDescriptorCollection.
                Return CType(pd.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
    End Class

End Namespace
