' Defines a bindable, serializable collection of GL revenue account pairs that maps to the
' FGL_REVENUE_ACCOUNT_PAIR table. InitializeClass records the list and item types, and
' InitializeSchema builds the column map that the base collection works from. That map includes a
' five-column key: organization, org unit, subsystem, revenue account and deferred account.
' Callers load rows by setting Filter themselves or by passing the five key values to Fill. They
' then query the rows through the index, Find or FindAll, and the last two read from Expand. Add,
' Remove and Expand log each call and hand it to the base collection with the item or list type
' narrowed.
Imports Milerel.API.Core

Namespace GeneralLedgerInfo

	<Serializable(), _
	ComponentModel.Description("GLRevenueAccountPairs"), _
	ComponentModel.Bindable(True), _
	ComponentModel.ListBindable(True) _
	> _
	Public Class GLRevenueAccountPairs
		Inherits Milerel.API.Core.BusinessObjectCollection

		''' <summary>
		''' One shared logger serves every instance of this collection, so debug output from all of
		''' them goes to the same class logger.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Forwards the user and organization context to the base collection unchanged; no filter
		''' or schema work happens here.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Creates the collection under a caller-chosen name and parent object; InitializeClass
		''' keeps that name because it only fills in a default when Name is empty.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As Core.BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Deserialization constructor that lets a serialized collection be rebuilt by handing the
		''' stored state to the base collection's matching constructor.
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' Sets the type information the base collection reads later. InitializeSchema builds the
		''' schema name from _List, so _List must be set before a schema is built without a full
		''' name. Otherwise _List.FullName would be evaluated on Nothing and throw.
		''' </summary>
		Protected Overrides Sub InitializeClass()
      _logger.Debug("Entering InitializeClass()")
      If Me.Name.Length = 0 Then Me.Name = "GLRevenueAccountPairs"
      Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.GeneralLedgerInfo
      _List = GetType(GLRevenueAccountPairs)
      ' _ListType and _ItemType come from GetAPITypeForInterface rather than from the declared
      ' types, so they hold whatever concrete type that lookup returns for each declared type.
      _ListType = GetAPITypeForInterface(_List)
      _Item = GetType(GLRevenueAccountPair)
      _ItemType = GetAPITypeForInterface(_Item)
      _logger.Debug("Exiting InitializeClass()")
    End Sub

		''' <summary>
		''' Bounds-checked indexer that returns Nothing instead of throwing. For example, with three
		''' items, indexes 0 to 2 return items, while 3 or -1 return Nothing. Callers must test for
		''' Nothing rather than catch an exception.
		''' </summary>
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As GLRevenueAccountPair
			Get
        If nIndex >= 0 And nIndex < MyBase.Count Then
          Return MyBase.Item(nIndex)
        Else
          Return Nothing
        End If
      End Get
		End Property

		''' <summary>
		''' Returns the first item for which the predicate is true, or Nothing when none matches or
		''' the collection is empty. A null predicate throws ArgumentNullException before Expand is
		''' called.
		''' </summary>
		Public Overloads Function Find(ByVal [Match] As Predicate(Of GLRevenueAccountPair)) As GLRevenueAccountPair
      _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of GLRevenueAccountPair))")
			Dim retVal As GLRevenueAccountPair
      If [Match] Is Nothing Then Throw New ArgumentNullException("Match")
      ' The query runs over the result of Expand rather than over the raw list, so it sees
      ' whatever set Expand produces. Each item is passed to the predicate and then cast to
      ' GLRevenueAccountPair.
      retVal = (From obj As BusinessObject In Expand() Where [Match](obj) Select CType(obj, GLRevenueAccountPair)).FirstOrDefault
			Return retVal
		End Function

		''' <summary>
		''' Returns every item that matches the predicate, in Expand order. An empty match gives an
		''' empty list, never Nothing, because ToList always builds a list.
		''' </summary>
		Public Overloads Function FindAll(ByVal [Match] As Predicate(Of GLRevenueAccountPair)) As System.Collections.Generic.List(Of GLRevenueAccountPair)
      _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of GLRevenueAccountPair))")
			Dim retval As System.Collections.Generic.List(Of GLRevenueAccountPair)
      If [Match] Is Nothing Then Throw New ArgumentNullException("Match")
      retval = (From obj As BusinessObject In Expand() Where [Match](obj) Select CType(obj, GLRevenueAccountPair)).ToList
			Return retval
		End Function

		''' <summary>
		''' The three Expand overloads shadow the base versions only to give the result the
		''' GLRevenueAccountPairs type, so callers avoid a cast. Each one logs the call and passes
		''' its arguments through unchanged.
		''' </summary>
		Public Shadows Function Expand() As GLRevenueAccountPairs
      _logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return MyBase.Expand()
		End Function

		Public Shadows Function Expand(ByVal newFilter As Core.Filter) As GLRevenueAccountPairs
      _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return MyBase.Expand(newFilter)
		End Function

		Public Shadows Function Expand(ByVal newFilter As Core.Filter, ByVal append As Boolean) As GLRevenueAccountPairs
      _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return MyBase.Expand(newFilter, append)
		End Function

		''' <summary>
		''' Loads the rows that match all five key columns. The parameters line up with key
		''' positions 1 to 5 in the schema: organization, org unit, subsystem, revenue account and
		''' deferred account.
		''' </summary>
		Public Overloads Overridable Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal Subsystem As String, ByVal RevenueAccount As String, ByVal DeferredAccount As String)
      _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String," & _
                                        "ByVal OrganizationUnitId As String," & _
                                        "ByVal Subsystem As String," & _
                                        "ByVal RevenueAccount As String," & _
                                        "ByVal DeferredAccount As String)")
			' Reset clears any earlier criteria first. Without it, conditions from a previous Fill
			' or from caller-set filters would combine with the new ones and narrow the result.
			Me.Filter.Reset()
			Me.Filter.Add("OrganizationId", OrganizationId)
			Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
			Me.Filter.Add("Subsystem", Subsystem)
			Me.Filter.Add("RevenueAccount", RevenueAccount)
			Me.Filter.Add("DeferredAccount", DeferredAccount)
			' The parameterless base Fill runs the query with the filter just built, so the five
			' Add calls must come before it.
			Me.Fill()
		End Sub

		''' <summary>
		''' Adds an existing item and returns Count - 1 after the base Add. For example, if the base
		''' call appends to a list of two, the result is 2, the new item's position.
		''' </summary>
		Public Overridable Overloads Function Add(ByVal Item As GLRevenueAccountPair) As Integer
      _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As GeneralLedgerInfo.GLRevenueAccountPair)")
      MyBase.Add(Item)
      Return MyBase.Count - 1
		End Function

		''' <summary>
		''' Asks the base collection to create and add a new item, and returns it typed as
		''' GLRevenueAccountPair.
		''' </summary>
		Public Overridable Overloads Function Add() As GLRevenueAccountPair
      _logger.Debug(Me.BusinessContext, "Executing Add()")
      Return MyBase.Add()
		End Function

		Public Overridable Overloads Sub Remove(ByVal Item As GLRevenueAccountPair)
      _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As GeneralLedgerInfo.GLRevenueAccountPair)")
      MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' Builds the single schema for this collection and registers it in Schemas. Each column
		''' entry sets the property name, database column, CLR type, caption and type reference. The
		''' key columns also get IsRequired and a KeyPosition.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
      _logger.Debug("Entering InitializeSchema")
			Dim schema As Core.Schema = New Core.Schema
      ' A non-empty argument overrides the defaults. An empty string and Nothing both fall back,
      ' to the list type's full name for Name and to the fixed caption for ItemCaption.
      If Not String.IsNullOrEmpty(strFullName) Then
        schema.Name = strFullName
      Else
        schema.Name = Me._List.FullName
      End If
      If Not String.IsNullOrEmpty(strItemCaption) Then
        schema.ItemCaption = strItemCaption
      Else
				schema.ItemCaption = "GL Revenue Account Pair"
      End If
      schema.TableName = "FGL_REVENUE_ACCOUNT_PAIR"
			schema.UsePrimarySearchGroup = True
      schema.DatabaseObjectType = Core.DatabaseObjectTypeEnum.Table

				' ActiveFlag is the only property here with a DefaultValue; it is True.
				Dim ActiveFlagProperty As Core.BooleanValuePropertyInfo = New Core.BooleanValuePropertyInfo
				With ActiveFlagProperty
					.Name = "ActiveFlag"
					.ColumnName = "ACTIVE_FLAG"
					.Type = GetType(System.Boolean)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Active"
					.IsValueType = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.DefaultValue = True
				End With
				schema.Add(ActiveFlagProperty)

				Dim AddedByProperty As Core.StringValuePropertyInfo = New Core.StringValuePropertyInfo
				With AddedByProperty
					.Name = "AddedBy"
					.ColumnName = "ADDOPER"
					.Type = GetType(System.String)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Added by"
					.IsValueType = True
					.IsRequired = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "USER_ID"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					' AddedBy and ChangedBy share the USER_ID type reference and a 20-character
					' limit. Only AddedBy is marked required.
					.MaxLength = 20
				End With
				schema.Add(AddedByProperty)

				Dim AddedOnProperty As Core.DateValuePropertyInfo = New Core.DateValuePropertyInfo
				With AddedOnProperty
					.Name = "AddedOn"
					.ColumnName = "ADDDATE"
					.Type = GetType(System.DateTime)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Added on"
					.IsValueType = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "datetime"
          .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				End With
				schema.Add(AddedOnProperty)

				Dim ChangedByProperty As Core.StringValuePropertyInfo = New Core.StringValuePropertyInfo
				With ChangedByProperty
					.Name = "ChangedBy"
					.ColumnName = "MODOPER"
					.Type = GetType(System.String)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Modified by"
					.IsValueType = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "USER_ID"
          .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.MaxLength = 20
				End With
				schema.Add(ChangedByProperty)

				Dim ChangedOnProperty As Core.DateValuePropertyInfo = New Core.DateValuePropertyInfo
				With ChangedOnProperty
					.Name = "ChangedOn"
					.ColumnName = "MODDATE"
					.Type = GetType(System.DateTime)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Modified on"
					.IsValueType = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "datetime"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				End With
				schema.Add(ChangedOnProperty)

				' The concurrency value is stored as Int64 and limited to the range 0 to
				' 999999999999, which is twelve nines.
				Dim ConcurrencyIdProperty As Core.LongValuePropertyInfo = New Core.LongValuePropertyInfo
				With ConcurrencyIdProperty
					.Name = "ConcurrencyId"
					.ColumnName = "CONCURRENCY_ID"
					.Type = GetType(System.Int64)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Concurrency ID"
					.IsValueType = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "CONCURRENCY_ID"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.MinValue = 0
					.MaxValue = 999999999999
				End With
				schema.Add(ConcurrencyIdProperty)

				' DeferredAccount is the last key part, position 5. RevenueAccount, further down,
				' is position 4. Both use the ACCOUNT_NO type reference and have no MaxLength set.
				Dim DeferredAccountProperty As Core.StringValuePropertyInfo = New Core.StringValuePropertyInfo
				With DeferredAccountProperty
					.Name = "DeferredAccount"
					.ColumnName = "DEFERRED_ACCOUNT"
					.Type = GetType(System.String)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Deferred Account"
					.IsValueType = True
					.IsRequired = True
					.KeyPosition = 5
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "ACCOUNT_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				End With
				schema.Add(DeferredAccountProperty)

				' OrganizationId and OrganizationUnitId take key positions 1 and 2. Both use the
				' ORG type reference and an 8-character limit.
				Dim OrganizationIdProperty As Core.StringValuePropertyInfo = New Core.StringValuePropertyInfo
				With OrganizationIdProperty
					.Name = "OrganizationId"
					.ColumnName = "ORG_ID"
					.Type = GetType(System.String)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Organization"
					.IsValueType = True
					.IsRequired = True
					.KeyPosition = 1
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "ORG"
          .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.MaxLength = 8
				End With
				schema.Add(OrganizationIdProperty)

				Dim OrganizationUnitIdProperty As Core.StringValuePropertyInfo = New Core.StringValuePropertyInfo
				With OrganizationUnitIdProperty
					.Name = "OrganizationUnitId"
					.ColumnName = "ORG_UNIT_ID"
					.Type = GetType(System.String)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Org Unit"
					.IsValueType = True
					.IsRequired = True
          .KeyPosition = 2
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "ORG"
          .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
          .MaxLength = 8
        End With
				schema.Add(OrganizationUnitIdProperty)

				Dim RevenueAccountProperty As Core.StringValuePropertyInfo = New Core.StringValuePropertyInfo
				With RevenueAccountProperty
					.Name = "RevenueAccount"
					.ColumnName = "REVENUE_ACCOUNT"
					.Type = GetType(System.String)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "Revenue Account"
					.IsValueType = True
					.IsRequired = True
          .KeyPosition = 4
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "ACCOUNT_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				End With
				schema.Add(RevenueAccountProperty)

				Dim SystemDefaultFlagProperty As Core.BooleanValuePropertyInfo = New Core.BooleanValuePropertyInfo
				With SystemDefaultFlagProperty
					.Name = "SystemDefaultFlag"
					.ColumnName = "SYSTEM_DEFAULT_FLAG"
					.Type = GetType(System.Boolean)
					.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
					.Caption = "System Default"
					.IsValueType = True
          .IsNumberGeneratedUpfront = False
          .Unicode = False
          .TypeRef = "YES_NO"
					.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				End With
				schema.Add(SystemDefaultFlagProperty)

				' The two company-account properties are code lookups on the same named lookup.
				' Each one passes the row's OrganizationId as the ORG_ID parameter, so its value
				' depends on OrganizationId, and changing the organization changes the lookup
				' input.
				Dim DeferredCompanyAccountProperty As Core.CodePropertyInfo = New Core.CodePropertyInfo()
				With DeferredCompanyAccountProperty
					.LookupType = Core.LookupEnums.LookupConfigType.Named
					.LookupName = "FglCompanyLookup"
          .Name = "DeferredCompanyAccount"
          .ColumnName = "DEFERRED_COMPANY_ACCOUNT"
          .Type = GetType(System.String)
          .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
          .Caption = "Deferred Company"
          .IsValueType = True
          .IsRequired = True
          .Unicode = False
          .TypeRef = "COMPANY_NUMBER"
          .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.Parameters.Add(New Core.CodeParameter("ORG_ID", "OrganizationId", True))
				End With
				schema.Add(DeferredCompanyAccountProperty)

				Dim RevenueCompanyAccountProperty As Core.CodePropertyInfo = New Core.CodePropertyInfo()
				With RevenueCompanyAccountProperty
					.LookupType = Core.LookupEnums.LookupConfigType.Named
					.LookupName = "FglCompanyLookup"
          .Name = "RevenueCompanyAccount"
          .ColumnName = "REVENUE_COMPANY_ACCOUNT"
          .Type = GetType(System.String)
          .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
          .Caption = "Revenue Company"
          .IsValueType = True
          .IsRequired = True
          .Unicode = False
          .TypeRef = "COMPANY_NUMBER"
          .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.Parameters.Add(New Core.CodeParameter("ORG_ID", "OrganizationId", True))
				End With
				schema.Add(RevenueCompanyAccountProperty)

				' Subsystem is key position 3 and is also a code lookup. Unlike the company
				' lookups, its PRODUCT_FLAG parameter is the literal "Y" rather than another
				' property of the row.
				Dim SubsystemProperty As Core.CodePropertyInfo = New Core.CodePropertyInfo()
				With SubsystemProperty
					.LookupType = Core.LookupEnums.LookupConfigType.Named
					.LookupName = "AppSubsystemProductLookup"
          .Name = "Subsystem"
          .ColumnName = "SUBSYSTEM"
          .Type = GetType(System.String)
          .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
          .Caption = "Subsystem"
          .IsValueType = True
          .IsRequired = True
          .KeyPosition = 3
          .Unicode = False
          .TypeRef = "SUBSYSTEM_CODE"
          .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
					.Parameters.Add(New Core.CodeParameter("PRODUCT_FLAG", "Y", False))
				End With
				schema.Add(SubsystemProperty)

				' The schema is registered only after every property has been added, so the base
				' collection sees the full column set when it is registered.
				Me.Schemas.Add(schema)
      _logger.Debug("Exiting InitializeSchema")
    End Sub

		''' <summary>
		''' Returns the property descriptors of the concrete item type. It looks for a public static
		''' PropertyDescriptors method on that type, including inherited ones because
		''' FlattenHierarchy is set. If such a method exists, it is invoked with no instance and no
		''' arguments. If not, TypeDescriptor.GetProperties reflects the type instead.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim objType As System.Type = GetAPITypeForInterface(GetType(GLRevenueAccountPair))
			Dim CreateStaticPropertyDescriptors As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
			If CreateStaticPropertyDescriptors Is Nothing Then
				Return System.ComponentModel.TypeDescriptor.GetProperties(objType)
			Else
				Return CType(CreateStaticPropertyDescriptors.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
		End Function

	End Class

End Namespace
