' Holds rows of the USR_Y_GIFT_CERTIFICATES_VW view as DRATATIXGiftCertificatesView items and
' wraps the untyped members of BusinessObjectCollection in typed versions that cast the base
' results. InitializeClass records the list and item types, and InitializeSchema reads one of them
' (_List) to build a Schema of fourteen properties, each mapped to a view column. Three of those
' properties carry key positions 1 to 3, and Fill takes exactly those three values as filter
' criteria before loading. Find and FindAll call Expand first and then run the caller's predicate
' in memory over the result.
Imports System
Imports System.ComponentModel
Imports Microsoft.VisualBasic
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CommunityInfo

 ''' <summary>
 ''' Typed collection of DRATATIXGiftCertificatesView rows over the USR_Y_GIFT_CERTIFICATES_VW view,
 ''' bindable for data-bound controls.
 ''' </summary>
 <Serializable()> _
 <Description("DRATATIXGiftCertificatesViewList")> _
 <Bindable(True)> _
 <ListBindable(True)> _
Public Class DRATATIXGiftCertificatesViewList
    Inherits Milerel.API.Core.BusinessObjectCollection 
    ''' <summary>
    ''' One logger is shared by every instance, and nearly every member writes a Debug entry on
    ''' entry through it, so tracing shows the call order across instances.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' Each constructor only forwards its arguments to the matching base constructor and adds no
    ''' state of its own.
    ''' </summary>
    Public Sub New() 
        MyBase.New()
    End Sub
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String) 
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub
    ''' <summary>
    ''' A Name given here is kept, because InitializeClass only fills in the default name when Name
    ''' is empty.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject) 
        MyBase.New(Name, ParentObject)
    End Sub
    ''' <summary>
    ''' This is the standard deserialization constructor signature for a Serializable type; it
    ''' passes SerializationInfo and StreamingContext to the base unchanged.
    ''' </summary>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) 
        MyBase.New(info, context)
    End Sub
    ''' <summary>
    ''' To be called by the New() to set class-specific properties
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InitializeClass()
        ' InitializeClass must run before InitializeSchema uses its default branch, because that
        ' branch reads _List.FullName and _List is only assigned here.
        _logger.Debug("Entering InitializeClass()")
        ' The class name is a fallback, so a name supplied through the (Name, ParentObject)
        ' constructor survives.
        If (Me.Name.Length = 0) Then
            Me.Name = "DRATATIXGiftCertificatesViewList"
        End If
        Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CommunityInfo
        ' _List and _Item hold the declared list and item types. _ListType and _ItemType hold
        ' whatever App.GetAPITypeForInterface returns for each, and the two may differ.
        _List = GetType(DRATATIXGiftCertificatesViewList)
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(DRATATIXGiftCertificatesView)
        _ItemType = App.GetAPITypeForInterface(_Item)
        'Entity Specific Code
        'Entity Specific Code
        _logger.Debug("Exiting InitializeClass()")
    End Sub
    ''' <summary>
    ''' Out-of-range indexes return Nothing instead of throwing. With Count = 3, index 2 returns the
    ''' cast item, while index 3 or -1 returns Nothing. Because the property is Shadows, a caller
    ''' holding this list through a base-typed reference reaches the base Item instead.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As DRATATIXGiftCertificatesView
        Get
            ' VB's And evaluates both comparisons, which is harmless here since neither has side
            ' effects.
            If (nIndex >= 0 And nIndex < Me.Count) Then
                Return CType(MyBase.Item(nIndex), DRATATIXGiftCertificatesView)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Find returns the first item, in list order, for which Match returns True.
    ''' </summary>
    Public Shadows Function Find(ByVal Match As Predicate(Of DRATATIXGiftCertificatesView)) As DRATATIXGiftCertificatesView
        _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of DRATATIXGiftCertificatesView))")
        ' A null predicate is rejected before Expand runs, so no load work happens for a bad call.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        ' The search runs over the list returned by Expand(), not over Me's current items
        ' directly.
        Dim list As DRATATIXGiftCertificatesViewList = Me.Expand()
        ' Returns Nothing when no item matches. An item that is not a DRATATIXGiftCertificatesView
        ' makes the CType throw.
        Return list.Cast(Of BusinessObject)().[Select](Function(obj) CType(obj, DRATATIXGiftCertificatesView)).FirstOrDefault(New Func(Of DRATATIXGiftCertificatesView, Boolean)(AddressOf Match.Invoke))
    End Function
    ''' <summary>
    ''' FindAll returns a new List with the matches in their original order. When nothing matches,
    ''' the result is an empty list, never Nothing, because ToList always builds a list.
    ''' </summary>
    Public Shadows Function FindAll(ByVal Match As Predicate(Of DRATATIXGiftCertificatesView)) As List(Of DRATATIXGiftCertificatesView)
        _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of DRATATIXGiftCertificatesView))")
        ' This null check mirrors Find's, so both methods fail the same way before any expansion.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If
        Dim list As DRATATIXGiftCertificatesViewList = Me.Expand()
        ' The Select cast throws InvalidCastException if any expanded item is not a
        ' DRATATIXGiftCertificatesView, even one the predicate would have skipped, since every
        ' item is cast before Where sees it.
        Return list.Cast(Of BusinessObject)().[Select](Function(obj) CType(obj, DRATATIXGiftCertificatesView)).Where(New Func(Of DRATATIXGiftCertificatesView, Boolean)(AddressOf Match.Invoke)).ToList()
    End Function
    ''' <summary>
    ''' All three Expand overloads forward to the matching base overload and only narrow the return
    ''' type. A base result of another type makes CType throw, and a base result of Nothing comes
    ''' back as Nothing.
    ''' </summary>
    Public Shadows Function Expand() As DRATATIXGiftCertificatesViewList
        _logger.Debug(Me.BusinessContext, "Executing Expand()")
        Return CType(MyBase.Expand(),DRATATIXGiftCertificatesViewList) 
    End Function
    ''' <summary>
    ''' The filter and append arguments reach MyBase.Expand untouched.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As DRATATIXGiftCertificatesViewList
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
        Return CType(MyBase.Expand(newFilter),DRATATIXGiftCertificatesViewList) 
    End Function
    Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As DRATATIXGiftCertificatesViewList
        _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        Return CType(MyBase.Expand(newFilter, append),DRATATIXGiftCertificatesViewList) 
    End Function
    ''' <summary>
    ''' The three arguments match the properties given KeyPosition 1, 2 and 3 in InitializeSchema.
    ''' For example, Fill(5D, "A", 0D) sets DRATATIXGiftCertId to "5", DRATATIXMasterCustomerId to
    ''' "A" and DRATATIXSubCustomerId to "0" before loading.
    ''' </summary>
    Public Overridable Overloads Sub Fill(ByVal DRATATIXGiftCertId As Decimal, ByVal DRATATIXMasterCustomerId As String, ByVal DRATATIXSubCustomerId As Decimal)
        _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal DRATATIXGiftCertId As Decimal,ByVal DRATATIXMasterCustomerId As String,ByVal DRATATIXSubCustomerId As Decimal)")
        ' Reset comes first so that criteria left by earlier calls cannot narrow or widen this
        ' load. Only the three keys below apply.
        Me.Filter.Reset()
        Me.Filter.Add("DRATATIXGiftCertId", CStr(DRATATIXGiftCertId))
        Me.Filter.Add("DRATATIXMasterCustomerId", DRATATIXMasterCustomerId)
        ' The decimals become strings through CStr because Filter.Add is given string values here,
        ' as it is for the master customer id.
        Me.Filter.Add("DRATATIXSubCustomerId", CStr(DRATATIXSubCustomerId))
        ' The parameterless Fill is called last, after the filter holds all three keys.
        Me.Fill()
    End Sub
    ''' <summary>
    ''' The returned index is Count - 1 read after the base Add. For example, a list holding 2 items
    ''' returns 2, which is the new item's position only if the base appended it at the end.
    ''' </summary>
    Public Overridable Shadows Function Add(ByVal Item As DRATATIXGiftCertificatesView) As Integer
        _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.DRATATIXGiftCertificatesView)")
        ' The base Add's own return value is discarded, and the index is worked out from Count
        ' instead.
        MyBase.Add(Item)
        Return Me.Count - 1
    End Function
    Public Overridable Shadows Function Add() As DRATATIXGiftCertificatesView
        _logger.Debug(Me.BusinessContext, "Executing Add()")
        ' The new item comes from the base Add(). The CType throws if it is not a
        ' DRATATIXGiftCertificatesView.
        Return CType(MyBase.Add(),DRATATIXGiftCertificatesView) 
    End Function
    ''' <summary>
    ''' Remove only forwards to the base and adds typing and a log entry.
    ''' </summary>
    Public Overridable Overloads Sub Remove(ByVal Item As DRATATIXGiftCertificatesView)
        _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.DRATATIXGiftCertificatesView)")
        MyBase.Remove(Item)
    End Sub
    ''' <summary>
    ''' Initializes the schema for this Business Object. It creates all the PropertyInfo's, describing each property for use by
    ''' the SOA framework and other functionality
    ''' </summary>
    ''' <remarks>This method is called from the base.Schema(), the first time Schema() is accessed for this type</remarks>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        ' Parameters left empty or Nothing fall back to defaults: _List.FullName for the schema
        ' name and a fixed caption for the item caption.
        _logger.Debug("Entering InitializeSchema")
        'Configure the schema for this BO
        Dim objSchema As Milerel.API.Core.Schema = New Milerel.API.Core.Schema
        ' If the Full name is passed through parameter, then set the Schema name with that value
        If Not String.IsNullOrEmpty(strFullName) Then
            objSchema.Name = strFullName
        Else
            ' This branch needs _List, which is set in InitializeClass, so schema setup depends on
            ' class setup having run.
            objSchema.Name = _List.FullName
        End If
        ' If the Item Caption is passed through parameter, then set the Schema ItemCaption with that value
        If Not String.IsNullOrEmpty(strItemCaption) Then
            objSchema.ItemCaption = strItemCaption
        Else
            objSchema.ItemCaption = "CMT Y Gift Certificates View"
        End If
        ' The schema targets a view, as DatabaseObjectType marks below, and not a table.
        objSchema.TableName = "USR_Y_GIFT_CERTIFICATES_VW"
        objSchema.UsePrimarySearchGroup = True
        objSchema.DatabaseObjectType = Core.DatabaseObjectTypeEnum.View
        ' These four holders are reused for each property, and every block is added to objSchema
        ' before the holder is reassigned. The add must therefore stay right after its block.
        Dim tmpPropertyInfoDecimal As DecimalValuePropertyInfo
        Dim tmpPropertyInfoString As StringValuePropertyInfo
        Dim tmpPropertyInfoDate As DateValuePropertyInfo
        Dim tmpPropertyInfoBoolean As BooleanValuePropertyInfo
        '########################## Begin Properties Code Generator ##########################
        'DRATATIXGiftCertId 1
        tmpPropertyInfoDecimal = New DecimalValuePropertyInfo With {
                .Name = "DRATATIXGiftCertId",
                .ColumnName = "USR_GIFT_CERT_ID",
                .Type = GetType(Decimal),
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Cmt Gift Cert Id",
                .IsValueType = True,
                .KeyPosition = 1,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "numeric",
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
                .MinValue = -999999999999999999D,
                .MaxValue = 999999999999999999D
            }
        ' DRATATIXGiftCertId is key position 1. Like every numeric property here, it is bounded to
        ' plus or minus eighteen nines.
        objSchema.Add(tmpPropertyInfoDecimal)
        'DRATATIXGiftCertNumber 2
        tmpPropertyInfoString = New StringValuePropertyInfo With {
                .Name = "DRATATIXGiftCertNumber",
                .ColumnName = "USR_GIFT_CERT_NUMBER",
                .Type = GetType(String),
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Cmt Gift Cert Number",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 50
            }
        ' DRATATIXGiftCertNumber is not a key, and its length is limited to 0 to 50 characters.
        objSchema.Add(tmpPropertyInfoString)
        'DRATATIXMasterCustomerId 3
        tmpPropertyInfoString = New StringValuePropertyInfo With {
                .Name = "DRATATIXMasterCustomerId",
                .ColumnName = "USR_MASTER_CUSTOMER_ID",
                .Type = GetType(String),
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Cmt Master Customer Id",
                .IsValueType = True,
                .KeyPosition = 2,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CUSTOMER_ID",
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue),
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.ProperCase
            }
        ' DRATATIXMasterCustomerId is key position 2. Its MaxLength is read each time this schema
        ' is built, from the cached application parameter "CUS"/"CUSTOMER_ID_LENGTH" under a new
        ' BusinessContext, and CInt throws if that ParameterValue is not numeric. It is the only
        ' property here given ProperCase capitalization.
        objSchema.Add(tmpPropertyInfoString)
        'DRATATIXSubCustomerId 4
        tmpPropertyInfoDecimal = New DecimalValuePropertyInfo With {
                .Name = "DRATATIXSubCustomerId",
                .ColumnName = "USR_SUB_CUSTOMER_ID",
                .Type = GetType(Decimal),
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Cmt Sub Customer Id",
                .IsValueType = True,
                .KeyPosition = 3,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "numeric",
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
                .MinValue = -999999999999999999D,
                .MaxValue = 999999999999999999D
            }
        ' DRATATIXSubCustomerId is key position 3, the last of the three keys that Fill filters
        ' on.
        objSchema.Add(tmpPropertyInfoDecimal)
        'DRATATIXSaleOrderNumber 5
        tmpPropertyInfoString = New StringValuePropertyInfo With {
                .Name = "DRATATIXSaleOrderNumber",
                .ColumnName = "USR_SALE_ORDER_NO",
                .Type = GetType(String),
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Cmt Sale Order Number",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "ORDER_NO",
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 10
            }
        ' DRATATIXSaleOrderNumber uses TypeRef "ORDER_NO" with a fixed MaxLength of 10, unlike the
        ' customer id above, whose limit comes from a parameter.
        objSchema.Add(tmpPropertyInfoString)
        'DRATATIXSaleOrderLineNumber 6
        tmpPropertyInfoDecimal = New DecimalValuePropertyInfo With {
                .Name = "DRATATIXSaleOrderLineNumber",
                .ColumnName = "USR_SALE_ORDER_LINE_NO",
                .Type = GetType(Decimal),
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Cmt Sale Order Line Number",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "numeric",
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
                .MinValue = -999999999999999999D,
                .MaxValue = 999999999999999999D
            }
        ' DRATATIXSaleOrderLineNumber is stored as Decimal with the same bounds as the other
        ' numeric properties.
        objSchema.Add(tmpPropertyInfoDecimal)
        'DRATATIXGiftCertIssueDate 7
        tmpPropertyInfoDate = New DateValuePropertyInfo With {
                .Name = "DRATATIXGiftCertIssueDate",
                .ColumnName = "USR_GIFT_CERT_ISSUE_DATE",
                .Type = GetType(DateTime),
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Cmt Gift Cert Issue Date",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }
        ' The issue date property sets no Min or Max, so only the DateTime type constrains it.
        objSchema.Add(tmpPropertyInfoDate)
        'DRATATIXGiftCertExpiryDate 8
        tmpPropertyInfoDate = New DateValuePropertyInfo With {
                .Name = "DRATATIXGiftCertExpiryDate",
                .ColumnName = "USR_GIFT_CERT_EXPIRY_DATE",
                .Type = GetType(DateTime),
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Cmt Gift Cert Expiry Date",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }
        ' The expiry date has no schema rule tying it to the issue date.
        objSchema.Add(tmpPropertyInfoDate)
        'DRATATIXGiftCertAmount 9
        tmpPropertyInfoDecimal = New DecimalValuePropertyInfo With {
                .Name = "DRATATIXGiftCertAmount",
                .ColumnName = "USR_GIFT_CERT_AMOUNT",
                .Type = GetType(Decimal),
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Cmt Gift Cert Amount",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "numeric",
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
                .MinValue = -999999999999999999D,
                .MaxValue = 999999999999999999D
            }
        ' DRATATIXGiftCertAmount shares the eighteen-nines bounds, so a negative value passes
        ' these limits.
        objSchema.Add(tmpPropertyInfoDecimal)
        'DRATATIXPrintedFlag 10
        tmpPropertyInfoBoolean = New BooleanValuePropertyInfo With {
                .Name = "DRATATIXPrintedFlag",
                .ColumnName = "USR_PRINTED_FLAG",
                .Type = GetType(Boolean),
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Cmt Printed Flag",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }
        ' The printed flag maps a column with TypeRef "YES_NO" to a Boolean property.
        objSchema.Add(tmpPropertyInfoBoolean)
        'DRATATIXActiveFlag 11
        tmpPropertyInfoBoolean = New BooleanValuePropertyInfo With {
                .Name = "DRATATIXActiveFlag",
                .ColumnName = "USR_ACTIVE_FLAG",
                .Type = GetType(Boolean),
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Cmt Active Flag",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "YES_NO",
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }
        ' DRATATIXActiveFlag uses the same YES_NO-to-Boolean mapping as the printed flag.
        objSchema.Add(tmpPropertyInfoBoolean)
        'DRATATIXRedeemMasterCustomerId 12
        tmpPropertyInfoString = New StringValuePropertyInfo With {
                .Name = "DRATATIXRedeemMasterCustomerId",
                .ColumnName = "USR_REDEEM_MASTER_CUSTOMER_ID",
                .Type = GetType(String),
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Cmt Redeem Master Customer Id",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
                .MinLength = 0,
                .MaxLength = 12
            }
        ' DRATATIXRedeemMasterCustomerId has a fixed MaxLength of 12 and TypeRef "varchar",
        ' instead of the parameter-driven length and ProperCase rule of DRATATIXMasterCustomerId.
        objSchema.Add(tmpPropertyInfoString)
        'DRATATIXRedeemSubCustomerId 13
        tmpPropertyInfoDecimal = New DecimalValuePropertyInfo With {
                .Name = "DRATATIXRedeemSubCustomerId",
                .ColumnName = "USR_REDEEM_SUB_CUSTOMER_ID",
                .Type = GetType(Decimal),
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Cmt Redeem Sub Customer Id",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "numeric",
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
                .MinValue = -999999999999999999D,
                .MaxValue = 999999999999999999D
            }
        ' DRATATIXRedeemSubCustomerId pairs with the redeem master id but, unlike the owning ids,
        ' carries no key position.
        objSchema.Add(tmpPropertyInfoDecimal)
        'DRATATIXGiftRemainingValue 14
        tmpPropertyInfoDecimal = New DecimalValuePropertyInfo With {
                .Name = "DRATATIXGiftRemainingValue",
                .ColumnName = "USR_GIFT_REMAINING_VALUE",
                .Type = GetType(Decimal),
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                .Caption = "Cmt Gift Remaining Value",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "numeric",
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
                .MinValue = -999999999999999999D,
                .MaxValue = 999999999999999999D
            }
        ' DRATATIXGiftRemainingValue is the fourteenth and last property. After it is added, the
        ' finished schema is registered in Me.Schemas.
        objSchema.Add(tmpPropertyInfoDecimal)
        '########################## End Properties Code Generator ##########################
        Me.Schemas.Add(objSchema)
        'Entity Specific Code start here
        'Entity Specific Code end here
        _logger.Debug("Exiting InitializeSchema")
    End Sub
    ''' <summary>
    ''' Being Shared, this can be called without an instance, for example by binding code that needs
    ''' the columns before any row exists.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        ' Descriptors are taken from the type that GetAPITypeForInterface returns for the item,
        ' not from DRATATIXGiftCertificatesView itself.
        Dim boType As Type = App.GetAPITypeForInterface(GetType(DRATATIXGiftCertificatesView))
        ' FlattenHierarchy lets a public static PropertyDescriptors method declared on a base of
        ' boType be found too.
        Dim propInfo As Reflection.MethodInfo = boType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
        ' When boType defines no such method, the descriptors come from
        ' TypeDescriptor.GetProperties over boType's public properties.
        If (propInfo Is Nothing) Then
            Return TypeDescriptor.GetProperties(boType)
        Else
            ' The method is invoked with no target and no arguments, because it is looked up as
            ' static and taken to be parameterless. If it declares parameters, Invoke throws
            ' TargetParameterCountException, and a return value of another type makes CType throw.
            Return CType(propInfo.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function

End Class
End Namespace
