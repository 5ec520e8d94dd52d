' Keeps a typed list of ApplicationGeoInfo records backed by the APP_GEO_INFO table, whose key is
' zipcode first and city second. InitializeClass records the list and item interface types and
' asks App for the concrete API types behind them. InitializeSchema then describes every column
' for the base collection. Each public wrapper forwards to BusinessObjectCollection and casts the
' result to ApplicationGeoInfo or to this list type. Fill(Zipcode, City) rewrites the inherited
' Filter and then loads, so filter state set before the call is discarded.
Imports System.Reflection
Imports System.Linq
Imports System.ComponentModel
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports TIMSS
Imports TIMSS.Enumerations

Namespace ApplicationInfo

<Serializable()>
<Description("ApplicationGeoInfoList")>
<Bindable(True)>
<ListBindable(True)>
Public Class ApplicationGeoInfoList
    Inherits BusinessObjectCollection
    ''' <summary>
    ''' One logger is shared by every instance; the Debug calls only trace which member ran and do
    ''' not affect results.
    ''' </summary>
    Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' The empty body still runs the base class's parameterless constructor implicitly, so all
    ''' setup comes from there.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The user, organization and organization unit identifiers go to the base class unchanged;
    ''' this class neither checks nor stores them.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Builds the list as a named child of another business object. InitializeClass replaces the
    ''' name only when it is empty, so a name given here is kept.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' This deserialization constructor goes with the Serializable attribute and hands the stored
    ''' state to the base class to rebuild.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' _List must be set before InitializeSchema runs without a name argument, because that method
    ''' reads _List.FullName; otherwise it fails with a null reference.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        If Me.Name.Length = 0 Then Me.Name = "ApplicationGeoInfoList"
        Me.MilerelNamespace = Enumerations.NamespaceEnum.ApplicationInfo
        _List = GetType(ApplicationGeoInfoList)
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(ApplicationGeoInfo)
        _ItemType = App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub


    ''' <summary>
    ''' Indexes outside the list return Nothing instead of throwing. With three items, indexes 0 to
    ''' 2 return items and -1 or 3 return Nothing. Because this is Shadows, code that holds the list
    ''' through the base type uses the base indexer.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationGeoInfo
        Get
            If nIndex >= 0 And nIndex < MyBase.Count Then
                Return CType(MyBase.Item(nIndex), ApplicationGeoInfo)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Runs the predicate over the result of Expand(), not over the current items directly, and
    ''' returns the first match or Nothing. Each element is cast with CType before the test, so an
    ''' element of another type raises InvalidCastException. A Nothing predicate throws
    ''' ArgumentNullException.
    ''' </summary>
    Public Shadows Function Find(ByVal Match As Predicate(Of ApplicationGeoInfo)) As ApplicationGeoInfo
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationGeoInfo))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        Else
            Dim expandedList = Expand()
            Return (From obj In expandedList Where Match(CType(obj, ApplicationGeoInfo)) Select CType(obj, ApplicationGeoInfo)).FirstOrDefault
        End If
    End Function

    ''' <summary>
    ''' Returns a new List that is empty, never Nothing, when nothing matches. Otherwise it follows
    ''' the same rules as Find.
    ''' </summary>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of ApplicationGeoInfo)) As List(Of ApplicationGeoInfo)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationGeoInfo))")
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        Else
            Dim expandedList = Expand()
            Return (From obj In expandedList Where Match(CType(obj, ApplicationGeoInfo)) Select CType(obj, ApplicationGeoInfo)).ToList()
        End If
    End Function

    ''' <summary>
    ''' All three Expand overloads only retype the base result. CType throws if the base returns
    ''' anything other than an ApplicationGeoInfoList.
    ''' </summary>
    Public Shadows Function Expand() As ApplicationGeoInfoList
        _logger.Debug(BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand, ApplicationGeoInfoList)
    End Function

    Public Shadows Function Expand(ByVal newFilter As Filter) As ApplicationGeoInfoList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), ApplicationGeoInfoList)
    End Function

    ''' <summary>
    ''' The append flag goes to the base unchanged; this class gives it no meaning of its own.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationGeoInfoList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append), ApplicationGeoInfoList)
    End Function

    ''' <summary>
    ''' Zipcode and City are the two key columns (KeyPosition 1 and 2), so this filters on the full
    ''' key. Reset comes first so that criteria added earlier cannot narrow the query. The
    ''' parameterless base Fill then does the loading.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal Zipcode As String, ByVal City As String)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal Zipcode As String,ByVal City As String)")
        Filter.Reset()
        Filter.Add("Zipcode", Zipcode)
        Filter.Add("City", City)
        Me.Fill()
    End Sub


    ''' <summary>
    ''' The index is worked out as Count - 1 after the base Add. With four items, adding one gives
    ''' Count 5 and returns 4. This is correct only if the base appends at the end.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As ApplicationGeoInfo) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationGeoInfo)")
        MyBase.Add(Item)
        Add = MyBase.Count - 1
    End Function

    ''' <summary>
    ''' The base creates the new item, and this overload casts it to ApplicationGeoInfo for the
    ''' caller.
    ''' </summary>
    Public Overridable Shadows Function Add() As ApplicationGeoInfo
        _logger.Debug(BusinessContext, "Executing Add()")
        Return CType(MyBase.Add, ApplicationGeoInfo)
    End Function

    Public Overridable Sub Remove(ByVal Item As ApplicationGeoInfo)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationGeoInfo)")
        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' An empty or Nothing argument falls back to a default: _List.FullName for the schema name and
    ''' a fixed caption for items. Only one schema is built and registered per call.
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim newSchema As New Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            newSchema.Name = strFullName
        Else
            newSchema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            newSchema.ItemCaption = strItemCaption
        Else
            newSchema.ItemCaption = "Application Geographic Info"
        End If
        ' The schema points at a table, not a view, and turns on the primary search group. The
        ' columns below map API property names to database column names.
        newSchema.TableName = "APP_GEO_INFO"
        newSchema.UsePrimarySearchGroup = True
        newSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
        '==================================== City ======================
        Dim propCity As New StringValuePropertyInfo
        ' City is required and is the second key part. It is Unicode nvarchar with a MaxLength of
        ' 8000.
        With propCity
            .Name = "City"
            .ColumnName = "CITY"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "City"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = True
            .TypeRef = "nvarchar"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        newSchema.Add(propCity)

        '==================================== CosineLatitude ====================
        Dim propCosineLatitude As New StringValuePropertyInfo
        ' This is the first of seven float columns: CosineLatitude, Lat691, Latitude, LatRad,
        ' Long691DIV2, Longitude and LongRad. Each one is exposed with Type String, has MaxLength
        ' 8, and is neither required nor part of the key.
        With propCosineLatitude
            .Name = "CosineLatitude"
            .ColumnName = "COSINE_LATITUDE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Cosine Latitude"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "float"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
        End With
        newSchema.Add(propCosineLatitude)

        '==================================== Lat691 ============================
        Dim propLat691 As New StringValuePropertyInfo
        With propLat691
            .Name = "Lat691"
            .ColumnName = "LAT_691"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Lat 691"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "float"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
        End With
        newSchema.Add(propLat691)

        '==================================== Latitude ==========================
        Dim propLatitude As New StringValuePropertyInfo
        With propLatitude
            .Name = "Latitude"
            .ColumnName = "LATITUDE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Latitude"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "float"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
        End With
        newSchema.Add(propLatitude)

        '==================================== LatRad ============================
        Dim propLatRad As New StringValuePropertyInfo
        With propLatRad
            .Name = "LatRad"
            .ColumnName = "LAT_RAD"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Lat Rad"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "float"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
        End With
        newSchema.Add(propLatRad)

        '==================================== Long691DIV2 =======================
        Dim propLong691DIV2 As New StringValuePropertyInfo
        With propLong691DIV2
            .Name = "Long691DIV2"
            .ColumnName = "LONG_691DIV2"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Long 691DIV2"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "float"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
        End With
        newSchema.Add(propLong691DIV2)

        '==================================== Longitude =========================
        Dim propLongitude As New StringValuePropertyInfo
        With propLongitude
            .Name = "Longitude"
            .ColumnName = "LONGITUDE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Longitude"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "float"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
        End With
        newSchema.Add(propLongitude)

        '==================================== LongRad ===========================
        Dim propLongRad As New StringValuePropertyInfo
        With propLongRad
            .Name = "LongRad"
            .ColumnName = "LONG_RAD"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Long Rad"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "float"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
        End With
        newSchema.Add(propLongRad)

        '==================================== State =============================
        Dim propState As New StringValuePropertyInfo
        ' State uses the same nvarchar settings as City but is optional and not part of the key.
        With propState
            .Name = "State"
            .ColumnName = "STATE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "State"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = True
            .TypeRef = "nvarchar"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        newSchema.Add(propState)

        '==================================== Zipcode ===========================
        Dim propZipcode As New StringValuePropertyInfo
        ' Zipcode is required. It is KeyPosition 1, so it comes before City in key order, and the
        ' Fill overload sets it first.
        With propZipcode
            .Name = "Zipcode"
            .ColumnName = "ZIPCODE"
            .Type = GetType(String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Zipcode"
            .IsValueType = True
            .IsRequired = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = True
            .TypeRef = "nvarchar"
            .AccessModifier = Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8000
        End With
        newSchema.Add(propZipcode)

        ' The schema becomes visible to the base collection only once it is added to Schemas,
        ' after every column is in place.
        Schemas.Add(newSchema)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Resolves the concrete item type through App and looks for a public static
    ''' PropertyDescriptors method, including inherited ones because of FlattenHierarchy. If one
    ''' exists it is invoked with no arguments and its result is cast. Otherwise
    ''' TypeDescriptor.GetProperties reads the properties of the concrete type.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim ItemType As Type = App.GetAPITypeForInterface(GetType(ApplicationGeoInfo))
        Dim mi As MethodInfo = ItemType.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.Static Or BindingFlags.FlattenHierarchy)
        If mi Is Nothing Then
            Return TypeDescriptor.GetProperties(ItemType)
        Else
            Return CType(mi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function

End Class

End Namespace
