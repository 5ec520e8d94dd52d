' Holds a bindable, serializable collection of customer segment view records and describes how
' each record maps onto the CUS_SEGMENTS_VW database view. Storage, loading and filtering come
' from BusinessObjectCollection; this class adds typed access on top, casting base results to
' CustomerSegmentsView or to this list type. Lookups by predicate run over the expanded list,
' while the indexer reads only what is already held. InitializeClass records the list and item
' types that InitializeSchema later reads, so it has to run before the schema is built whenever no
' schema name is passed. Most members write a debug message through one shared logger.
Imports System.ComponentModel
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace CustomerInfo
    ''' <summary>
    ''' class implementing CustomerInfo.CustomerSegmentsViewList
    ''' </summary>
    <Serializable(), _
    Description("CustomerSegmentsViewList"), _
    Bindable(True), _
    ListBindable(True)> _
    Public Class CustomerSegmentsViewList
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger for the whole class, shared by every instance and obtained once when the
        ''' class is first used.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

        ''' <summary>
        ''' Initializes a new CustomerSegmentsViewList object.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Initializes a new CustomerSegmentsViewList object.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            ' Hands the user, organization and organization unit identifiers to the base
            ' collection unchanged.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Initializes a new Possible CustomerSegmentsViewList object.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            ' Creates the list under a given name and attached to a parent business object, both
            ' passed straight to the base.
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' Initializes a new CustomerSegmentsViewList
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' Deserialization constructor: serialization calls this form when rebuilding the
            ' object, and the stored data is handed to the base to restore.
            MyBase.New(info, context)
        End Sub

#End Region 'Constructors

#Region "Initialization"

        ''' <summary>
        ''' Initialize the type of object specific to the type of object in the collection.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name given through a constructor is kept; only an empty name is replaced by the
            ' class default.
            If Me.Name.Length = 0 Then
                Me.Name = "CustomerSegmentsViewList"
            End If
            ' Tags the list with the CustomerInfo namespace value.
            Me.MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.CustomerInfo
            ' _List and _Item keep the declared list and item types, while _ListType and _ItemType
            ' keep the types that App.GetAPITypeForInterface maps them to. InitializeSchema reads
            ' _List.FullName when no schema name is given, so these assignments must come first.
            _List = GetType(CustomerInfo.CustomerSegmentsViewList)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(CustomerInfo.CustomerSegmentsView)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region 'Initialization

#Region "Properties"

        ''' <summary>
        ''' Returns the CustomerSegmentsView at a given index.
        ''' </summary>
        Default Overloads ReadOnly Property Item(ByVal nIndex As Integer) As Milerel.API.Generated.CustomerInfo.CustomerSegmentsView
            Get
                'No need to Expand
                If (nIndex >= 0 And nIndex < Me.Count) Then
                    ' The range check runs first, so the base indexer is reached only with a valid
                    ' position; with three items, indexes 0 to 2 return an item.
                    Return CType(MyBase.Item(nIndex), Milerel.API.Generated.CustomerInfo.CustomerSegmentsView)
                Else
                    ' An index outside the range, such as -1 or Count, gives Nothing instead of
                    ' raising an error, so callers must test the result.
                    Return Nothing
                End If
            End Get
        End Property

#End Region 'Properties

#Region "Methods"

        ''' <summary>
        ''' Find a CustomerSegmentsView in the list.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of Milerel.API.Generated.CustomerInfo.CustomerSegmentsView)) As Milerel.API.Generated.CustomerInfo.CustomerSegmentsView
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerSegmentsView))")
            ' A missing predicate is rejected up front; otherwise it would fail later inside the
            ' query with a less clear error.
            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If

            ' Unlike the indexer, the search runs over the result of Expand, so it covers the
            ' expanded contents rather than only the items already held. Each element is cast to
            ' CustomerSegmentsView and tested in turn; FirstOrDefault stops at the first match and
            ' returns Nothing when nothing matches or the list is empty.
            Return ((From obj As BusinessObject In Me.Expand Select CType(obj, CustomerInfo.CustomerSegmentsView)).Where( _
                Function(obj As CustomerInfo.CustomerSegmentsView) _
                    Match.Invoke(obj))).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Find all CustomerSegmentsView objects that match the criteria.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of Milerel.API.Generated.CustomerInfo.CustomerSegmentsView)) As System.Collections.Generic.List(Of Milerel.API.Generated.CustomerInfo.CustomerSegmentsView)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerSegmentsView))")
            ' Same null check as Find, for the same reason.
            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If

            ' Runs the same expanded, cast and filtered sequence as Find, but ToList collects
            ' every match into a new list, which is empty rather than Nothing when no item
            ' matches.
            Return ((From obj As BusinessObject In Me.Expand Select CType(obj, CustomerInfo.CustomerSegmentsView)).Where( _
                Function(obj As CustomerInfo.CustomerSegmentsView) _
                    Match.Invoke(obj))).ToList()
        End Function

        ''' <summary>
        ''' Expand the filter of data to include all objects.
        ''' </summary>
        Public Shadows Function Expand() As Milerel.API.Generated.CustomerInfo.CustomerSegmentsViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' Shadows the base method only to return this list type; the CType succeeds only if
            ' the base returns a CustomerSegmentsViewList.
            Return CType(MyBase.Expand(), Milerel.API.Generated.CustomerInfo.CustomerSegmentsViewList)
        End Function

        ''' <summary>
        ''' Expand the collection to contain all items that pass the filter.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As Milerel.API.Generated.CustomerInfo.CustomerSegmentsViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            ' Passes the new filter to the base and casts the result back to this list type so
            ' callers keep typed access.
            Return CType(MyBase.Expand(newFilter), Milerel.API.Generated.CustomerInfo.CustomerSegmentsViewList)
        End Function

        ''' <summary>
        ''' Expand the collection to contain all items that pass the filter.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As Milerel.API.Generated.CustomerInfo.CustomerSegmentsViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is passed to the base unchanged alongside the filter; the result is
            ' cast back to this list type as in the other overloads.
            Return CType(MyBase.Expand(newFilter, append), Milerel.API.Generated.CustomerInfo.CustomerSegmentsViewList)
        End Function

        ''' <summary>
        ''' Fill the collection with data from the data source.
        ''' </summary>
        Public Overridable Shadows Sub Fill()
            _logger.Debug(Me.BusinessContext, "Executing Fill()")
            ' The filter is reset before the base load, so the load does not see whatever filter
            ' state earlier calls left on this list.
            Me.Filter.Reset()
            MyBase.Fill()
        End Sub

        ''' <summary>
        ''' Add a new CustomerSegmentsView into the collection.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As Milerel.API.Generated.CustomerInfo.CustomerSegmentsView) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerSegmentsView)")
            ' The base call does the actual insertion; this overload only narrows the accepted
            ' type to CustomerSegmentsView.
            MyBase.Add(Item)
            ' Returns Count minus one after the insertion: a list holding three items returns 3
            ' once the base has added the new one.
            Return (Me.Count - 1)
        End Function

        ''' <summary>
        ''' Add a new CustomerSegmentsView into the collection.
        ''' </summary>
        Public Overridable Overloads Function Add() As Milerel.API.Generated.CustomerInfo.CustomerSegmentsView
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base creates and adds the new item; the cast gives the caller a typed
            ' CustomerSegmentsView to fill in.
            Return CType(MyBase.Add(), Milerel.API.Generated.CustomerInfo.CustomerSegmentsView)
        End Function

        ''' <summary>
        ''' Remove a CustomerSegmentsView from the collection.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As Milerel.API.Generated.CustomerInfo.CustomerSegmentsView)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerSegmentsView)")
            ' Removal is left entirely to the base collection.
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Initialize the schema to be used for this object based on data from the appliation engine.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            ' Builds one schema object, fills in its table details and one PropertyInfo per view
            ' column, and registers it on the list at the end.
            Dim coreSchema As API.Core.Schema = New API.Core.Schema
            Dim coreProperty As API.Core.PropertyInfo
            ' An explicit schema name wins; otherwise the full name of the list type recorded by
            ' InitializeClass is used.
            If Not String.IsNullOrEmpty(strFullName) Then
                coreSchema.Name = strFullName
            Else
                coreSchema.Name = _List.FullName
            End If
            ' An explicit item caption wins; otherwise the fixed caption is used.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                coreSchema.ItemCaption = strItemCaption
            Else
                coreSchema.ItemCaption = "Customer Segments View"
            End If
            coreSchema.TableName = "CUS_SEGMENTS_VW"
            coreSchema.UsePrimarySearchGroup = True
            ' The schema is marked as reading from a database view rather than a table.
            coreSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.View

            ' Each column below follows the same pattern: create a PropertyInfo of the matching
            ' value kind, set its property name, column, .NET type, caption and database type,
            ' then add it to the schema.
            coreProperty = New API.Core.StringValuePropertyInfo
            With CType(coreProperty, Milerel.API.Core.StringValuePropertyInfo)
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                ' Unicode False together with TypeRef varchar marks a non-Unicode string column;
                ' lengths are accepted from 0 to 8000.
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 8000
            End With
            coreSchema.Add(coreProperty)
            ' The organization unit column is described exactly like the organization column,
            ' apart from its names and caption.
            coreProperty = New API.Core.StringValuePropertyInfo
            With CType(coreProperty, Milerel.API.Core.StringValuePropertyInfo)
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 8000
            End With
            coreSchema.Add(coreProperty)
            ' The segment rule code and the two qualifier columns after it are also plain varchar
            ' strings with the same 0 to 8000 length range.
            coreProperty = New API.Core.StringValuePropertyInfo
            With CType(coreProperty, Milerel.API.Core.StringValuePropertyInfo)
                .Name = "SegmentRuleCode"
                .ColumnName = "SEGMENT_RULE_CODE"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Segment Rule Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 8000
            End With
            coreSchema.Add(coreProperty)
            coreProperty = New API.Core.StringValuePropertyInfo
            With CType(coreProperty, Milerel.API.Core.StringValuePropertyInfo)
                .Name = "SegmentQualifier1"
                .ColumnName = "SEGMENT_QUALIFIER1"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Segment Qualifier1"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 8000
            End With
            coreSchema.Add(coreProperty)
            coreProperty = New API.Core.StringValuePropertyInfo
            With CType(coreProperty, Milerel.API.Core.StringValuePropertyInfo)
                .Name = "SegmentQualifier2"
                .ColumnName = "SEGMENT_QUALIFIER2"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Segment Qualifier2"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 8000
            End With
            coreSchema.Add(coreProperty)
            ' Two description columns follow, again as varchar strings with the same length range.
            coreProperty = New API.Core.StringValuePropertyInfo
            With CType(coreProperty, Milerel.API.Core.StringValuePropertyInfo)
                .Name = "SegmentDescription"
                .ColumnName = "SEGMENT_DESCR"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Segment Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 8000
            End With
            coreSchema.Add(coreProperty)
            coreProperty = New API.Core.StringValuePropertyInfo
            With CType(coreProperty, Milerel.API.Core.StringValuePropertyInfo)
                .Name = "SegmentActualDescription"
                .ColumnName = "SEGMENT_ACTUAL_DESCR"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Segment Actual Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 8000
            End With
            coreSchema.Add(coreProperty)
            ' The subsystem and owner master customer id columns complete the eight string columns
            ' of the schema.
            coreProperty = New API.Core.StringValuePropertyInfo
            With CType(coreProperty, Milerel.API.Core.StringValuePropertyInfo)
                .Name = "Subsystem"
                .ColumnName = "SUBSYSTEM"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Subsystem"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 8000
            End With
            coreSchema.Add(coreProperty)
            coreProperty = New API.Core.StringValuePropertyInfo
            With CType(coreProperty, Milerel.API.Core.StringValuePropertyInfo)
                .Name = "SegmentOwnerMasterCustomerId"
                .ColumnName = "SEGMENT_OWNER_MASTER_CUSTOMER_ID"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Segment Owner Master Customer Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public

                .MinLength = 0
                .MaxLength = 8000
            End With
            coreSchema.Add(coreProperty)
            ' The only non-string column: the owner sub customer id is read as a Decimal from a
            ' numeric column, so a DecimalValuePropertyInfo is used in place of the string kind.
            coreProperty = New API.Core.DecimalValuePropertyInfo
            With CType(coreProperty, Milerel.API.Core.DecimalValuePropertyInfo)
                .Name = "SegmentOwnerSubcustomerId"
                .ColumnName = "SEGMENT_OWNER_SUB_CUSTOMER_ID"
                .Type = GetType(System.Decimal)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Segment Owner Subcustomer Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public

                ' The allowed range is symmetric, eighteen nines on either side of zero, bounding
                ' the value instead of a string length.
                .MinValue = -999999999999999999D
                .MaxValue = 999999999999999999D
            End With
            coreSchema.Add(coreProperty)

            ' The schema becomes usable only once added here; every column must be added to
            ' coreSchema before this line.
            Me.Schemas.Add(coreSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Gets a collection of PropertyDescriptors for the object.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Shared, so it needs no list instance; it resolves the concrete type behind the
            ' CustomerSegmentsView interface through App.GetAPITypeForInterface.
            Dim interfaceType As Type = App.GetAPITypeForInterface(GetType(Milerel.API.Generated.CustomerInfo.CustomerSegmentsView))
            ' FlattenHierarchy lets the lookup also find a public shared PropertyDescriptors
            ' method declared on a base class of that type.
            Dim miPropertyDescriptors As System.Reflection.MethodInfo = interfaceType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            If (miPropertyDescriptors Is Nothing) Then
                ' Without such a method, the descriptors come from TypeDescriptor reading the
                ' public properties of the concrete type.
                Return System.ComponentModel.TypeDescriptor.GetProperties((interfaceType))
            Else
                ' The found method is shared and takes no arguments, so it is invoked with no
                ' target and no parameters, and its result is cast to a
                ' PropertyDescriptorCollection.
                Return CType(miPropertyDescriptors.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

#End Region 'Methods
    End Class
End Namespace
