' A typed, bindable collection of ProductClassText business objects kept in the PRODUCT_CLASS_TEXT
' table and keyed by Subsystem and ProductClassCode. InitializeClass records the declared list and
' item types and the API types App maps them to. InitializeSchema then describes the table's
' columns and key for the base collection. Fill narrows the shared Filter to one key and loads.
' Find and FindAll match against the result of Expand() rather than the list itself, and the
' indexer returns Nothing instead of throwing when the index is out of range.
Imports System.ComponentModel
Imports Milerel.API.Core
Namespace ProductInfo
<Serializable(), Description("ProductClassTextList")> _
<Bindable(True)> _
<ListBindable(True)> _
Public Class ProductClassTextList
   Inherits BusinessObjectCollection

   ''' <summary>
   ''' One logger is shared by every instance; each member writes Debug entries to it on entry.
   ''' </summary>
   Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger

   Public Sub New()
       MyBase.New()
   End Sub

   ''' <summary>
   ''' Passes the three context ids to the base unchanged.
   ''' </summary>
   Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
       MyBase.New(UserId, OrgId, OrgUnitId)
   End Sub

   ''' <summary>
   ''' Gives the collection a name and a parent object, both of which are handled by the base.
   ''' </summary>
   Public Sub New(ByVal Name As String, _
                  ByVal ParentObject As BusinessObject)
       MyBase.New(Name, ParentObject)
   End Sub

   ''' <summary>
   ''' Has the constructor shape used by runtime serialization to rebuild an instance; restoring
   ''' state is left to the base.
   ''' </summary>
   Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
       MyBase.New(info, context)
   End Sub

   Protected Overrides Sub InitializeClass()
      _logger.Debug("Entering InitializeClass()")
      ' Keeps a Name that was already set and falls back to the class name only when it is empty.
      If Name.Length = 0 Then Name = "ProductClassTextList"
      MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo
      ' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever types
      ' App maps them to; PropertyDescriptors resolves the item type the same way.
      _List = GetType(ProductClassTextList)
     _ListType =  App.GetAPITypeForInterface(_List)
      _Item = GetType(ProductClassText)
      _ItemType =  App.GetAPITypeForInterface(_Item)
      _logger.Debug("Exiting InitializeClass()")
   End Sub

   Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ProductClassText
      Get
         ' Counts through the List(Of BusinessObject) view of the collection. With three items,
         ' index 3 or -1 gives Nothing rather than an exception.
         If nIndex >= 0 And nIndex < CType(Me, List(Of BusinessObject)).Count Then
            Return CType(MyBase.Item(nIndex), ProductClassText)
         Else
            Return Nothing
         End If
      End Get
   End Property

   Public Overloads Function Find(ByVal Match As Predicate(Of ProductClassText)) As ProductClassText
      _logger.Debug(Me.BusinessContext,"Executing Find(Match As Predicate(Of ProductClassText))")
       ' Null is rejected before Expand is called, so a bad argument never triggers that work.
       If Match Is Nothing Then
          Throw New ArgumentNullException("Match")
       End If
       Dim ExpandTemp = Me.Expand()
       
       ' Each expanded element is cast to ProductClassText, and the first one the predicate
       ' accepts is returned, or Nothing when none matches.
       Return (From obj As BusinessObject In ExpandTemp Select CType(obj, ProductClassText)).Where(Function(obj As ProductClassText) Match.Invoke(obj)).FirstOrDefault()
   End Function

   Public Overloads Function FindAll(ByVal Match As Predicate(Of ProductClassText)) As List(Of ProductClassText)
      _logger.Debug(Me.BusinessContext,"Executing FindAll(Match As Predicate(Of ProductClassText))")
       If Match Is Nothing Then
           Throw New ArgumentNullException("Match")
       End If
       Dim ExpandTemp = Me.Expand()
       
       ' Builds a new list of all matches, which is empty rather than Nothing when nothing
       ' matches.
       Return (From obj As BusinessObject In ExpandTemp Select CType(obj, ProductClassText)).Where(Function(obj As ProductClassText) Match.Invoke(obj)).toList()
   End Function

   Public Overloads Function Expand() As ProductClassTextList
      _logger.Debug(Me.BusinessContext,"Executing Expand()")
      ' CType throws an InvalidCastException if the base returns anything other than a
      ' ProductClassTextList.
      Return CType(MyBase.Expand(), ProductClassTextList)
   End Function

   Public Overloads Function Expand(ByVal newFilter As Filter) As ProductClassTextList
      _logger.Debug(Me.BusinessContext,"Executing Expand(newFilter As Filter)")
      Return CType(MyBase.Expand(newFilter), ProductClassTextList)
   End Function

   Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductClassTextList
      _logger.Debug(Me.BusinessContext,"Executing Expand(newFilter As Filter, ByVal append As Boolean)")
      ' The append flag is handed to the base unchanged.
      Return CType(MyBase.Expand(newFilter, append), ProductClassTextList)
   End Function

   Public Overridable Overloads Sub Fill(ByVal Subsystem As String,ByVal ProductClassCode As String)
      _logger.Debug(Me.BusinessContext,"Executing Fill(ByVal Subsystem As String,ByVal ProductClassCode As String)")
      ' Reset clears earlier criteria so they do not combine with the new key. The two Add calls
      ' name the same properties that InitializeSchema marks as key positions 1 and 2.
      Filter.Reset()
      Filter.Add("Subsystem", Subsystem)
      Filter.Add("ProductClassCode", ProductClassCode)
      Fill()
   End Sub

   Public Overridable Overloads Function Add(ByVal Item As ProductClassText) As Integer
     _logger.Debug(Me.BusinessContext,"Execuint Add(ByVal Item As ProductInfo.ProductClassText)")
      ' Appends through the List view, bypassing the base Add. It returns the new index, so a list
      ' that held two items returns 2.
      CType(Me, List(Of BusinessObject)).Add(Item)
      Return CType(Me, List(Of BusinessObject)).Count - 1
   End Function

   Public Overridable Overloads Function Add() As ProductClassText
     _logger.Debug(Me.BusinessContext,"Executing Add()")
      ' The base creates the new item, and it is cast to the typed item here.
      Return CType(MyBase.Add(), ProductClassText)
   End Function

   Public Overridable Overloads Sub Remove(ByVal Item As ProductClassText)
     _logger.Debug(Me.BusinessContext,"Executing Remove(ByVal Item As ProductInfo.ProductClassText)")
      MyBase.Remove(Item)
   End Sub

 ''' <summary>
 ''' An empty or missing argument falls back to a default. The name falls back to _List.FullName, so
 ''' InitializeClass must already have set _List.
 ''' </summary>
 Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
    _logger.Debug("Entering InitializeSchema")
    Dim schema As New Schema
    If Not String.IsNullOrEmpty(strFullName) Then schema.Name = strFullName Else schema.Name = _List.FullName
    If Not String.IsNullOrEmpty(strItemCaption) Then schema.ItemCaption = strItemCaption Else schema.ItemCaption = "Product Class Text"
    schema.TableName = "PRODUCT_CLASS_TEXT"
    ' The table is described as a plain table that searches through its primary search group.
    schema.UsePrimarySearchGroup = True
    schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
    
    ' OrderConfirmationText is the only Unicode column and has no length bounds set.
    Dim spi As New StringValuePropertyInfo 
    With spi
      .Name = "OrderConfirmationText"
      .ColumnName = "ORDER_CONFIRMATION_TEXT"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Order Confirmation Text"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = True
      .TypeRef = "nvarchar"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    schema.Add(spi)
   
    ' The operator columns accept 0 to 20 characters and are set to upper case.
    spi = New StringValuePropertyInfo 
    With spi
      .Name = "AddedBy"
      .ColumnName = "ADDOPER"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Added By"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "USER_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MinLength = 0
      .MaxLength = 20
      .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
    End With
    schema.Add(spi)
   
    Dim dtpi As New DateValuePropertyInfo 
    With dtpi
      .Name = "AddedOn"
      .ColumnName = "ADDDATE"
      .Type = GetType(System.DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Added On"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      ' The date part of ServerDateTime is read once, when the schema is built, not each time a
      ' row is added.
      .DefaultValue = ServerDateTime.Date
    End With
    schema.Add(dtpi)
   
    spi = New StringValuePropertyInfo 
    With spi
      .Name = "ChangedBy"
      .ColumnName = "MODOPER"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Changed By"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "USER_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      .MinLength = 0
      .MaxLength = 20
      .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
    End With
    schema.Add(spi)
   
    ' Unlike AddedOn, ChangedOn has no default value.
    dtpi = New DateValuePropertyInfo 
    With dtpi
      .Name = "ChangedOn"
      .ColumnName = "MODDATE"
      .Type = GetType(System.DateTime)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Changed On"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "datetime"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    schema.Add(dtpi)
   
    Dim lpi As New LongValuePropertyInfo 
    With lpi
      .Name = "ConcurrencyId"
      .ColumnName = "CONCURRENCY_ID"
      .Type = GetType(System.Int64)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
      .Caption = "Concurrency Id"
      .IsValueType = True
      .IsNumberGeneratedUpfront = False
      .Unicode = False
      .TypeRef = "CONCURRENCY_ID"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
      ' The range is 0 to 999999999999, which fits easily in the Int64 type declared above.
      .MinValue = 0
      .MaxValue = 999999999999
    End With
    schema.Add(lpi)
   
    ' Subsystem is key position 1, and its codes are looked up from configuration under
    ' AppSubsystemLookup.
    Dim cpi1 As New CodePropertyInfo
    With cpi1
        .LookupType = LookupEnums.LookupConfigType.Config
        .LookupName = "AppSubsystemLookup"
      .Name = "Subsystem"
      .ColumnName = "SUBSYSTEM"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
      .Caption = "Subsystem"
      .IsValueType = True
      .KeyPosition = 1
      .Unicode = False
      .TypeRef = "SUBSYSTEM_CODE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
    End With
    schema.Add(cpi1)

    ' ProductClassCode is key position 2, so Subsystem and ProductClassCode together form the key
    ' that Fill filters on.
    Dim cpi2 As New CodePropertyInfo
    With cpi2
        .LookupType = LookupEnums.LookupConfigType.Code
        .LookupName = "AppCodeLookup"
      .Name = "ProductClassCode"
      .ColumnName = "PRODUCT_CLASS_CODE"
      .Type = GetType(String)
      .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
      .Caption = "Product Class Code"
      .IsValueType = True
      .KeyPosition = 2
      .Unicode = False
      .TypeRef = "CODE_CODE"
      .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        ' Code parameters
        .Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
        .Parameters.Add(New CodeParameter("Type", "PRODUCT_CLASS", False))
    End With
    schema.Add(cpi2)

    ' The finished schema only takes effect once it is added to Schemas.
    Schemas.Add(schema)
    _logger.Debug("Exiting InitializeSchema")
   End Sub

   ''' <summary>
   ''' Looks for a public static PropertyDescriptors method on the mapped item type, including
   ''' inherited ones. If one exists it is invoked with no arguments; otherwise the TypeDescriptor
   ''' properties of that type are returned.
   ''' </summary>
   Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
      Dim BOType As Type = App.GetAPITypeForInterface(GetType(ProductClassText))
      Dim BOMethod As System.Reflection.MethodInfo = BOType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
      If BOMethod Is Nothing Then
         Return TypeDescriptor.GetProperties(BOType)
      Else
         Return CType(BOMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
      End If
   End Function    
End Class
End Namespace
