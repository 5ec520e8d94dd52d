Imports System.ComponentModel
Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports System.Runtime.Serialization
Imports TIMSS.Enumerations

Namespace CustomerInfo
  'Note:  This type is marked as serializable.  This means that it can be serialized.  Serialization is the act of converting an object into a stream of bytes.  These bytes can be stored to disk, stored in memory, or transmitted to different memory spaces.  Serialization is used extensively within .NET.
  <Serializable()> _
  <Description("CustomerSegmentMemberViewList")> _
  <Bindable(True)> _
  <ListBindable(True)> _
  Public Class CustomerSegmentMemberViewList
    Inherits BusinessObjectCollection

    'Logger shared by all instances of the class
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Constructors"


    'This constructor initializes an instance of the class
    Public Sub New()
      MyBase.New()
    End Sub


    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
      MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub


    'This constructor initializes an instance of the class with a name and a parent object
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
      MyBase.New(Name, ParentObject)
    End Sub


    'This constructor initializes an instance of the class during a Deserialization call
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
      ' Deserialization is handled entirely by the base collection.
      MyBase.New(info, context)
    End Sub


#End Region


#Region "Initialize the class"


    'This function sets the properties that identify the object
    Protected Overrides Sub InitializeClass()
      _logger.Debug("Entering InitializeClass()")
      ' A name already supplied through the Name/ParentObject constructor is kept. Only an empty
      ' name gets the default.
      If Me.Name.Length = 0 Then Me.Name = "CustomerSegmentMemberViewList"
      Me.MilerelNamespace = NamespaceEnum.MilerelDataObjects
      ' _List and _Item hold the declared types. _ListType and _ItemType hold the API types
      ' resolved for them, and InitializeSchema later reads _List.FullName.
      Me._List = GetType(CustomerSegmentMemberViewList)
      Me._ListType = App.GetAPITypeForInterface(Me._List)
      Me._Item = GetType(CustomerSegmentMemberView)
      Me._ItemType = App.GetAPITypeForInterface(Me._Item)
      _logger.Debug("Exiting InitializeClass()")
    End Sub


#End Region


#Region "Public implementations of the collection"


    'This property is needed so that we can implement the Item property of the collection.
    'This way a collection of customers can retrieve each customer object directly by the customer objects index.
    Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CustomerSegmentMemberView
      Get
        ' An index outside 0 to Count - 1 returns Nothing instead of throwing. For example, with 3
        ' items, index 3 or -1 gives Nothing, so callers must check the result.
        If nIndex >= 0 And nIndex < Me.Count Then
          Return MyBase.Item(nIndex)
        Else
          Return Nothing
        End If
      End Get
    End Property


    'The SubFind() function is used extensively by the CSLA framework.  For Milerel, we will use our customized Expand() function. 
    Public Overloads Function Find(ByVal Match As System.Predicate(Of CustomerSegmentMemberView)) As CustomerSegmentMemberView
      _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerSegmentMemberView))")
      If Match Is Nothing Then Throw New ArgumentNullException("Match")
      ' Searches the list returned by Expand rather than only the items already in this
      ' collection, and returns Nothing when no item matches. A Nothing predicate throws before
      ' Expand is called.
      Return (From obj As CustomerSegmentMemberView In Me.Expand Where Match(obj)).FirstOrDefault()
    End Function


    'The SubFind() function is used extensively by the CSLA framework.  For Milerel, we will use our customized Expand() function. 
    Public Overloads Function FindAll(ByVal Match As System.Predicate(Of CustomerSegmentMemberView)) As List(Of CustomerSegmentMemberView)
      _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerSegmentMemberView))")
      If Match Is Nothing Then Throw New ArgumentNullException("Match")
      ' Returns an empty List when nothing matches, never Nothing, so callers can iterate the
      ' result without a null check.
      Return (From obj As CustomerSegmentMemberView In Me.Expand Where Match(obj)).ToList()
    End Function


    'Expand the list
    Public Overloads Function Expand() As CustomerSegmentMemberViewList
      _logger.Debug(BusinessContext, "Executing Expand()")
      Return MyBase.Expand()
    End Function


    'Expand the list using a filter
    Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As CustomerSegmentMemberViewList
      _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
      Return MyBase.Expand(newFilter)
    End Function


    'Expand the list using a filter.  If the append flag is true, the result from the datastore will be appended to existing
    'items in the list.  The return value is the items added to this list as a result of the call to expand.
    Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As CustomerSegmentMemberViewList
      _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
      Return MyBase.Expand(newFilter, append)
    End Function


    'Reload the items in the list
    Public Overridable Overloads Sub Fill()
      _logger.Debug(BusinessContext, "Executing Fill()")
      ' The filter is reset before the base Fill runs, so Fill always reloads with a reset filter.
      ' To load a filtered set, use Expand(newFilter).
      Me.Filter.Reset()
      MyBase.Fill()
    End Sub


    'Add an item to the list
    Public Overridable Overloads Function Add(ByVal Item As CustomerInfo.CustomerSegmentMemberView) As Integer
      _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerSegmentMemberView)")
      MyBase.Add(Item)
      ' The index is taken as the last position. It matches the added item's index only when the
      ' base Add appends the item at the end.
      Return Me.Count - 1
    End Function


    'Add a new object to the list
    Public Overridable Overloads Function Add() As CustomerSegmentMemberView
      _logger.Debug(BusinessContext, "Executing Add()")
      ' Returns the new object created by the base Add, not an index like the other overload.
      Return MyBase.Add()
    End Function


    'Remove an item from the list
    Public Overridable Overloads Sub Remove(ByVal Item As CustomerInfo.CustomerSegmentMemberView)
      _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerSegmentMemberView)")
      MyBase.Remove(Item)
    End Sub


#End Region


#Region "Save"


#End Region


#Region "Schema Initialization"


    'This method will be called once per class to load the schemas associated with the class.
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
      _logger.Debug("Entering InitializeSchema")
      Dim oSchema As New Schema
      ' An empty or Nothing argument falls back to the list's full type name.
      If Not String.IsNullOrEmpty(strFullName) Then
        oSchema.Name = strFullName
      Else
        oSchema.Name = Me._List.FullName
      End If
      ' An empty or Nothing caption falls back to the default caption.
      If Not String.IsNullOrEmpty(strItemCaption) Then
        oSchema.ItemCaption = strItemCaption
      Else
        oSchema.ItemCaption = "Customer Segment Member View"
      End If
      ' The source is a database view, so every property below is declared ReadOnly.
      oSchema.TableName = "CUS_SEGMENT_MEMBER_VW"
      oSchema.UsePrimarySearchGroup = True
      oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View


      'OrganizationId - (Primary Key) Document parameter
      Dim propPropertyId As New StringValuePropertyInfo
      With propPropertyId
        .Name = "OrganizationId"
        .ColumnName = "ORG_ID"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Organization Id"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORG"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        ' Organization ids are limited to 8 characters. The same limit applies to
        ' OrganizationUnitId.
        .MaxLength = 8
      End With
      oSchema.Add(propPropertyId)

      'OrganizationUnitId - (Primary Key) Document parameter
      Dim propOrganizationUnitId As New StringValuePropertyInfo
      With propOrganizationUnitId
        .Name = "OrganizationUnitId"
        .ColumnName = "ORG_UNIT_ID"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Organization Unit Id"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORG"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8
      End With
      oSchema.Add(propOrganizationUnitId)

      'MasterCustomerId - (Primary Key) Document parameter lookup on Master Customer Id with document parameter Org Id filter
      Dim propMasterCustomerId As New StringValuePropertyInfo
      With propMasterCustomerId
        .Name = "MasterCustomerId"
        .ColumnName = "MASTER_CUSTOMER_ID"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Master Customer Id"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "CUSTOMER_ID"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        ' The maximum length is read from the cached CUS / CUSTOMER_ID_LENGTH parameter each time
        ' the schema is built. If the value does not convert to Integer, CType throws, and the
        ' schema is never added to Schemas.
        .MaxLength = CType(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
      End With
      oSchema.Add(propMasterCustomerId)

      'SubcustomerId - (Primary Key) Document parameter lookup on Sub Customer Id with document parameter Org Id and Master Customer Id filter
      Dim propSubcustomerId As New DecimalValuePropertyInfo
      With propSubcustomerId
        .Name = "SubcustomerId"
        .ColumnName = "SUB_CUSTOMER_ID"
        .Type = GetType(Decimal)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Subcustomer Id"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "numeric"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        ' The range is plus or minus 999999999999999999, which is 10^18 - 1, so at most 18 whole
        ' digits.
        .MinValue = -999999999999999999D
        .MaxValue = 999999999999999999D
      End With
      oSchema.Add(propSubcustomerId)

      'SegmentRuleCode - 
      Dim propSegmentRuleCode As New StringValuePropertyInfo
      With propSegmentRuleCode
        .Name = "SegmentRuleCode"
        .ColumnName = "SEGMENT_RULE_CODE"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Segment Rule Code"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        ' The varchar columns below all allow up to 8000 characters.
        .MaxLength = 8000
      End With
      oSchema.Add(propSegmentRuleCode)

      'SegmentQualifier1 - 
      Dim propSegmentQualifier1 As New StringValuePropertyInfo
      With propSegmentQualifier1
        .Name = "SegmentQualifier1"
        .ColumnName = "SEGMENT_QUALIFIER1"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Segment Qualifier1"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      oSchema.Add(propSegmentQualifier1)

      'SegmentQualifier2 - 
      Dim propSegmentQualifier2 As New StringValuePropertyInfo
      With propSegmentQualifier2
        .Name = "SegmentQualifier2"
        .ColumnName = "SEGMENT_QUALIFIER2"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Segment Qualifier2"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      oSchema.Add(propSegmentQualifier2)

      'SegmentDescription - 
      Dim propSegmentDescription As New StringValuePropertyInfo
      With propSegmentDescription
        .Name = "SegmentDescription"
        .ColumnName = "SEGMENT_DESCR"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Segment Description"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        .MinLength = 0
        .MaxLength = 8000
      End With
      oSchema.Add(propSegmentDescription)

      ' The schema is registered only after every property has been added. An exception in any
      ' earlier step leaves Schemas without it.
      Me.Schemas.Add(oSchema)

      _logger.Debug("Exiting InitializeSchema")
    End Sub


#End Region


#Region "Additional Property Descriptors for New Properties"


    'This function sets the attributes for the properties that identify the class
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
      ' The same interface-to-API-type lookup as InitializeClass is used, so the descriptors
      ' describe the concrete item type and not the interface.
      Dim oType As Type = App.GetAPITypeForInterface(GetType(CustomerSegmentMemberView))
      Dim mi As System.Reflection.MethodInfo
      ' FlattenHierarchy lets a public static PropertyDescriptors method declared on a base class
      ' of the item type be found as well.
      mi = oType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
      If mi Is Nothing Then
        'This method of populating the property descriptors is specified in the ICSLAList interface
        Return System.ComponentModel.TypeDescriptor.GetProperties(oType)
      Else
        ' Called with no target and no arguments because the method is static. The Object result
        ' is converted to PropertyDescriptorCollection on return, so a method returning another
        ' type fails at run time.
        Return mi.Invoke(Nothing, Nothing)
      End If
    End Function


#End Region

  End Class
End Namespace
