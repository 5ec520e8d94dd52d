' Gives a typed collection of advertising ad type records stored in the ADV_AD_TYPE table, on top
' of the generic BusinessObjectCollection base. InitializeClass registers the list and item types,
' and InitializeSchema tells the base how each property maps to a column. Fill(AdTypeCode)
' replaces the shared Filter with a single key condition and then runs the base Fill. Find and
' FindAll run the caller's predicate over the collection that Expand returns, casting each element
' to AdvertisingAdType. The typed Item, Add and Remove members cast between AdvertisingAdType and
' BusinessObject, so every element must be an AdvertisingAdType.
Imports Milerel.API.Core
Imports TIMSS.Enumerations

Namespace AdvertisingInfo
   <Serializable()> _
   <System.ComponentModel.Description("AdvertisingAdTypes")> _
   <System.ComponentModel.Bindable(True)> _
   <System.ComponentModel.ListBindable(True)> _
   Public Class AdvertisingAdTypes
      Inherits BusinessObjectCollection

      ''' <summary>
      ''' One logger is shared by all instances, and every method uses it for debug traces on entry
      ''' and exit.
      ''' </summary>
      Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()


      Public Sub New()
         MyBase.New()
      End Sub

      ''' <summary>
      ''' Hands the user, organization and organization unit straight to the base collection, which
      ''' keeps them as the context for later loads.
      ''' </summary>
      Public Sub New( _
         ByVal UserId As String, _
         ByVal OrgId As String, _
         ByVal OrgUnitId As String _
         )
         MyBase.New( _
           UserId, _
           OrgId, _
           OrgUnitId)
      End Sub

      ''' <summary>
      ''' Creates the collection as a named child of a parent business object.
      ''' </summary>
      Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
         MyBase.New(Name, ParentObject)
      End Sub

      ''' <summary>
      ''' Passes the serialized state to the base constructor of the same shape, so a serialized
      ''' collection can be rebuilt as this type.
      ''' </summary>
      Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
         MyBase.New(info, context)
      End Sub

      Protected Overrides Sub InitializeClass()
         _logger.Debug("Entering InitializeClass()")

         ' A default name is set only when none is present, so a name given through the
         ' Name/ParentObject constructor is kept.
         If Name.Length = 0 Then
            Name = "AdvertisingAdTypes"
         End If
         MilerelNamespace = NamespaceEnum.AdvertisingInfo

         ' _List and _Item hold the declared types. _ListType and _ItemType hold the API types the
         ' application resolves for them, and the base works with those.
         _List = GetType(AdvertisingAdTypes)
         _ListType = [Global].App.GetAPITypeForInterface(_List)
         _Item = GetType(AdvertisingAdType)
         _ItemType = [Global].App.GetAPITypeForInterface(_Item)

         _logger.Debug("Exiting InitializeClass()")
      End Sub

      Default Public ReadOnly Property Item(ByVal nIndex As Integer) As AdvertisingAdType
         Get
            ' An index outside 0 to Count-1 returns Nothing rather than throwing. With three
            ' items, both -1 and 3 give Nothing. The cast reaches the Count of the underlying
            ' List(Of BusinessObject).
            If nIndex >= 0 And nIndex < DirectCast(Me, System.Collections.Generic.List(Of BusinessObject)).Count Then
               Return DirectCast(MyBase.Item(nIndex), AdvertisingAdType)
            Else
               Return Nothing
            End If
         End Get
      End Property


      Public Function Find(ByVal Match As Predicate(Of AdvertisingAdType)) As AdvertisingAdType
         _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of AdvertisingAdType))")
         Dim coll As BusinessObjectCollection
         ' A null predicate is rejected before Expand runs, so no work is done for a bad call.
         If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
         End If
         ' The search covers whatever Expand returns, not just the elements currently held in Me.
         coll = Me.Expand()

         ' Evaluation is lazy: it stops at the first element the predicate accepts and returns
         ' Nothing when none match. An element that is not an AdvertisingAdType makes DirectCast
         ' throw InvalidCastException.
         Return Linq.Enumerable.FirstOrDefault(Of AdvertisingAdType)( _
            Linq.Enumerable.Where(Of AdvertisingAdType)( _
               Linq.Enumerable.Select(Of BusinessObject, AdvertisingAdType)( _
                  coll, Function(obj) DirectCast(obj, AdvertisingAdType)), _
                  Function(obj) Match(obj)))
      End Function

      Public Function FindAll(ByVal Match As Predicate(Of AdvertisingAdType)) As System.Collections.Generic.List(Of AdvertisingAdType)
         _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of AdvertisingAdType))")
         Dim Coll As BusinessObjectCollection
         If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
         End If

         Coll = Me.Expand()
         ' ToList builds a new list, so callers can change the result without touching this
         ' collection. When nothing matches, the result is an empty list, not Nothing.
         Return System.Linq.Enumerable.ToList(System.Linq.Enumerable.Where(System.Linq.Enumerable.Select(Coll, Function(Item As BusinessObject) _
                                                                                                                         DirectCast(Item, AdvertisingAdType)), _
                                                                           Function(Item As AdvertisingAdType) Match(Item)))
      End Function

      ''' <summary>
      ''' Shadows hides the base overloads only to give a typed return. A call made through a
      ''' BusinessObjectCollection reference still reaches the base version. The DirectCast throws
      ''' if the base returns some other collection type.
      ''' </summary>
      Public Shadows Function Expand() As AdvertisingAdTypes
         _logger.Debug(BusinessContext, "Executing Expand()")
         Return DirectCast(MyBase.Expand(), AdvertisingAdTypes)
      End Function
      Public Shadows Function Expand(ByVal newFilter As Filter) As AdvertisingAdTypes
         _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
         Return DirectCast(MyBase.Expand(newFilter), AdvertisingAdTypes)
      End Function
      ''' <summary>
      ''' The append flag is passed through unchanged to the base Expand.
      ''' </summary>
      Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As AdvertisingAdTypes
         _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
         Return DirectCast(MyBase.Expand(newFilter, append), AdvertisingAdTypes)
      End Function

      Public Overridable Overloads Sub Fill(ByVal AdTypeCode As String)
         _logger.Debug(BusinessContext, "Executing Fill(ByVal AdTypeCode As String)")
         ' Reset clears any earlier conditions, so the load is limited to this AdTypeCode alone.
         ' The filter is shared state and stays set after the call.
         Filter.Reset()
         Filter.Add("AdTypeCode", AdTypeCode)

         ' The parameterless Fill loads the collection using the Filter that was just built.
         Fill()

      End Sub

      Public Overridable Overloads Function Add(ByVal Item As AdvertisingInfo.AdvertisingAdType) As Integer
         _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As AdvertisingInfo.AdvertisingAdType)")
         ' The item is appended straight to the underlying List(Of BusinessObject) rather than
         ' through the base Add overload.
         DirectCast(Me, System.Collections.Generic.List(Of BusinessObject)).Add(DirectCast(Item, BusinessObject))

         ' Returns the new item's index, which is the last position. Adding to a collection of two
         ' items returns 2.
         Return (DirectCast(Me, System.Collections.Generic.List(Of BusinessObject)).Count - 1)
      End Function

      Public Overridable Overloads Function Add() As AdvertisingAdType
         _logger.Debug(BusinessContext, "Executing Add()")
         ' The base creates and appends a new item. The cast relies on _ItemType, set in
         ' InitializeClass, resolving to an AdvertisingAdType.
         Return DirectCast(MyBase.Add(), AdvertisingAdType)
      End Function

      Public Overridable Overloads Sub Remove(ByVal Item As AdvertisingInfo.AdvertisingAdType)
         _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As AdvertisingInfo.AdvertisingAdType)")
         MyBase.Remove(DirectCast(Item, BusinessObject))
      End Sub

      ''' <summary>
      ''' A non-empty strFullName or strItemCaption overrides the default. An empty string or
      ''' Nothing falls back to the list type's full name and the fixed caption.
      ''' </summary>
      Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
         _logger.Debug("Entering InitializeSchema")
         Dim oSchema As New Schema
         If Not String.IsNullOrEmpty(strFullName) Then
            oSchema.Name = strFullName
         Else
            oSchema.Name = _List.FullName
         End If

         If Not String.IsNullOrEmpty(strItemCaption) Then
            oSchema.ItemCaption = strItemCaption
         Else
            oSchema.ItemCaption = "Advertising Ad Type"
         End If

         oSchema.TableName = "ADV_AD_TYPE"
         oSchema.UsePrimarySearchGroup = True
         oSchema.DatabaseObjectType = Core.DatabaseObjectTypeEnum.Table
         Dim oAdTypeCode As New StringValuePropertyInfo
         With oAdTypeCode
            .Name = "AdTypeCode"
            .ColumnName = "AD_TYPE_CODE"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Ad Type Code"
            .IsValueType = True
            ' AdTypeCode is the only property given a KeyPosition, so it alone forms the key that
            ' Fill(AdTypeCode) filters on.
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "varchar"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            ' MaxLength allows 8000, but the expression below limits the value to 1 to 6 letters,
            ' digits, underscores or slashes. "AB_1/" passes, while "ABCDEFG" (seven characters)
            ' and "" both fail.
            .MaxLength = 8000
            ' Upper-case capitalization is set both here and on Description and the user id
            ' columns.
            .Capitalization = CapitalizationRuleEnum.UpperCase
            .ValidationExpression = "^[a-zA-Z0-9_/]{1,6}$"
         End With
         oSchema.Add(oAdTypeCode)
         Dim oDescription As New StringValuePropertyInfo
         With oDescription
            .Name = "Description"
            .ColumnName = "DESCR"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Description"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "MEDIUM_DESCRIPTION"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 50
            .Capitalization = CapitalizationRuleEnum.UpperCase
         End With
         oSchema.Add(oDescription)
         Dim oEnableForPrintProductFlag As New BooleanValuePropertyInfo
         With oEnableForPrintProductFlag
            .Name = "EnableForPrintProductFlag"
            .ColumnName = "ENABLE_FOR_PRINT_PRODUCT_FLAG"
            .Type = GetType(System.Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Enable For Print Product Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            ' A new record starts enabled for all products (true below) but not for print or web
            ' specifically (false).
            .DefaultValue = False
         End With
         oSchema.Add(oEnableForPrintProductFlag)
         Dim oEnableForWebProductFlag As New BooleanValuePropertyInfo
         With oEnableForWebProductFlag
            .Name = "EnableForWebProductFlag"
            .ColumnName = "ENABLE_FOR_WEB_PRODUCT_FLAG"
            .Type = GetType(System.Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Enable For Web Product Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = False
         End With
         oSchema.Add(oEnableForWebProductFlag)
         Dim oEnableForAllProductsFlag As New BooleanValuePropertyInfo
         With oEnableForAllProductsFlag
            .Name = "EnableForAllProductsFlag"
            .ColumnName = "ENABLE_FOR_ALL_PRODUCTS_FLAG"
            .Type = GetType(System.Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Enable For All Products Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            .DefaultValue = True
         End With
         oSchema.Add(oEnableForAllProductsFlag)
         Dim oActiveFlag As New BooleanValuePropertyInfo
         With oActiveFlag
            .Name = "ActiveFlag"
            .ColumnName = "ACTIVE_FLAG"
            .Type = GetType(System.Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Active Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            ' New records start active.
            .DefaultValue = True
         End With
         oSchema.Add(oActiveFlag)
         Dim oAddedBy As New StringValuePropertyInfo
         With oAddedBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = CapitalizationRuleEnum.UpperCase
         End With
         oSchema.Add(oAddedBy)
         Dim oAddedOn As New DateValuePropertyInfo
         With oAddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
            ' The default is computed once, when InitializeSchema runs, and keeps only the date
            ' part of the server time. A server time of 14:35 gives that day at 00:00.
            .DefaultValue = [Global].App.ServerDateTime.Date
         End With
         oSchema.Add(oAddedOn)
         Dim oChangedBy As New StringValuePropertyInfo
         With oChangedBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(System.String)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID"
            .AccessModifier = AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = CapitalizationRuleEnum.UpperCase
         End With
         oSchema.Add(oChangedBy)
         ' Unlike AddedOn, ChangedOn has no default value.
         Dim oChangedOn As New DateValuePropertyInfo
         With oChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(System.DateTime)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime"
            .AccessModifier = AccessModifiers.Public
         End With
         oSchema.Add(oChangedOn)
         Dim oConcurrencyId As New LongValuePropertyInfo
         With oConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(System.Int64)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID"
            .AccessModifier = AccessModifiers.Public
            ' ConcurrencyId starts at 0 and is bounded to 0 through 999999999999 (twelve nines), a
            ' range that fits in Int64.
            .DefaultValue = 0
            .MinValue = 0
            .MaxValue = 999999999999
         End With
         oSchema.Add(oConcurrencyId)
         Dim oIncludeInDisplayAdPageCountFlag As New BooleanValuePropertyInfo
         With oIncludeInDisplayAdPageCountFlag
            .Name = "IncludeInDisplayAdPageCountFlag"
            .ColumnName = "INCLUDE_IN_DISPLAY_AD_PAGE_COUNT_FLAG"
            .Type = GetType(System.Boolean)
            .PropertyType = PropertyTypeEnum.Value
            .Caption = "Include In Display Ad Page Count Flag"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "YES_NO"
            .AccessModifier = AccessModifiers.Public
            ' New records are left out of the display ad page count by default.
            .DefaultValue = False
         End With
         oSchema.Add(oIncludeInDisplayAdPageCountFlag)
         ' The schema is registered only after every property has been added, so the base never
         ' sees a partial schema.
         Schemas.Add(oSchema)

         _logger.Debug("Exiting InitializeSchema")
      End Sub

      ''' <summary>
      ''' Returns property descriptors for the resolved item type. When that type exposes a public
      ''' static PropertyDescriptors method, including one inherited through FlattenHierarchy, that
      ''' method supplies them. Otherwise TypeDescriptor.GetProperties reflects over the type.
      ''' </summary>
      Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
         Dim m As System.Reflection.MethodInfo
         Dim t As System.Type = [Global].App.GetAPITypeForInterface(GetType(AdvertisingAdType))

         m = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
         If m Is Nothing Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(t)
         Else
            ' The target is Nothing because the method is static. The argument list is Nothing, so
            ' the found method must take no parameters.
            Return DirectCast(m.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
         End If
      End Function

   End Class

End Namespace
