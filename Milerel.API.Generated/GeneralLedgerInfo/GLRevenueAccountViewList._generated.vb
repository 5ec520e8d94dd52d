' Supplies the data-access half of the revenue account view list: a filtered Fill, typed Add and
' Remove wrappers, the schema that maps each item property to a column of the
' FGL_REVENUE_ACCOUNT_VW view, and a lookup of property descriptors for the item type. Fill clears
' the shared Filter, loads it with the five key values, and then runs the parameterless Fill, so
' the filter is populated before that call. InitializeSchema builds one Schema and registers it on
' Schemas. When no name is given, the schema name falls back to the list type stored in _List by
' InitializeClass. PropertyDescriptors works on the concrete type resolved for the item interface
' rather than on the interface itself.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Security.Permissions
Imports System.Data.SqlTypes
Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports MilerelAPI = Milerel.API.Generated
Imports TIMSS
Imports TIMSS.Enumerations

Namespace GeneralLedgerInfo

	Partial Public Class GLRevenueAccountViewList
	
		#Region " Generated Properties and Methods "

    '/// <summary>
    '/// Fills the object from the database using the specified filter criteria.
    '/// </summary>
    '/// <param name="OrganizationId">Organization Id</param>
    '/// <param name="OrganizationUnitId">Organization Unit Id</param>
    '/// <param name="Subsystem">Subsystem</param>
    '/// <param name="RevenueAccount">Revenue Account</param>
    '/// <param name="DeferredAccount">Deferred Account</param>
    Public Overridable Overloads Sub Fill(ByVal OrganizationId As String _
          , ByVal OrganizationUnitId As String _
          , ByVal Subsystem As String _
          , ByVal RevenueAccount As String _
          , ByVal DeferredAccount As String)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal Subsystem As String,ByVal RevenueAccount As String,ByVal DeferredAccount As String)")
        ' Reset comes first so that criteria left from an earlier call do not combine with the new
        ' values.
        Filter.Reset()
        ' The five values are added in the same order as KeyPosition 1 through 5 in
        ' InitializeSchema (OrganizationId, OrganizationUnitId, Subsystem, RevenueAccount,
        ' DeferredAccount), so one call names the complete composite key.
        Filter.Add("OrganizationId", OrganizationId)
        Filter.Add("OrganizationUnitId", OrganizationUnitId)
        Filter.Add("Subsystem", Subsystem)
        Filter.Add("RevenueAccount", RevenueAccount)
        Filter.Add("DeferredAccount", DeferredAccount)
        ' Runs the inherited parameterless Fill with the filter just built. Arguments are passed
        ' through unchecked, including Nothing or empty strings.
        Me.Fill()
    End Sub

		''' <summary>
		''' Add a new item to the list
    ''' </summary>
		''' <param name="Item">GeneralLedgerInfo.GLRevenueAccountView to be added to the list.</param>
		''' <returns>The index of the newly added object in the collection</returns>
		Public Overridable Shadows Function Add(ByVal Item As GLRevenueAccountView) As Integer
      _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As GeneralLedgerInfo.GLRevenueAccountView)")
      MyBase.Add(Item)
      ' The index is derived from the count after adding, which holds only if the item lands at
      ' the end. For example, adding to a list of three items gives Count 4 and returns 3.
      Return MyBase.Count - 1
    End Function

		''' <summary>
		''' Add a new item to the list
    ''' </summary>
		Public Overridable Shadows Function Add() As GLRevenueAccountView
      _logger.Debug(BusinessContext, "Executing Add()")
			' The base class creates the new item. DirectCast raises InvalidCastException if that
			' object is not a GLRevenueAccountView.
			Return DirectCast(MyBase.Add(), GLRevenueAccountView)
		End Function

		''' <summary>
		''' Remove an item from the list
    ''' </summary>
		''' <param name="Item">GeneralLedgerInfo.GLRevenueAccountView to be removed from the list.</param>
		Public Overridable Sub Remove(ByVal Item As GLRevenueAccountView)
      _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As GeneralLedgerInfo.GLRevenueAccountView)")
      ' Delegates straight to the base collection, with no existence check here.
      MyBase.Remove(Item)
		End Sub
		
		''' <summary>
		''' Override InitializeSchema to add the schema to the collection
		''' </summary>
    ''' <param name="strFullName">optional param.</param>
    ''' <param name="strItemCaption">optional param.</param>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
      _logger.Debug("Entering InitializeSchema")
      Dim objSchema As Schema = New Schema

      ' An empty or Nothing argument selects the default, so the schema is named after the list
      ' type's full name. This reads _List, which InitializeClass sets.
      If Not String.IsNullOrEmpty(strFullName) Then
        objSchema.Name = strFullName
      Else
        objSchema.Name = Me._List.FullName
      End If

      ' Same fallback rule for the caption: empty or Nothing yields the fixed text below.
      If Not String.IsNullOrEmpty(strItemCaption) Then
        objSchema.ItemCaption = strItemCaption
      Else
        objSchema.ItemCaption = "GL Revenue Account View"
      End If

      'Set schema properties
      objSchema.TableName = "FGL_REVENUE_ACCOUNT_VW"
      objSchema.UsePrimarySearchGroup = True
      ' The schema is marked as describing a database view rather than a table.
      objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.View

      ' Properties are registered in alphabetical order of Name, while key order is carried
      ' separately by KeyPosition. ActiveFlag has no KeyPosition or IsRequired and defaults to
      ' True.
      Dim errProperty As BooleanValuePropertyInfo = New BooleanValuePropertyInfo()
      With errProperty
        .Name = "ActiveFlag"
        .ColumnName = "ACTIVE_FLAG"
        .Type = GetType(Boolean)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Active Flag"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "YES_NO"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
        .DefaultValue = True
      End With
      objSchema.Add(errProperty)

      ' DeferredAccount is required and is key part 5, the last. Its 32-character limit and
      ' ACCOUNT_NO type reference match RevenueAccount.
      Dim strProperty As StringValuePropertyInfo = New StringValuePropertyInfo()
      With strProperty
        .Name = "DeferredAccount"
        .ColumnName = "DEFERRED_ACCOUNT"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Deferred Account"
        .IsValueType = True
        .IsRequired = True
        .KeyPosition = 5
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ACCOUNT_NO"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
        .MinLength = 0
        .MaxLength = 32
      End With
      objSchema.Add(strProperty)

      ' The description and company number properties set neither IsRequired nor KeyPosition, so
      ' they are plain data columns. All four share the varchar type reference and the
      ' 8000-character limit.
      Dim strProperty1 As StringValuePropertyInfo = New StringValuePropertyInfo()
      With strProperty1
        .Name = "DefinitionAccountDescription"
        .ColumnName = "DEF_ACCOUNT_DESCR"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Definition Account Description"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(strProperty1)

      Dim strProperty2 As StringValuePropertyInfo = New StringValuePropertyInfo()
      With strProperty2
        .Name = "DefinitionCompanyNumber"
        .ColumnName = "DEF_COMPANY_NUMBER"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Definition Company Number"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(strProperty2)

      ' OrganizationId and OrganizationUnitId are required key parts 1 and 2, each capped at 8
      ' characters with the ORG type reference.
      Dim strProperty3 As StringValuePropertyInfo = New StringValuePropertyInfo()
      With strProperty3
        .Name = "OrganizationId"
        .ColumnName = "ORG_ID"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Organization Id"
        .IsValueType = True
        .IsRequired = True
        .KeyPosition = 1
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORG"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
        .MinLength = 0
        .MaxLength = 8
      End With
      objSchema.Add(strProperty3)

      Dim strProperty4 As StringValuePropertyInfo = New StringValuePropertyInfo()
      With strProperty4
        .Name = "OrganizationUnitId"
        .ColumnName = "ORG_UNIT_ID"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Organization Unit Id"
        .IsValueType = True
        .IsRequired = True
        .KeyPosition = 2
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ORG"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
        .MinLength = 0
        .MaxLength = 8
      End With
      objSchema.Add(strProperty4)

      Dim strProperty5 As StringValuePropertyInfo = New StringValuePropertyInfo()
      With strProperty5
        .Name = "RevAccountDescription"
        .ColumnName = "REV_ACCOUNT_DESCR"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Rev Account Description"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(strProperty5)

      Dim strProperty6 As StringValuePropertyInfo = New StringValuePropertyInfo()
      With strProperty6
        .Name = "RevCompanyNumber"
        .ColumnName = "REV_COMPANY_NUMBER"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Rev Company Number"
        .IsValueType = True
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "varchar"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
        .MinLength = 0
        .MaxLength = 8000
      End With
      objSchema.Add(strProperty6)

      Dim strProperty7 As StringValuePropertyInfo = New StringValuePropertyInfo()
      With strProperty7
        .Name = "RevenueAccount"
        .ColumnName = "REVENUE_ACCOUNT"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Revenue Account"
        .IsValueType = True
        .IsRequired = True
        .KeyPosition = 4
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "ACCOUNT_NO"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
        .MinLength = 0
        .MaxLength = 32
      End With
      objSchema.Add(strProperty7)

      ' Subsystem is required key part 3 and, at 4 characters, is the shortest key column.
      Dim strProperty8 As StringValuePropertyInfo = New StringValuePropertyInfo()
      With strProperty8
        .Name = "Subsystem"
        .ColumnName = "SUBSYSTEM"
        .Type = GetType(String)
        .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
        .Caption = "Subsystem"
        .IsValueType = True
        .IsRequired = True
        .KeyPosition = 3
        .IsNumberGeneratedUpfront = False
        .Unicode = False
        .TypeRef = "SUBSYSTEM_CODE"
        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
        .MinLength = 0
        .MaxLength = 4
      End With
      objSchema.Add(strProperty8)

      ' The schema is registered only after all ten properties have been added to it.
      Me.Schemas.Add(objSchema)
      _logger.Debug("Exiting InitializeSchema")
		End Sub

    ''' <summary>
    ''' Returns a collection of descriptors for the properties of the item type.
    ''' </summary>
    ''' <returns>PropertyDescriptorCollection containing all of the properties for the object.</returns>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
      ' Resolves the concrete API type registered for the item interface, so the descriptors
      ' describe that type.
      Dim _classType As Type = [Global].App.GetAPITypeForInterface(GetType(GLRevenueAccountView))
      ' Combining Static, Public and FlattenHierarchy also finds a public shared
      ' PropertyDescriptors method declared on a base class of the resolved type.
      Dim _method As Reflection.MethodInfo = _
        _classType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy Or Reflection.BindingFlags.Public)
      If (_method Is Nothing) Then
        ' When no such method exists, standard component-model reflection over the resolved type
        ' supplies the descriptors.
        Return TypeDescriptor.GetProperties(_classType)
      Else
        ' The target is Nothing because the method is shared, and no arguments are passed. CType
        ' throws if the result is not a PropertyDescriptorCollection.
        Return CType(_method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
      End If
    End Function
			#End Region


	End Class
End Namespace
