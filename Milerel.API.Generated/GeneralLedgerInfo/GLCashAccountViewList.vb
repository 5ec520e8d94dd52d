' Provides a typed collection of GLCashAccountView rows over BusinessObjectCollection, backed by
' the FGL_CASH_ACCOUNT_VW database view. InitializeClass sets the collection name and namespace,
' and records the declared list and item types along with the API types that App maps them to.
' InitializeSchema then uses the list type's full name to build a Schema with one entry per view
' column and registers it in Schemas. The remaining members wrap base-class calls, log each one,
' and cast the results to the view types. Find and FindAll run their predicate over the result of
' Expand() rather than over the items already held.
Imports System.Reflection
Imports System.Runtime.Serialization

Imports Milerel.API.Core.BOUtils

Imports Milerel.API.Core

Namespace GeneralLedgerInfo

''' <summary>
''' Serializable goes together with the SerializationInfo constructor below, and Bindable and
''' ListBindable mark the list for component-model data binding.
''' </summary>
<Serializable()> _
<System.ComponentModel.Description("GLCashAccountViewList")> _
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class GLCashAccountViewList
    Inherits BusinessObjectCollection
	
	''' <summary>
	''' One shared logger serves every instance; InitializeClass and InitializeSchema log without
	''' BusinessContext, while the public wrappers pass it.
	''' </summary>
	Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()
	
	''' <summary>
	''' With no explicit MyBase.New call, Visual Basic implicitly runs the base class's
	''' parameterless constructor.
	''' </summary>
	Public Sub New()
    End Sub

    ''' <summary>
    ''' The user, organization and organization-unit identifiers are passed straight to the base
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Builds the list as a named member of an owning business object.
    ''' </summary>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        MyBase.New(Name, ParentObject)
    End Sub

	''' <summary>
	''' Deserialization entry point; it hands the stored SerializationInfo to the base so the base
	''' restores its own state.
	''' </summary>
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' The default name is applied only when Name is empty, so a name that is already set is kept.
    ''' </summary>
    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")
        If Me.Name.Length = 0 Then
            Me.Name = "GLCashAccountViewList"
        End If
        MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.GeneralLedgerInfo
        ' _List and _Item hold the declared types, and _ListType and _ItemType hold the types App
        ' resolves for them. InitializeSchema later reads _List.FullName as its default schema
        ' name.
        _List = GetType(GeneralLedgerInfo.GLCashAccountViewList)
        _ListType = App.GetAPITypeForInterface(_List)
        _Item = GetType(GeneralLedgerInfo.GLCashAccountView)
        _ItemType = App.GetAPITypeForInterface(_Item)
        _logger.Debug("Exiting InitializeClass()")
    End Sub

    ''' <summary>
    ''' Out-of-range indexes return Nothing rather than throwing. For example, with Count 3, indexes
    ''' 0 to 2 return items, while 3 or -1 return Nothing.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As GLCashAccountView
        Get
            If nIndex >= 0 And nIndex < Me.Count Then
                Return CType(MyBase.Item(nIndex), GLCashAccountView)
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' A null predicate is rejected before any query runs. Otherwise the first item from Expand()
    ''' that matches is returned, or Nothing when none does.
    ''' </summary>
    Public Function Find(ByVal Match As Predicate(Of GLCashAccountView)) As GLCashAccountView
		_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of GLCashAccountView))")
		If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If
		' FirstOrDefault stops at the first match, so the predicate is not evaluated on later
		' items.
		Return (From obj As GLCashAccountView In Expand() Where Match(obj)).FirstOrDefault()
    End Function


    ''' <summary>
    ''' Returns a new List that is empty when nothing matches. Later changes to that List do not add
    ''' to or remove from this collection.
    ''' </summary>
    Public Function FindAll(ByVal Match As Predicate(Of GLCashAccountView)) As List(Of GLCashAccountView)
		_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of GLCashAccountView))")
		If Match Is Nothing Then
			Throw New ArgumentNullException("Match")
		End If
		Return (From obj As GLCashAccountView In Expand() Where Match(obj)).ToList()
    End Function

    ''' <summary>
    ''' Shadows the base Expand so callers get the typed list; the base result is converted to
    ''' GLCashAccountViewList on return.
    ''' </summary>
    Public Shadows Function Expand() As GLCashAccountViewList
		_logger.Debug(BusinessContext, "Executing Expand()")
        Return MyBase.Expand()
    End Function

    ''' <summary>
    ''' Passes the given Filter to the base Expand and converts the result to the typed list.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter) As GLCashAccountViewList
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
		Return MyBase.Expand(newFilter)
    End Function

    ''' <summary>
    ''' The append flag is passed through unchanged to the base overload.
    ''' </summary>
    Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As GLCashAccountViewList
		_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
		Return MyBase.Expand(newFilter, append)
    End Function

    ''' <summary>
    ''' Filter.Reset() runs before MyBase.Fill(), so the fill uses the Filter in its reset state
    ''' rather than whatever criteria were last set on it.
    ''' </summary>
    Public Overridable Sub Fill()
		_logger.Debug(BusinessContext, "Executing Fill()")
		Filter.Reset()
        MyBase.Fill()
    End Sub

	''' <summary>
	''' The cast to BusinessObject selects the base Add overload instead of calling this one again.
	''' The returned index is Count - 1; for example, if Count is 5 after the add, the result is 4.
	''' </summary>
	Public Overridable Overloads Function Add(ByVal Item As GeneralLedgerInfo.GLCashAccountView) As Integer
		_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As GeneralLedgerInfo.GLCashAccountView)")
		Me.Add(CType(Item, BusinessObject))
		Return Me.Count - 1
	End Function

	''' <summary>
	''' The base creates the new item, and the result is converted to GLCashAccountView.
	''' </summary>
	Public Overridable Overloads Function Add() As GLCashAccountView
		_logger.Debug(BusinessContext, "Executing Add()")
		Return MyBase.Add()
	End Function
	
    ''' <summary>
    ''' Casts to BusinessObject so that the base Remove handles the item.
    ''' </summary>
    Public Overridable Shadows Sub Remove(ByVal Item As GeneralLedgerInfo.GLCashAccountView)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As GeneralLedgerInfo.GLCashAccountView)")
        MyBase.Remove(CType(Item, BusinessObject))
    End Sub

    ''' <summary>
    ''' Either argument may be omitted or empty. The name then falls back to _List.FullName, which
    ''' requires InitializeClass to have set _List, and the caption falls back to "GL Cash Account
    ''' View".
    ''' </summary>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")
        Dim schemaGLCashAccountViewListBase As New Schema
        If Not String.IsNullOrEmpty(strFullName) Then
            schemaGLCashAccountViewListBase.Name = strFullName
        Else
            schemaGLCashAccountViewListBase.Name = _List.FullName
        End If
        If Not String.IsNullOrEmpty(strItemCaption) Then
            schemaGLCashAccountViewListBase.ItemCaption = strItemCaption
        Else
            schemaGLCashAccountViewListBase.ItemCaption = "GL Cash Account View"
        End If
        ' TableName and DatabaseObjectType together point the schema at a database view rather
        ' than a table.
        schemaGLCashAccountViewListBase.TableName = "FGL_CASH_ACCOUNT_VW"
        schemaGLCashAccountViewListBase.UsePrimarySearchGroup = True
        schemaGLCashAccountViewListBase.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.View
        ' ActiveFlag maps the YES_NO column ACTIVE_FLAG to a Boolean that defaults to True.
        Dim propActiveFlag As New Milerel.API.Core.BooleanValuePropertyInfo() With {
            .Name = "ActiveFlag",
            .ColumnName = "ACTIVE_FLAG",
            .Type = GetType(Boolean),
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Active Flag",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "YES_NO",
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
            .DefaultValue = True
        }
        schemaGLCashAccountViewListBase.Add(propActiveFlag)
        ' DebitAccount is the first required column here and, unlike the free-text columns below,
        ' is limited to 32 characters.
        Dim propDebitAccount As New Milerel.API.Core.StringValuePropertyInfo() With {
            .Name = "DebitAccount",
            .ColumnName = "DEBIT_ACCOUNT",
            .Type = GetType(String),
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Debit Account",
            .IsValueType = True,
            .IsRequired = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "ACCOUNT_NO",
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 32
        }
        schemaGLCashAccountViewListBase.Add(propDebitAccount)
        ' The description, company number and merchant id columns are typed as varchar, with a
        ' maximum length of 8000.
        Dim propDebitAccountDescription As New Milerel.API.Core.StringValuePropertyInfo() With {
            .Name = "DebitAccountDescription",
            .ColumnName = "DEBIT_ACCOUNT_DESCR",
            .Type = GetType(String),
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Debit Account Description",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "varchar",
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 8000
        }
        schemaGLCashAccountViewListBase.Add(propDebitAccountDescription)
        Dim propDebitCompanyNumber As New Milerel.API.Core.StringValuePropertyInfo() With {
            .Name = "DebitCompanyNumber",
            .ColumnName = "DEBIT_COMPANY_NUMBER",
            .Type = GetType(String),
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Debit Company Number",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "varchar",
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 8000
        }
        schemaGLCashAccountViewListBase.Add(propDebitCompanyNumber)
        ' DefaultFlag defaults to False, whereas ActiveFlag and DefaultForWebFlag default to True.
        Dim propDefaultFlag As New Milerel.API.Core.BooleanValuePropertyInfo() With {
            .Name = "DefaultFlag",
            .ColumnName = "DEFAULT_FLAG",
            .Type = GetType(Boolean),
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Default Flag",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "YES_NO",
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
            .DefaultValue = False
        }
        schemaGLCashAccountViewListBase.Add(propDefaultFlag)
        Dim propDefaultForWebFlag As New Milerel.API.Core.BooleanValuePropertyInfo() With {
            .Name = "DefaultForWebFlag",
            .ColumnName = "DEFAULT_FOR_WEB_FLAG",
            .Type = GetType(Boolean),
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Default For Web Flag",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "YES_NO",
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
            .DefaultValue = True
        }
        schemaGLCashAccountViewListBase.Add(propDefaultForWebFlag)
        Dim propMerchantId As New Milerel.API.Core.StringValuePropertyInfo() With {
            .Name = "MerchantId",
            .ColumnName = "MERCHANT_ID",
            .Type = GetType(String),
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Merchant Id",
            .IsValueType = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "varchar",
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 8000
        }
        schemaGLCashAccountViewListBase.Add(propMerchantId)
        ' OrganizationId and OrganizationUnitId are both required, use the ORG type reference, and
        ' allow at most 8 characters.
        Dim propOrganizationId As New Milerel.API.Core.StringValuePropertyInfo() With {
            .Name = "OrganizationId",
            .ColumnName = "ORG_ID",
            .Type = GetType(String),
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Organization Id",
            .IsValueType = True,
            .IsRequired = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "ORG",
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 8
        }
        schemaGLCashAccountViewListBase.Add(propOrganizationId)
        Dim propOrganizationUnitId As New Milerel.API.Core.StringValuePropertyInfo() With {
            .Name = "OrganizationUnitId",
            .ColumnName = "ORG_UNIT_ID",
            .Type = GetType(String),
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
            .Caption = "Organization Unit Id",
            .IsValueType = True,
            .IsRequired = True,
            .IsNumberGeneratedUpfront = False,
            .Unicode = False,
            .TypeRef = "ORG",
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
            .MinLength = 0,
            .MaxLength = 8
        }
        schemaGLCashAccountViewListBase.Add(propOrganizationUnitId)
        ' ReceiptTypeCode is a code property whose valid values come from the list lookup named
        ' ReceiptCodeListLookup.
        Dim propReceiptTypeCode As New Milerel.API.Core.CodePropertyInfo() With {
            .LookupType = LookupEnums.LookupConfigType.List,
            .LookupName = "ReceiptCodeListLookup",
            .Name = "ReceiptTypeCode",
            .ColumnName = "RECEIPT_TYPE_CODE",
            .Type = GetType(String),
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code,
            .Caption = "Receipt Type Code",
            .IsValueType = True,
            .IsRequired = True,
            .Unicode = False,
            .TypeRef = "CODE_CODE",
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        }
        ' These parameters tie the lookup to this row's ORG_ID and ORG_UNIT_ID columns, through
        ' the OrganizationId and OrganizationUnitId properties defined above.
        propReceiptTypeCode.Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
        propReceiptTypeCode.Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
        schemaGLCashAccountViewListBase.Add(propReceiptTypeCode)
        ' The schema is registered only after every property has been added to it.
        Me.Schemas.Add(schemaGLCashAccountViewListBase)
        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ' Declare PropertyDescriptors static method
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
        ' Resolves the item's API type in the same way InitializeClass resolves _ItemType.
        Dim objectType As Type = [Global].App.GetAPITypeForInterface(GetType(Global.Milerel.API.Generated.GeneralLedgerInfo.GLCashAccountView))
        ' FlattenHierarchy lets the search also find a public static PropertyDescriptors method
        ' that the resolved type inherits.
        Dim methodInfo As Reflection.MethodInfo = objectType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)
        If methodInfo Is Nothing Then
            ' If no such method exists, the descriptors come from the component model's view of
            ' the resolved type.
            Return System.ComponentModel.TypeDescriptor.GetProperties(objectType)
        Else
            ' The static method is invoked with no instance and no arguments. DirectCast throws if
            ' the return value is not a PropertyDescriptorCollection.
            Return DirectCast(methodInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End If
    End Function


End Class
End Namespace
