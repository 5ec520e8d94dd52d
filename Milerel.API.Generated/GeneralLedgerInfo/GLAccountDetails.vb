Imports Milerel.Logging
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports System.ComponentModel
Imports System.Reflection
Imports Milerel.API

Namespace GeneralLedgerInfo
    
    
    ''' <summary>
    ''' Typed collection of GLAccountDetail items backed by table FGL_ACCOUNT_DETAIL. Its composite
    ''' key is OrganizationId, SegmentNumber and SegmentValue, in that order.
    ''' </summary>
    <System.Serializable(),  _
     System.ComponentModel.Description("GLAccountDetails"),  _
     System.ComponentModel.Bindable(true),  _
     System.ComponentModel.ListBindable(true)>  _
    Public Class GLAccountDetails
        Inherits Milerel.API.Core.BusinessObjectCollection
        
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
        
        #Region "Constructors"
        
        ''' <summary>
        ''' The parameterless constructor supports designers and binding code that create the
        ''' collection without a user context.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        
        ''' <summary>
        ''' Used when the collection is deserialized. The class is marked Serializable.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
        
        #End Region
        
        #Region "Methods"
        
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name given to a constructor is kept. The default applies only when the name is
            ' empty.
            If (Me.Name.Length = 0) Then
                Me.Name = "GLAccountDetails"
            End If
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.GeneralLedgerInfo
            ' InitializeSchema falls back to _List.FullName when no name is passed, so _List must
            ' be set before the schema is built.
            _List = GetType(GLAccountDetails)
            ' _List and _Item hold the interface types. _ListType and _ItemType hold the concrete
            ' types resolved for them.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(GLAccountDetail)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub
        
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As GLAccountDetail
            Get
                ' An index below 0 or at or beyond Count returns Nothing instead of throwing.
                ' Callers must check for Nothing.
                If ((nIndex >= 0)  _
                            And (nIndex < Me.Count)) Then
                    Return CType(MyBase.Item(nIndex),GLAccountDetail)
                Else
                    Return Nothing
                End If
            End Get
        End Property
        
        ''' <summary>
        '''  Searches for an object that matches the conditions defined by the specified predicate, and returns the first occurrence within the collection. The collection is fully expanded and every item is scanned.
        ''' </summary>
        ''' <param name="Match">The specified predicate object</param>
        ''' <returns>The first object matching the specified predicate</returns>
        ''' <remarks>This search is expensive on large collections</remarks>
        Public Function Find(ByVal Match As Predicate(Of GLAccountDetail)) As GLAccountDetail
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of GLAccountDetail))")
            ' A null predicate is rejected before the collection is expanded.
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If
            ' Expand runs before the predicate, so every item is loaded with all its properties
            ' even if the first item matches. Returns Nothing when no item matches.
            Return Expand.Select(Of GLAccountDetail)(Function (ByVal obj As BusinessObject) CType(obj,GLAccountDetail)).Where(Function (ByVal obj As GLAccountDetail) Match.Invoke(obj)).FirstOrDefault
        End Function
        
        ''' <summary>
        '''  Searches for an object that matches the conditions defined by the specified predicate, and returns a List of all the occurrences within the collection. The collection is fully expanded and every item is scanned.
        ''' </summary>
        ''' <param name="Match">The specified predicate object</param>
        ''' <returns>An object of Generic.List of type GLAccountDetail</returns>
        ''' <remarks>This search is expensive on large collections</remarks>
        Public Function FindAll(ByVal Match As Predicate(Of GLAccountDetail)) As List(Of GLAccountDetail)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of GLAccountDetail))")
            If (Match Is Nothing) Then
                Throw New ArgumentNullException("Match")
            End If
            ' Returns an empty list, never Nothing, when no item matches.
            Return Expand.Select(Of GLAccountDetail)(Function (ByVal obj As BusinessObject) CType(obj,GLAccountDetail)).Where(Function (ByVal obj As GLAccountDetail) Match.Invoke(obj)).ToList
        End Function
        
        ''' <summary>
        '''  Fully expand the Business Object Collection
        ''' </summary>
        ''' <returns>An expanded Business Object Collection</returns>
        ''' <remarks>Returns all properties/relationships for all items in the collection</remarks>
        Public Overloads Function Expand() As GLAccountDetails
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' The cast requires the base Expand to return an instance of this collection type. Any
            ' other type throws InvalidCastException.
            Return CType(MyBase.Expand,GLAccountDetails)
        End Function
        
        ''' <summary>
        '''  Apply a filter on the Business Object Collection and expand
        ''' </summary>
        ''' <param name="newFilter">the new filter to be applied on this collection</param>
        ''' <returns>An expanded Business Object Collection with specified filters</returns>
        Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As GLAccountDetails
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter),GLAccountDetails)
        End Function
        
        ''' <summary>
        '''  Apply a filter on the Business Object Collection and expand without resetting existing filters
        ''' </summary>
        ''' <param name="newFilter">the new filter to be applied on this collection</param>
        ''' <returns>An expanded Business Object Collection with specified filters</returns>
        Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As GLAccountDetails
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append),GLAccountDetails)
        End Function
        
        ''' <summary>
        '''  Fill the Business Object Collection Partially
        ''' </summary>
        ''' <remarks>Populates only default fields</remarks>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal SegmentNumber As Long, ByVal SegmentValue As String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal SegmentNumber As Long,ByVal SegmentValue As String)")
            ' The reset comes first so filters left from an earlier Fill or Expand cannot narrow
            ' this load. The three filters match key positions 1 to 3.
            Me.Filter.Reset
            Me.Filter.Add("OrganizationId", OrganizationId)
            ' Filter values are strings, so the number is converted. For example, segment 3
            ' becomes "3".
            Me.Filter.Add("SegmentNumber", CStr(SegmentNumber))
            Me.Filter.Add("SegmentValue", SegmentValue)
            Me.Fill
        End Sub
        
        ''' <summary>
        '''  Add an existing business object <paramref name="Item"/> to the collection
        ''' </summary>
        ''' <param name="Item">Item to be added</param>
        ''' <returns>0-based index of the item added in the collection</returns>
        Public Overridable Overloads Function Add(ByVal Item As GeneralLedgerInfo.GLAccountDetail) As Integer
            ' The log text names the overload being run. Keep it in line with the signature if the
            ' parameters change.
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As GeneralLedgerInfo.GLAccountDetail)")
            MyBase.Add(Item)
            ' The returned index relies on the base Add appending at the end. Adding to a
            ' collection of 4 items returns 4.
            Return Me.Count - 1
        End Function
        
        ''' <summary>
        '''  Creates a new Business Object of type GeneralLedgerInfo.GLAccountDetail and adds it to the collection
        ''' </summary>
        ''' <returns>An instance of Milerel.API.Generated.GeneralLedgerInfo.GLAccountDetail</returns>
        ''' <remarks>Resets the collection filters so existing items are not destroyed</remarks>
        Public Overridable Overloads Function Add() As GLAccountDetail
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The new item is created by the base collection and cast to GLAccountDetail. The cast
            ' throws if the base creates another type.
            Return CType(MyBase.Add,GLAccountDetail)
        End Function
        
        ''' <summary>
        '''  Remove a business object from the collection
        ''' </summary>
        ''' <param name="Item">The Business Object to remove</param>
        Public Overridable Overloads Sub Remove(ByVal Item As GeneralLedgerInfo.GLAccountDetail)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As GeneralLedgerInfo.GLAccountDetail)")
            ' Removal is done entirely by the base collection.
            MyBase.Remove(Item)
        End Sub
        
        ''' <summary>
        ''' Both arguments are optional. An empty or null name falls back to the list type's full
        ''' name. An empty or null caption falls back to "GL Account Detail".
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim schema As Milerel.API.Core.Schema = New Milerel.API.Core.Schema
            If String.IsNullOrEmpty(strFullName) Then
                schema.Name = _List.FullName
            Else
                schema.Name = strFullName
            End If
            If String.IsNullOrEmpty(strItemCaption) Then
                schema.ItemCaption = "GL Account Detail"
            Else
                schema.ItemCaption = strItemCaption
            End If
            schema.TableName = "FGL_ACCOUNT_DETAIL"
            schema.UsePrimarySearchGroup = true
            schema.DatabaseObjectType = 0
            
            'Generating property info for ActiveFlag
            Dim pActiveFlag As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With pActiveFlag
                .Name = "ActiveFlag"
                .ColumnName = "ACTIVE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                ' New records start active unless the caller clears the flag.
                .DefaultValue = true
            End With
            schema.Add(pActiveFlag)
            
            'Generating property info for AddedBy
            Dim pAddedBy As StringValuePropertyInfo = New StringValuePropertyInfo
            With pAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = true
                ' Only AddedBy is required among the audit columns. ChangedBy and both dates may
                ' stay unset.
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            schema.Add(pAddedBy)
            
            'Generating property info for AddedOn
            Dim pAddedOn As DateValuePropertyInfo = New DateValuePropertyInfo
            With pAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(pAddedOn)
            
            'Generating property info for ChangedBy
            Dim pChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo
            With pChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            schema.Add(pChangedBy)
            
            'Generating property info for ChangedOn
            Dim pChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo
            With pChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(pChangedOn)
            
            'Generating property info for ConcurrencyId
            Dim pConcurrencyId As LongValuePropertyInfo = New LongValuePropertyInfo
            With pConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                ' Allowed range is 0 to 999999999999, which is twelve digits.
                .MaxValue = 999999999999
            End With
            schema.Add(pConcurrencyId)
            
            'Generating property info for OrganizationId
            Dim pOrganizationId As StringValuePropertyInfo = New StringValuePropertyInfo
            With pOrganizationId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = true
                .IsRequired = true
                ' The organization cannot be changed on update, because changing it would move the
                ' record to a different key.
                .IsReadOnly.OnUpdate = true
                ' Key positions 1, 2 and 3 form the composite key. Fill filters on the same three
                ' properties.
                .KeyPosition = 1
                .IsAvailableforAdvancedSearch = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                ' Organization ids are limited to 8 characters.
                .MaxLength = 8
            End With
            schema.Add(pOrganizationId)
            
            'Generating property info for SegmentNumber
            Dim pSegmentNumber As LongValuePropertyInfo = New LongValuePropertyInfo
            With pSegmentNumber
                .Name = "SegmentNumber"
                .ColumnName = "SEGMENT_NO"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Segment Number"
                .IsValueType = true
                .IsRequired = true
                ' Like OrganizationId, the segment number is fixed once the record is inserted.
                .IsReadOnly.OnUpdate = true
                .KeyPosition = 2
                .IsAvailableforAdvancedSearch = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "numeric"
                .AccessModifier = AccessModifiers.Public
                ' Eighteen nines still fits in a Long, whose maximum is about 9.22 times 10 to the
                ' 18th. No minimum is set, unlike ConcurrencyId.
                .MaxValue = 999999999999999999
            End With
            schema.Add(pSegmentNumber)
            
            'Generating property info for SegmentValue
            Dim pSegmentValue As StringValuePropertyInfo = New StringValuePropertyInfo
            With pSegmentValue
                .Name = "SegmentValue"
                .ColumnName = "SEGMENT_VALUE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Segment Value"
                .IsValueType = true
                .IsRequired = true
                .IsReadOnly.OnUpdate = true
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "ACCOUNT_NO"
                .AccessModifier = AccessModifiers.Public
                ' Segment values are limited to 32 characters. A longer value passed to Fill can
                ' match no row.
                .MaxLength = 32
            End With
            schema.Add(pSegmentValue)
            
            'Generating property info for SegmentValueDescription
            Dim pSegmentValueDescription As StringValuePropertyInfo = New StringValuePropertyInfo
            With pSegmentValueDescription
                .Name = "SegmentValueDescription"
                .ColumnName = "SEGMENT_VALUE_DESCR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = true
                ' The description is required, so a new detail needs text here as well as its
                ' three key values.
                .IsRequired = true
                .IsNumberGeneratedUpfront = false
                .Unicode = false
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 50
            End With
            schema.Add(pSegmentValueDescription)
            ' The schema is registered only after every property is added, so nothing reads a
            ' partly built schema from Schemas.
            Me.Schemas.Add(schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
        
        ''' <summary>
        ''' Gives data binding the item's property descriptors. If the concrete item type has a
        ''' public static PropertyDescriptors method, that list is used. FlattenHierarchy also picks
        ''' up such a method from a base type. Otherwise it falls back to the descriptors
        ''' TypeDescriptor reflects from the type.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim boType As Type
            Dim mPDC As MethodInfo
            ' Uses the concrete type resolved for the GLAccountDetail interface, so the
            ' descriptors are those of the runtime class.
            boType = [Global].App.GetAPITypeForInterface(GetType(GLAccountDetail))
            mPDC = boType.GetMethod("PropertyDescriptors", (BindingFlags.Public  _
                            Or (BindingFlags.Static Or BindingFlags.FlattenHierarchy)))
            If (mPDC Is Nothing) Then
                Return TypeDescriptor.GetProperties(boType)
            Else
                Return CType(mPDC.Invoke(Nothing, Nothing),PropertyDescriptorCollection)
            End If
        End Function
        
        #End Region
    End Class
End Namespace
