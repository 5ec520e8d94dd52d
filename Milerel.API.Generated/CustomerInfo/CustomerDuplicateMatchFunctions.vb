Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Logging

Namespace CustomerInfo
    <Serializable> _
    <System.ComponentModel.Description("CustomerDuplicateMatchFunctions")>
    <System.ComponentModel.Bindable(True)>
    <System.ComponentModel.ListBindable(True)>
    Public Class CustomerDuplicateMatchFunctions
        Inherits BusinessObjectCollection

        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Initializes a new instance of the <see cref="CustomerInfo.CustomerDuplicateMatchFunctions" /> class.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Initializes a new instance of the <see cref="CustomerInfo.CustomerDuplicateMatchFunctions" /> class.
        ''' </summary>
        ''' <param name="UserId">User which is consuming the service.</param>
        ''' <param name="OrgId">Org id value from connection string, identifies organization from where service is accessed.</param>
        ''' <param name="OrgUnitId">OrgUnit id value from connection string, identifies organization unit from where service is accessed.</param>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Initializes a new instance of <see cref="CustomerInfo.CustomerDuplicateMatchFunctions" /> class.
        ''' </summary>
        ''' <param name="Name">Name of the object</param>
        ''' <param name="ParentObject">Parent object</param>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This constructor is here for Serialization support
        ''' </summary>
        ''' <param name="info">The info.</param>
        ''' <param name="context">The context.</param>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' This constructor pairs with the Serializable attribute so that a serialized
            ' collection can be rebuilt.
            MyBase.New(info, context)
        End Sub
        ''' <summary>
        '''  The routine initializes the non-static variables used by the object. For example, this would initialize the Name and MilerelNamespace properties
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' A name already given through the (Name, ParentObject) constructor is kept. Only an
            ' empty name is replaced by the default.
            If Name.Length = 0 Then
                Name = "CustomerDuplicateMatchFunctions"
            End If
            MilerelNamespace = NamespaceEnum.CustomerInfo

            ' _List must be set before InitializeSchema runs, because that method uses
            ' _List.FullName whenever no schema name is passed. Otherwise it fails with a
            ' NullReferenceException.
            _List = GetType(CustomerInfo.CustomerDuplicateMatchFunctions)
            _ListType = [Global].App.GetAPITypeForInterface(_List)

            ' The item type recorded here must match the cast used by Item, Find and FindAll, or
            ' those casts fail at run time.
            _Item = GetType(CustomerInfo.CustomerDuplicateMatchFunction)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub


        ''' <summary>
        ''' Shadows hides the base indexer without overriding it. Code that holds this object as a
        ''' BusinessObjectCollection calls the base Item and skips this range check.
        ''' </summary>
        Public Shadows Default ReadOnly Property Item(nIndex As Integer) As CustomerInfo.CustomerDuplicateMatchFunction
            Get
                ' An index outside 0 to Count - 1 returns Nothing instead of throwing, so callers
                ' must check the result. On an empty collection every index returns Nothing.
                If (nIndex >= 0 And nIndex < Count) Then
                    Return DirectCast(MyBase.Item(nIndex), CustomerInfo.CustomerDuplicateMatchFunction)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Shadows means this Find is reached only through a reference typed as this collection. A
        ''' Nothing predicate is rejected before any loading happens.
        ''' </summary>
        Public Shadows Function Find(Match As Predicate(Of CustomerInfo.CustomerDuplicateMatchFunction)) As CustomerInfo.CustomerDuplicateMatchFunction
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerDuplicateMatchFunction))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' The search runs over what Expand returns, not directly over the items already held
            ' by this instance.
            Dim List As CustomerInfo.CustomerDuplicateMatchFunctions = Me.Expand()
            ' Each element is cast to CustomerDuplicateMatchFunction, so any element of another
            ' type raises InvalidCastException. FirstOrDefault stops at the first match and gives
            ' Nothing when none matches.
            Return CType((From obj As BusinessObject In List Let item As CustomerInfo.CustomerDuplicateMatchFunction = CType(obj, CustomerInfo.CustomerDuplicateMatchFunction) Where Match(item) Select item).FirstOrDefault(), CustomerInfo.CustomerDuplicateMatchFunction)
        End Function

        Public Shadows Function FindAll(Match As Predicate(Of CustomerInfo.CustomerDuplicateMatchFunction)) As List(Of CustomerInfo.CustomerDuplicateMatchFunction)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerDuplicateMatchFunction))")
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim List As CustomerInfo.CustomerDuplicateMatchFunctions = Me.Expand()
            ' When nothing matches, the result is an empty list rather than Nothing.
            Return CType((From obj As BusinessObject In List Let item As CustomerInfo.CustomerDuplicateMatchFunction = CType(obj, CustomerInfo.CustomerDuplicateMatchFunction) Where Match(item) Select item).ToList(), List(Of CustomerInfo.CustomerDuplicateMatchFunction))
        End Function

        ''' <summary>
        ''' Expands this instance.
        ''' </summary>
        ''' <returns>CustomerDuplicateMatchFunctions.</returns>
        Public Shadows Function Expand() As CustomerInfo.CustomerDuplicateMatchFunctions
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' The base result is cast back to this collection type, so a result of any other type
            ' raises InvalidCastException.
            Return CType(MyBase.Expand, CustomerInfo.CustomerDuplicateMatchFunctions)
        End Function

        ''' <summary>
        ''' Expands the specified new filter.
        ''' </summary>
        ''' <param name="newFilter">The new filter.</param>
        ''' <returns>CustomerDuplicateMatchFunctions.</returns>
        Public Shadows Function Expand(newFilter As Filter) As CustomerInfo.CustomerDuplicateMatchFunctions
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), CustomerInfo.CustomerDuplicateMatchFunctions)
        End Function

        ''' <summary>
        ''' Expands the specified new filter.
        ''' </summary>
        ''' <param name="newFilter">The new filter.</param>
        ''' <param name="append">if set to <c>true</c> [append].</param>
        ''' <returns>CustomerDuplicateMatchFunctions.</returns>
        Public Shadows Function Expand(newFilter As Filter, ByVal append As Boolean) As CustomerInfo.CustomerDuplicateMatchFunctions
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' append is passed through unchanged. Its meaning is defined by the base Expand.
            Return CType(MyBase.Expand(newFilter, append), CustomerInfo.CustomerDuplicateMatchFunctions)
        End Function

        ''' <summary>
        ''' Populates the <see cref="CustomerDuplicateMatchFunctions" /> collection using the specified primary key values
        ''' </summary>
        ''' <param name="MatchFunction">Primary key value of type String.</param>
        Public Overridable Overloads Sub Fill(ByVal MatchFunction As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal MatchFunction As String)")

            ' The filter is reset first so that only the key condition added below applies to this
            ' load.
            Filter.Reset()

            ' MatchFunction is the only key column (KeyPosition 1 in the schema), so this asks for
            ' at most one rule.
            Filter.Add("MatchFunction", MatchFunction)

            Fill()
        End Sub

        ''' <summary>
        ''' Adds the specified <see cref="CustomerInfo.CustomerDuplicateMatchFunction" /> to the <see cref="CustomerDuplicateMatchFunctions" /> collection.
        ''' </summary>
        ''' <param name="Item">The <see cref="CustomerInfo.CustomerDuplicateMatchFunction" /> to add.</param>
        ''' <returns>Index where the object was added.</returns>
        Public Overridable Overloads Function Add(Item As CustomerInfo.CustomerDuplicateMatchFunction) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerDuplicateMatchFunction)")
            MyBase.Add(Item)
            ' The returned index is Count - 1. It points at the new item only if the base Add
            ' appends at the end. With three items already present, the result is 3.
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Adds a new <see cref="CustomerInfo.CustomerDuplicateMatchFunction" /> to the <see cref="CustomerDuplicateMatchFunctions" /> collection.
        ''' </summary>
        ''' <returns>The added <see cref="CustomerInfo.CustomerDuplicateMatchFunction" />.</returns>
        Public Overridable Overloads Function Add() As CustomerInfo.CustomerDuplicateMatchFunction
            _logger.Debug(BusinessContext, "Executing Add()")

            Return CType(MyBase.Add(), CustomerInfo.CustomerDuplicateMatchFunction)
        End Function

        ''' <summary>
        ''' Removes the specified <see cref="CustomerInfo.CustomerDuplicateMatchFunction" /> from the <see cref="CustomerDuplicateMatchFunctions" /> collection.
        ''' </summary>
        ''' <param name="Item">The <see cref="CustomerInfo.CustomerDuplicateMatchFunction" /> to remove.</param>
        Public Overridable Overloads Sub Remove(Item As CustomerInfo.CustomerDuplicateMatchFunction)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerDuplicateMatchFunction)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Loads the schema information for the object.
        ''' </summary>
        ''' <param name="strFullName">Full name of the schema being initialized.</param>
        ''' <param name="strItemCaption">Caption to be used.</param>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            'create a default level schema
            Dim sch As New Schema()

            'if there if a schema requested other than the default, 
            'do the processing here (this will generally mirror the StoredProcedures schema element
            If Not String.IsNullOrEmpty(strFullName) Then
                sch.Name = strFullName
            Else
                ' With no requested name, the schema is named after this collection's full type
                ' name.
                sch.Name = _List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                sch.ItemCaption = strItemCaption
            Else
                sch.ItemCaption = "Customer Duplicate Match Function"
            End If
            ' Every property below maps to a column of this table. A renamed column must be
            ' changed in ColumnName as well.
            sch.TableName = "CUS_DUP_MATCH_FUNCTION"
            sch.UsePrimarySearchGroup = True
            sch.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

            'add the schema properties 
            Dim pi As StringValuePropertyInfo
            Dim plook As CodePropertyInfo
            Dim plist As ListPropertyInfo

            'add properties for schema.

            pi = New StringValuePropertyInfo()
            With pi
                .Name = "MatchFunction"
                .ColumnName = "MATCH_FUNCTION"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Match Function"
                .IsValueType = True
                .IsRequired = True
                ' The key may be set when a rule is added but cannot be changed on update. Its
                ' length is limited to 24 characters.
                .IsReadOnly.OnUpdate = True
                ' Position 1 makes this the sole primary key column. Both linked collections below
                ' join on it.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
            End With
            sch.Add(pi)

            Dim pbool As BooleanValuePropertyInfo

            'add properties for schema.

            pbool = New BooleanValuePropertyInfo()
            With pbool
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            sch.Add(pbool)

            Dim psv As StringValuePropertyInfo

            'add properties for schema.

            psv = New StringValuePropertyInfo()
            With psv
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                ' AddedBy is required and limited to 20 characters. ChangedBy has the same limit
                ' but is not required.
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            sch.Add(psv)

            Dim pdtv As DateValuePropertyInfo

            'add properties for schema.

            pdtv = New DateValuePropertyInfo()
            With pdtv
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            sch.Add(pdtv)

            'add properties for schema.

            psv = New StringValuePropertyInfo()
            With psv
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            sch.Add(psv)

            'add properties for schema.

            pdtv = New DateValuePropertyInfo()
            With pdtv
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            sch.Add(pdtv)

            Dim plv As LongValuePropertyInfo

            'add properties for schema.

            plv = New LongValuePropertyInfo()
            With plv
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                ' The upper bound has twelve digits, which fits well inside a Long.
                .MaxValue = 999999999999
            End With
            sch.Add(plv)

            'add properties for schema.

            plook = New CodePropertyInfo()
            With plook
                ' Application takes its allowed values from the static list named
                ' MatchFunctionLookup. It is required and can be searched in advanced search.
                .LookupType = LookupEnums.LookupConfigType.StaticListOfValues
                .LookupName = "MatchFunctionLookup"
                .Name = "Application"
                .ColumnName = "APPLICATION"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Application"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .Unicode = False
                .TypeRef = "APPLICATION_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            sch.Add(plook)

            'add properties for schema.

            plist = New ListPropertyInfo()
            With plist
                .Name = "CustomerGroups"
                .Type = GetType(CustomerDuplicateCustomerGroups)
                .PropertyType = PropertyTypeEnum.List
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(CustomerDuplicateCustomerGroups)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
                ' The parent's MatchFunction is paired with the child's MatchFunction and flagged
                ' as the primary key to propagate. Renaming the key property therefore means
                ' changing both names here and at the Details relationship.
                .Relationship.Add(New RelationshipPair("MatchFunction", "MatchFunction", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            sch.Add(plist)

            'add properties for schema.

            plist = New ListPropertyInfo()
            With plist
                .Name = "Details"
                .Type = GetType(CustomerDuplicateMatchFunctionDetails)
                .PropertyType = PropertyTypeEnum.List
                .IsValueType = False
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(CustomerDuplicateMatchFunctionDetails)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.OneToMany
                ' Details is tied to the rule by the same key pairing as CustomerGroups.
                .Relationship.Add(New RelationshipPair("MatchFunction", "MatchFunction", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            sch.Add(plist)

            ' The schema is registered only after all properties have been added to it.
            Schemas.Add(sch)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Creates a set of PropertyDescriptor objects that describe the property infrastructure for the underlying item.
        ''' </summary>
        ''' <returns>PropertyDescriptorCollection enumeration.</returns>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim itemType As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerInfo.CustomerDuplicateMatchFunction))
            ' FlattenHierarchy also finds a public static PropertyDescriptors declared on a base
            ' class of the item type. If more than one public static overload exists, GetMethod
            ' raises AmbiguousMatchException.
            Dim m As System.Reflection.MethodInfo = itemType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or Global.System.Reflection.BindingFlags.Static Or Global.System.Reflection.BindingFlags.FlattenHierarchy)
            If (m Is Nothing) Then
                ' When the item type has no such method, the descriptors come from standard type
                ' reflection.
                Return System.ComponentModel.TypeDescriptor.GetProperties(itemType)
            Else
                ' The method is invoked as static with no arguments. A found method that takes
                ' parameters raises TargetParameterCountException here.
                Return DirectCast(m.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

    End Class
End Namespace
