' A typed collection of ExhibitionProductBooth business objects stored in the XBT_PRODUCT_BOOTH
' table, built on BusinessObjectCollection. InitializeClass records the collection and item
' interface types and the concrete types App maps them to. InitializeSchema then builds one Schema
' that lists every column, two code lookups, a location list lookup and three related child lists.
' InitializeSchema reads the _List field that InitializeClass sets, so InitializeClass must run
' first. The remaining members wrap base members and cast their results to concrete types; Find
' and FindAll search the result of Expand, and Fill(id) replaces the filter before it loads.
Imports Milerel.API.Core
Imports TIMSS.Enumerations


Namespace ExhibitionInfo
<Serializable()>
<System.ComponentModel.Description("ExhibitionProductBooths")> 
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class ExhibitionProductBooths
  Inherits BusinessObjectCollection
    
	''' <summary>
	''' A single shared logger serves every instance of this collection, so its output cannot tell
	''' one instance from another except through the BusinessContext that the instance methods pass
	''' in.
	''' </summary>
	Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()
	
	#Region "Constructors"
  ''' <summary>
  ''' Each constructor only forwards to the matching base constructor; all setup specific to this
  ''' type happens in the overridden InitializeClass and InitializeSchema.
  ''' </summary>
  Public Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  ''' Forwards the user, organisation and organisation-unit identifiers unchanged to the base
  ''' collection.
  ''' </summary>
  Public Sub New(ByVal UserId As String, ByVal OrgId As String, OrgUnitId As String)
    MyBase.New(UserId, OrgId, OrgUnitId)
  End Sub

  ''' <summary>
  ''' Forwards a name and an owning object, so the collection can be created as a named child of
  ''' another business object.
  ''' </summary>
  Public Sub New(Name As String, ByVal ParentObject As BusinessObject)
    MyBase.New(Name, ParentObject)
  End Sub
  ''' <summary>
  ''' Deserialization constructor that hands the stored SerializationInfo and context to the base
  ''' class, to go with the Serializable attribute above.
  ''' </summary>
  Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
      MyBase.New(info, context)
  End Sub
#End Region	

	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
        
		' Only an empty name is replaced, so any name that is already set, such as one passed
		' through the Name/ParentObject constructor, is kept as it is.
		If Me.Name.Length = 0 Then
      Me.Name = "ExhibitionProductBooths"
    End If
    MyBase.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ExhibitionInfo
    ' _List and _Item hold the interface types declared in this code, and _ListType and _ItemType
    ' hold the types App.GetAPITypeForInterface resolves for them. InitializeSchema later uses
    ' _List.FullName as the default schema name.
    _List = GetType(ExhibitionProductBooths)
    _ListType = App.GetAPITypeForInterface(_List)
    _Item = GetType(ExhibitionProductBooth)
    _ItemType = App.GetAPITypeForInterface(_Item)
	_logger.Debug("Exiting InitializeClass()")
  End Sub

    ''' <summary>
    ''' Shadows the base indexer so callers get an ExhibitionProductBooth without casting. An index
    ''' outside 0..Count-1 returns Nothing instead of throwing: with Count = 3, indexes 3 and -1
    ''' both give Nothing. Code that reaches the collection through a base-class reference still
    ''' uses the base indexer.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ExhibitionProductBooth
        Get
            If nIndex >= 0 And nIndex < Me.Count Then
                Return CType(MyBase.Item(nIndex), ExhibitionProductBooth)
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' The argument check runs before Expand, so a Nothing predicate fails fast without loading
    ''' anything. The search runs over the collection that Expand returns, not directly over Me.
    ''' FirstOrDefault stops at the first item the predicate accepts and returns Nothing when no
    ''' item matches.
    ''' </summary>
    Public Shadows Function Find(Match As Predicate(Of ExhibitionProductBooth)) As ExhibitionProductBooth
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ExhibitionProductBooth))")
  
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
    
        Dim ol As ExhibitionProductBooths = Me.Expand()
        Return ol.Select(Function(obj) CType(obj, ExhibitionProductBooth)).Where(Function(obj) Match(obj)).FirstOrDefault
    End Function

    ''' <summary>
    ''' Works like Find but collects every match in order. ToList always returns a new list, so a
    ''' search with no matches gives an empty list rather than Nothing.
    ''' </summary>
    Public Shadows Function FindAll(Match As Predicate(Of ExhibitionProductBooth)) As List(Of ExhibitionProductBooth)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ExhibitionProductBooth))")
      
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        
        Dim ol As ExhibitionProductBooths = Me.Expand()
        Return ol.Select(Function(obj) CType(obj, ExhibitionProductBooth)).Where(Function(obj) Match(obj)).ToList()
    End Function
  
    ''' <summary>
    ''' All three Expand overloads log, call the matching base Expand and cast the result back to
    ''' this type. CType throws InvalidCastException if the base ever returns a collection of a
    ''' different type.
    ''' </summary>
    Public Shadows Function Expand() As ExhibitionProductBooths
	  _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand(), ExhibitionProductBooths)
    End Function

    ''' <summary>
    ''' The filter is passed straight to the base Expand; this type adds only the typed return
    ''' value.
    ''' </summary>
    Public Shadows Function Expand(newFilter As Filter) As ExhibitionProductBooths
	  _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter), ExhibitionProductBooths)
    End Function

    ''' <summary>
    ''' Append is passed to the base unchanged, and the result is cast just as in the other Expand
    ''' overloads.
    ''' </summary>
    Public Shadows Function Expand(newFilter As Filter, Append As Boolean) As ExhibitionProductBooths
	  _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, Append), ExhibitionProductBooths)
    End Function
  
    ''' <summary>
    ''' Loads the booth row or rows whose key equals the given identifier, using the
    ''' ExhibitionProductBoothId property defined in the schema below.
    ''' </summary>
    Public Overloads Overridable Sub Fill(ExhibitionProductBoothId As Long)
      _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ExhibitionProductBoothId As Long)")

        ' Resetting first discards any criteria left from earlier filtering, so the parameterless
        ' Fill sees only the key criterion added next.
        Me.Filter.Reset()

        ' The key is converted with CStr, so an identifier of 42 becomes the filter value "42".
        Me.Filter.Add("ExhibitionProductBoothId", CStr(ExhibitionProductBoothId))
        Me.Fill()
    End Sub

    ''' <summary>
    ''' The cast to BusinessObject selects the base overload instead of calling this method again.
    ''' The return value is Count - 1 after the add: if the collection held 2 items, it now holds 3
    ''' and 2 is returned, the last position.
    ''' </summary>
    Public Overloads Overridable Function Add(Item As ExhibitionProductBooth) As Integer
      _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ExhibitionInfo.ExhibitionProductBooth)")

        Me.Add(CType(Item, BusinessObject))
        Return Me.Count - 1
    End Function  
  
    ''' <summary>
    ''' The base Add creates and returns the new item; this overload only casts it to
    ''' ExhibitionProductBooth.
    ''' </summary>
    Public Overloads Overridable Function Add() As ExhibitionProductBooth
      _logger.Debug(Me.BusinessContext, "Executing Add()")
        Return CType(MyBase.Add(), ExhibitionProductBooth)
    End Function

    ''' <summary>
    ''' Casting to BusinessObject selects the base Remove overload, for the same reason as in
    ''' Add(Item).
    ''' </summary>
    Public Overloads Overridable Sub Remove( Item As ExhibitionProductBooth)
      _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ExhibitionInfo.ExhibitionProductBooth)")
        MyBase.Remove(CType(Item, BusinessObject))
    End Sub

   
	''' <summary>
	''' Either argument, when Nothing or empty, falls back to a default: the schema name becomes
	''' _List.FullName and the caption becomes "Exhibition Product Booth". The fallback dereferences
	''' _List, so InitializeClass must already have run.
	''' </summary>
	Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
		_logger.Debug("Entering InitializeSchema")
        
		Dim ListInfo As New Schema()
		
        If Not String.IsNullOrEmpty(strFullName) Then
            ListInfo.Name = strFullName
        Else
            ListInfo.Name = _List.FullName
        End If
		
        If Not String.IsNullOrEmpty(strItemCaption) Then
            ListInfo.ItemCaption = strItemCaption
        Else
            ListInfo.ItemCaption = "Exhibition Product Booth"
        End If
		
		' The schema maps to a database table rather than another object type, and
		' UsePrimarySearchGroup is turned on for it.
		ListInfo.TableName = "XBT_PRODUCT_BOOTH"
		ListInfo.UsePrimarySearchGroup = True
		ListInfo.DatabaseObjectType = DatabaseObjectTypeEnum.Table

    ' Each property follows the same pattern: create a typed PropertyInfo, set its column, type,
    ' caption and limits inside With, then add it to ListInfo. Value properties come first in
    ' alphabetical order, then the code properties, then the child lists.
    Dim pi As StringValuePropertyInfo = New StringValuePropertyInfo()
    With pi
		  .Name = "AddedBy"
		  .ColumnName = "ADDOPER"
		  .Type = GetType(String)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Added by"
		  .IsValueType = True
          .IsRequired= True
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "USER_ID"
		  .AccessModifier = AccessModifiers.Private
    
		  	' Caps the AddedBy user id at 20 characters; this is also the only audit field marked
		  	' required.
		  	.MaxLength = 20
    
    End With
    ListInfo.Add(pi)

    Dim pi2 As DateValuePropertyInfo = New DateValuePropertyInfo()
    With pi2
		  .Name = "AddedOn"
		  .ColumnName = "ADDDATE"
		  .Type = GetType(DateTime)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Added on"
		  .IsValueType = True
          
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "datetime"
		  .AccessModifier = AccessModifiers.Private
    
    End With
    ListInfo.Add(pi2)

    ' AdjustmentSquareUnits defaults to 0 and is limited to 0 through 9999999.99, a wider range
    ' than SquareUnits.
    Dim pi3 As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
    With pi3
		  .Name = "AdjustmentSquareUnits"
		  .ColumnName = "ADJUSTMENT_SQ_UNITS"
		  .Type = GetType(Decimal)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Adjustment Square Units"
		  .IsValueType = True
          
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "numeric"
		  .AccessModifier = AccessModifiers.Private
    
		  	.DefaultValue = 0
		  	.MinValue = 0
		  	.MaxValue = 9999999.99D
    
    End With
    ListInfo.Add(pi3)

    Dim pi4 As StringValuePropertyInfo = New StringValuePropertyInfo()
    With pi4
		  .Name = "BoothNumber"
		  .ColumnName = "BOOTH_NO"
		  .Type = GetType(String)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Booth Number"
		  .IsValueType = True
          
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "BOOTH_NUMBER"
		  .AccessModifier = AccessModifiers.Private
    
		  	' BoothNumber is capped at 6 characters and is one of the three keys joining
		  	' BoothRequests.
		  	.MaxLength = 6
    
    End With
    ListInfo.Add(pi4)

    ' BoothProductId is required and read-only on update, so it can be set when a row is added but
    ' not changed afterwards. It is one of the two properties offered for advanced search.
    Dim pi5 As LongValuePropertyInfo = New LongValuePropertyInfo()
    With pi5
		  .Name = "BoothProductId"
		  .ColumnName = "BOOTH_PRODUCT_ID"
		  .Type = GetType(Long)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Booth Product ID"
		  .IsValueType = True
          .IsRequired= True
            .IsReadOnly.OnUpdate  = True
          .IsAvailableforAdvancedSearch = True
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "NUMERIC_ID"
		  .AccessModifier = AccessModifiers.Private
    
		  	.MinValue = 0
		  	.MaxValue = 999999999999
    
    End With
    ListInfo.Add(pi5)

    ' BoothRateLinkFlag starts out False until it is set.
    Dim pi6 As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
    With pi6
		  .Name = "BoothRateLinkFlag"
		  .ColumnName = "BOOTH_RATE_LINK_FLAG"
		  .Type = GetType(Boolean)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Link Booth Rate"
		  .IsValueType = True
          
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "YES_NO"
		  .AccessModifier = AccessModifiers.Private
    
		  	.DefaultValue = False
    
    End With
    ListInfo.Add(pi6)

    Dim pi7 As StringValuePropertyInfo = New StringValuePropertyInfo()
    With pi7
		  .Name = "ChangedBy"
		  .ColumnName = "MODOPER"
		  .Type = GetType(String)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Modified by"
		  .IsValueType = True
          
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "USER_ID"
		  .AccessModifier = AccessModifiers.Private
    
		  	.MaxLength = 20
    
    End With
    ListInfo.Add(pi7)

    Dim pi8 As DateValuePropertyInfo = New DateValuePropertyInfo()
    With pi8
		  .Name = "ChangedOn"
		  .ColumnName = "MODDATE"
		  .Type = GetType(DateTime)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Modified on"
		  .IsValueType = True
          
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "datetime"
		  .AccessModifier = AccessModifiers.Private
    
    End With
    ListInfo.Add(pi8)

    ' ConcurrencyId has no required flag and accepts 0 through 999999999999, the same range as the
    ' other NUMERIC_ID longs.
    Dim pi9 As LongValuePropertyInfo = New LongValuePropertyInfo()
    With pi9
		  .Name = "ConcurrencyId"
		  .ColumnName = "CONCURRENCY_ID"
		  .Type = GetType(Long)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Concurrency ID"
		  .IsValueType = True
          
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "CONCURRENCY_ID"
		  .AccessModifier = AccessModifiers.Private
    
		  	.MinValue = 0
		  	.MaxValue = 999999999999
    
    End With
    ListInfo.Add(pi9)

    Dim pi10 As StringValuePropertyInfo = New StringValuePropertyInfo()
    With pi10
		  .Name = "DirectoryDescription"
		  .ColumnName = "DIRECTORY_DESCRIPTION"
		  .Type = GetType(String)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Directory Description"
		  .IsValueType = True
          
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "COMMENTS_LONG"
		  .AccessModifier = AccessModifiers.Private
    
		  	.MinLength = 0
		  	.MaxLength = 2000
    
    End With
    ListInfo.Add(pi10)

    Dim pi11 As StringValuePropertyInfo = New StringValuePropertyInfo()
    With pi11
		  .Name = "DirectoryName"
		  .ColumnName = "DIRECTORY_NAME"
		  .Type = GetType(String)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Directory Name"
		  .IsValueType = True
          
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "varchar"
		  .AccessModifier = AccessModifiers.Private
    
		  	.MinLength = 0
		  	.MaxLength = 80
    
    End With
    ListInfo.Add(pi11)

    ' ExhibitionProductBoothId is the only property with a KeyPosition, which makes it the
    ' single-column key that Fill(id) filters on. It is also the only one marked auto-numbered and
    ' generated upfront.
    Dim pi12 As LongValuePropertyInfo = New LongValuePropertyInfo()
    With pi12
		  .Name = "ExhibitionProductBoothId"
		  .ColumnName = "XBT_PRODUCT_BOOTH_ID"
		  .Type = GetType(Long)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Exhibition Booth ID"
          	.IsAutoNumbered = True
		  .IsValueType = True
          .IsRequired= True
		  .KeyPosition = 1
		  .IsNumberGeneratedUpfront = True
		  .Unicode = False
		  .TypeRef = "NUMERIC_ID"
		  .AccessModifier = AccessModifiers.Private
    
		  	.MinValue = 0
		  	.MaxValue = 999999999999
    
    End With
    ListInfo.Add(pi12)

    ' FreeBadges accepts negative counts, with a range of -99999 through 99999.
    Dim pi13 As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
    With pi13
		  .Name = "FreeBadges"
		  .ColumnName = "FREE_BADGES"
		  .Type = GetType(Integer)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Free Badges"
		  .IsValueType = True
          
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "COUNT_SMALL"
		  .AccessModifier = AccessModifiers.Private
    
		  	.MinValue = -99999
		  	.MaxValue = 99999
    
    End With
    ListInfo.Add(pi13)

    ' Length and Width are both required, default to 0 and accept 0 through 999.99.
    Dim pi14 As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
    With pi14
		  .Name = "Length"
		  .ColumnName = "LENGTH"
		  .Type = GetType(Decimal)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Length"
		  .IsValueType = True
          .IsRequired= True
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "numeric"
		  .AccessModifier = AccessModifiers.Private
    
		  	.DefaultValue = 0
		  	.MinValue = 0
		  	.MaxValue = 999.99D
    
    End With
    ListInfo.Add(pi14)

    Dim pi15 As StringValuePropertyInfo = New StringValuePropertyInfo()
    With pi15
		  .Name = "MasterCustomerId"
		  .ColumnName = "MASTER_CUSTOMER_ID"
		  .Type = GetType(String)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Exhibitor ID"
		  .IsValueType = True
          
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "CUSTOMER_ID"
		  .AccessModifier = AccessModifiers.Private
    
		  	' The maximum length is read from the cached CUS/CUSTOMER_ID_LENGTH application
		  	' parameter with a new BusinessContext each time the schema is built. A stored value
		  	' of "10" gives MaxLength 10, and a non-numeric value makes CInt throw.
		  	.MaxLength = CInt(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
    
    End With
    ListInfo.Add(pi15)

    ' OrderLineNumber accepts -999 through 999. Together with OrderNumber it joins the OrderInfo
    ' relationship below.
    Dim pi16 As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
    With pi16
		  .Name = "OrderLineNumber"
		  .ColumnName = "ORDER_LINE_NO"
		  .Type = GetType(Integer)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Line"
		  .IsValueType = True
          
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "SUB_SEQUENCE"
		  .AccessModifier = AccessModifiers.Private
    
		  	.MinValue = -999
		  	.MaxValue = 999
    
    End With
    ListInfo.Add(pi16)

    ' OrderNumber is capped at 10 characters and, like BoothProductId, is available for advanced
    ' search.
    Dim pi17 As StringValuePropertyInfo = New StringValuePropertyInfo()
    With pi17
		  .Name = "OrderNumber"
		  .ColumnName = "ORDER_NO"
		  .Type = GetType(String)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Order Number"
		  .IsValueType = True
          .IsAvailableforAdvancedSearch = True
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "ORDER_NO"
		  .AccessModifier = AccessModifiers.Private
    
		  	.MaxLength = 10
    
    End With
    ListInfo.Add(pi17)

    ' ProductId is required and read-only on update. It appears in the BoothRequests and
    ' ProductInfo joins and supplies the Location lookup parameter.
    Dim pi18 As LongValuePropertyInfo = New LongValuePropertyInfo()
    With pi18
		  .Name = "ProductId"
		  .ColumnName = "PRODUCT_ID"
		  .Type = GetType(Long)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Product ID"
		  .IsValueType = True
          .IsRequired= True
            .IsReadOnly.OnUpdate  = True
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "NUMERIC_ID"
		  .AccessModifier = AccessModifiers.Private
    
		  	.MinValue = 0
		  	.MaxValue = 999999999999
    
    End With
    ListInfo.Add(pi18)

    Dim pi19 As StringValuePropertyInfo = New StringValuePropertyInfo()
    With pi19
		  .Name = "Signage"
		  .ColumnName = "SIGNAGE"
		  .Type = GetType(String)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Sign Name"
		  .IsValueType = True
          
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "FULL_NAME"
		  .AccessModifier = AccessModifiers.Private
    
		  	.MinLength = 0
		  	.MaxLength = 80
    
    End With
    ListInfo.Add(pi19)

    Dim pi20 As StringValuePropertyInfo = New StringValuePropertyInfo()
    With pi20
		  .Name = "SortAs"
		  .ColumnName = "SORT_AS"
		  .Type = GetType(String)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Sort As"
		  .IsValueType = True
          
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "varchar"
		  .AccessModifier = AccessModifiers.Private
    
		  	.MinLength = 0
		  	.MaxLength = 80
    
    End With
    ListInfo.Add(pi20)

    ' SquareUnits is the only decimal that accepts negative values, from -999999.99 through
    ' 999999.99.
    Dim pi21 As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
    With pi21
		  .Name = "SquareUnits"
		  .ColumnName = "SQ_UNITS"
		  .Type = GetType(Decimal)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Square Units"
		  .IsValueType = True
          .IsRequired= True
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "numeric"
		  .AccessModifier = AccessModifiers.Private
    
		  	.DefaultValue = 0
		  	.MinValue = -999999.99D
		  	.MaxValue = 999999.99D
    
    End With
    ListInfo.Add(pi21)

    ' SubCustomerId is limited to 0 through 999, while OrderLineNumber, which shares the
    ' SUB_SEQUENCE type reference, also allows negatives.
    Dim pi22 As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
    With pi22
		  .Name = "SubCustomerId"
		  .ColumnName = "SUB_CUSTOMER_ID"
		  .Type = GetType(Integer)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Sub ID"
		  .IsValueType = True
          
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "SUB_SEQUENCE"
		  .AccessModifier = AccessModifiers.Private
    
		  	.MinValue = 0
		  	.MaxValue = 999
    
    End With
    ListInfo.Add(pi22)

    Dim pi23 As DecimalValuePropertyInfo = New DecimalValuePropertyInfo()
    With pi23
		  .Name = "Width"
		  .ColumnName = "WIDTH"
		  .Type = GetType(Decimal)
		  .PropertyType = PropertyTypeEnum.Value
		  .Caption = "Width"
		  .IsValueType = True
          .IsRequired= True
		  .IsNumberGeneratedUpfront = False
		  .Unicode = False
		  .TypeRef = "numeric"
		  .AccessModifier = AccessModifiers.Private
    
		  	.DefaultValue = 0
		  	.MinValue = 0
		  	.MaxValue = 999.99D
    
    End With
    ListInfo.Add(pi23)

    ' BoothPricingCode is checked against AppCodeLookup using two constant parameters, subsystem
    ' XBT and type BOOTH_PRICING, each passed with the flag False.
    Dim pi24 As CodePropertyInfo = New CodePropertyInfo()
    With pi24
      .LookupType = LookupEnums.LookupConfigType.Code
      .LookupName = "AppCodeLookup"
		  .Name = "BoothPricingCode"
		  .ColumnName = "BOOTH_PRICING_CODE"
		  .Type = GetType(String)
		  .PropertyType = PropertyTypeEnum.Code
		  .Caption = "Booth Pricing"
		  .IsValueType = True
          
		  .Unicode = False
		  .TypeRef = "CODE_CODE"
		  .AccessModifier = AccessModifiers.Private
          	.Parameters.Add(New Core.CodeParameter("Subsystem", "XBT", False))
          	.Parameters.Add(New Core.CodeParameter("Type", "BOOTH_PRICING", False))
    
    End With
    ListInfo.Add(pi24)

    ' BoothTypeCode uses the same AppCodeLookup with subsystem XBT, but its type parameter is
    ' BOOTH_TYPE.
    Dim pi25 As CodePropertyInfo = New CodePropertyInfo()
    With pi25
      .LookupType = LookupEnums.LookupConfigType.Code
      .LookupName = "AppCodeLookup"
		  .Name = "BoothTypeCode"
		  .ColumnName = "BOOTH_TYPE_CODE"
		  .Type = GetType(String)
		  .PropertyType = PropertyTypeEnum.Code
		  .Caption = "Booth Type"
		  .IsValueType = True
          
		  .Unicode = False
		  .TypeRef = "CODE_CODE"
		  .AccessModifier = AccessModifiers.Private
          	.Parameters.Add(New Core.CodeParameter("Subsystem", "XBT", False))
          	.Parameters.Add(New Core.CodeParameter("Type", "BOOTH_TYPE", False))
    
    End With
    ListInfo.Add(pi25)

    ' Location uses a list lookup rather than a code lookup. Its only parameter pairs PRODUCT_ID
    ' with the property name ProductId and passes True, where the constant parameters above pass
    ' False.
    Dim pi26 As CodePropertyInfo = New CodePropertyInfo()
    With pi26
      .LookupType = LookupEnums.LookupConfigType.List
      .LookupName = "ExhibitionLocationListLookup"
		  .Name = "Location"
		  .ColumnName = "LOCATION"
		  .Type = GetType(String)
		  .PropertyType = PropertyTypeEnum.Code
		  .Caption = "Location"
		  .IsValueType = True
          
		  .Unicode = False
		  .TypeRef = "CODE_CODE"
		  .AccessModifier = AccessModifiers.Private
          	.Parameters.Add(New Core.CodeParameter("PRODUCT_ID", "ProductId", True))
    
    End With
    ListInfo.Add(pi26)

    ' BoothRequests is a one-to-many child list of ExhibitionBoothRequests matched on ProductId,
    ' BoothNumber and Location together. Each pair uses the Copy propagation flag, and this
    ' relationship alone sets MaxOccurs to 0.
    Dim pi27 As ListPropertyInfo = New ListPropertyInfo()
    With pi27
		  .Name = "BoothRequests"
		  .Type = GetType(ExhibitionBoothRequests)
		  .PropertyType = PropertyTypeEnum.List
		  .Caption = "Booth Requests"
		  .IsValueType = False
		  .AccessModifier = AccessModifiers.Private
		  .Relationship.TargetCollectionInterface = GetType(ExhibitionBoothRequests)
		  .Relationship.MinOccurs = 0
		  .Relationship.MaxOccurs = 0
		  .Relationship.RelationshipType = RelationshipTypeEnum.OneToMany
		  .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
		  .Relationship.Add(New RelationshipPair("BoothNumber", "BoothNumber", True, ValuePropogationFlags.Copy))
		  .Relationship.Add(New RelationshipPair("Location", "Location", True, ValuePropogationFlags.Copy))
    End With
    ListInfo.Add(pi27)

    ' OrderInfo declares its Type as the single OrderDetail while its target collection is
    ' OrderDetails. It joins on OrderNumber and OrderLineNumber with MinOccurs 0 and MaxOccurs 1.
    Dim pi28 As ListPropertyInfo = New ListPropertyInfo()
    With pi28
		  .Name = "OrderInfo"
		  .Type = GetType(Milerel.API.Generated.OrderInfo.OrderDetail)
		  .PropertyType = PropertyTypeEnum.List
		  .Caption = "Order Info"
		  .IsValueType = False
		  .AccessModifier = AccessModifiers.Private
		  .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.OrderInfo.OrderDetails)
		  .Relationship.MinOccurs = 0
		  .Relationship.MaxOccurs = 1
		  .Relationship.RelationshipType = RelationshipTypeEnum.OneToMany
		  .Relationship.Add(New RelationshipPair("OrderNumber", "OrderNumber", True, ValuePropogationFlags.Copy))
		  .Relationship.Add(New RelationshipPair("OrderLineNumber", "OrderLineNumber", True, ValuePropogationFlags.Copy))
    End With
    ListInfo.Add(pi28)

    ' ProductInfo follows the same item-type and collection-type pattern as OrderInfo but joins on
    ' ProductId alone, with at most one match.
    Dim pi29 As ListPropertyInfo = New ListPropertyInfo()
    With pi29
		  .Name = "ProductInfo"
		  .Type = GetType(Milerel.API.Generated.ProductInfo.Product)
		  .PropertyType = PropertyTypeEnum.List
		  .Caption = "Product Info"
		  .IsValueType = False
		  .AccessModifier = AccessModifiers.Private
		  .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.Products)
		  .Relationship.MinOccurs = 0
		  .Relationship.MaxOccurs = 1
		  .Relationship.RelationshipType = RelationshipTypeEnum.OneToMany
		  .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
    End With
    ListInfo.Add(pi29)

    ' The schema is registered only after every property and relationship has been added to it.
    Me.Schemas.Add(ListInfo)
		_logger.Debug("Exiting InitializeSchema")
 End Sub
	
	
	''' <summary>
	''' Finds the concrete item type through App and looks for a public static PropertyDescriptors
	''' method on it, including inherited ones because of FlattenHierarchy. If there is no such
	''' method, it falls back to the TypeDescriptor properties of that type.
	''' </summary>
	Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
		Dim t As Type = App.GetAPITypeForInterface(GetType(ExhibitionProductBooth))
		Dim mi As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
    	If mi Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(t)
		End If
		' Invoke is given Nothing as the target because the method is static, and Nothing as the
		' arguments, so it expects a parameterless method. DirectCast throws unless the method
		' returns a PropertyDescriptorCollection.
		Return DirectCast(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
	End Function

End Class
End Namespace
