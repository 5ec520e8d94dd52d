' Provides a typed collection of SubscriptionProduct business objects on top of
' BusinessObjectCollection, plus the schema that maps the items to the SUB_PRODUCT table read
' through a stored procedure. InitializeClass names the collection, sets its namespace and records
' the list and item interface types along with the concrete API types that [Global].App resolves
' for them. InitializeSchema builds one Schema holding every value, code and list property and
' registers it only at the end. The typed members log, delegate to the base collection and cast
' results back to SubscriptionProduct or SubscriptionProducts. Find and FindAll call Expand()
' before applying the predicate, and Fill(ProductId) replaces the whole filter before loading.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Linq
Imports System.Text.RegularExpressions
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports TIMSS.Shared.DataUtilities
Namespace SubscriptionInfo
''' <summary>
''' This BusinessObjectCollection should contain a group of SubscriptionProduct objects.
''' Add an implementation of any methods that should be available for this collection here.
''' </summary>
''' <remarks></remarks>
<Serializable()> _
<System.ComponentModel.Description("SubscriptionProducts")> _
<System.ComponentModel.Bindable(True)> _
<System.ComponentModel.ListBindable(True)> _
Public Class SubscriptionProducts
	Inherits BusinessObjectCollection

	''' <summary>
	''' One logger shared by every instance of this class. All the Debug tracing below writes
	''' through it, some calls with the BusinessContext and some (class and schema setup) without
	''' it.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()


  ''' <summary>
  ''' Parameterless constructor; all setup is left to the base class.
  ''' </summary>
  Public Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  ''' Passes the user, organization and organization unit identifiers straight to the base
  ''' collection.
  ''' </summary>
  Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
    MyBase.New(UserId, OrgId, OrgUnitId)
  End Sub

	''' <summary>
	''' Creates the collection under a parent business object with the given name. InitializeClass
	''' only supplies a default name when Name is empty, so a non-empty name is kept.
	''' </summary>
	Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
		MyBase.New(Name, ParentObject)
	End Sub


	''' <summary>
	''' Deserialization constructor, needed because the class is marked Serializable; the base class
	''' restores its state from info and context.
	''' </summary>
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub


	''' <summary>
	''' Sets the collection's identity: default name, namespace, and the four type fields the base
	''' collection uses to know which list and item types it holds.
	''' </summary>
	Protected Overrides Sub InitializeClass()
		_logger.Debug("Entering InitializeClass()")
		' Only fills an empty name, so a name already set, for example by the (Name, ParentObject)
		' constructor, is not overwritten.
		If Me.Name.Length = 0 Then Me.Name = "SubscriptionProducts"
		'Placing the RelationshipType attribute on the SubscriptionProducts class has a chicken-or-the-egg problem,
		'   it maybe the best option in this case is to not place the MinOccurs and MaxOccurs on the relationship at all,
		'   in the hope it can be picked up here
		Me.MilerelNamespace = NamespaceEnum.ProductInfo
		' _List and _Item hold the declared types, while _ListType and _ItemType hold whatever
		' concrete types the application maps them to. InitializeSchema reads _List.FullName when
		' no name is passed, so _List must already be set by then.
		_List = GetType(SubscriptionProducts)
		_ListType = [Global].App.GetAPITypeForInterface(_List)
		_Item = GetType(SubscriptionProduct)
		_ItemType = [Global].App.GetAPITypeForInterface(_Item)

		_logger.Debug("Exiting InitializeClass()")
	End Sub

	''' <summary>
	''' Returns the SubscriptionProduct at position nIndex.
	''' </summary>
	''' <param name="nIndex">The position of the SubscriptionProduct to retrieve.</param>
	''' <remarks></remarks>
	Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As SubscriptionProduct
		Get
			'Return the item at the index in the current list.
			'Indexes start from 0
			If (nIndex >= 0) And (nIndex < Me.Count()) Then
        ' The index range is checked before delegating, so this cast is only reached for 0 <=
        ' nIndex < Count.
        Return CType(MyBase.Item(nIndex), SubscriptionProduct)
			Else
				' An out-of-range index returns Nothing instead of throwing. With 3 items, indexes
				' -1 and 3 both return Nothing, so callers must test for Nothing rather than catch
				' an exception.
				Return Nothing
			End If

		End Get
	End Property


  ''' <summary>
  ''' Returns the first SubscriptionProduct object matching the specified criteria.
  ''' </summary>
  ''' <param name="Match"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overloads Function Find(ByVal Match As Predicate(Of SubscriptionProduct)) As SubscriptionProduct
		' Returns the first expanded item for which Match is true, or Nothing when the collection
		' is empty or no item matches.
		_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of SubscriptionProduct))")
		' A null predicate is rejected before Expand runs, so a bad call does not trigger any
		' loading.
		If Match Is Nothing Then Throw New ArgumentNullException("Match")
		' Searches the collection returned by Expand() rather than Me directly.
		Dim expanded As SubscriptionProducts = Expand()
		' Each element is cast to SubscriptionProduct before the predicate sees it, so an element
		' of another type would raise InvalidCastException. Where and FirstOrDefault run lazily,
		' so the predicate is called in order only until the first match.
		Return expanded.Select(Function(obj As BusinessObject) CType(obj, SubscriptionProduct)).Where(Function(obj As SubscriptionProduct) Match(obj)).FirstOrDefault()
  End Function

  ''' <summary>
  ''' Returns all the SubscriptionProduct objects in the collection for which the specified predicate returns true.
  ''' </summary>
  ''' <param name="Match">The predicate used to determine which objects should be returned.</param>
  ''' <returns>The list of SubscriptionProduct objects for which the predicate returns true.</returns>
  ''' <remarks></remarks>
  Public Overloads Function FindAll(ByVal Match As Predicate(Of SubscriptionProduct)) As List(Of SubscriptionProduct)
			' Same path as Find, but collects every match instead of stopping at the first.
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of SubscriptionProduct))")
    ' Rejected before expansion, as in Find.
    If Match Is Nothing Then Throw New ArgumentNullException("Match")
    Dim expanded As SubscriptionProducts = Expand()
    ' ToList builds a new List. With no matches it is empty, not Nothing, and adding to or
    ' removing from it does not change this collection.
    Return expanded.Select(Function(obj As BusinessObject) CType(obj, SubscriptionProduct)).Where(Function(obj As SubscriptionProduct) Match(obj)).ToList()
  End Function

  ''' <summary>
  ''' Expands the collection.  All objects that are not fully loaded will be expanded during this method. The behavior of expand can be controlled using the 
  ''' </summary>
  ''' <remarks></remarks>
  Public Overloads Function Expand() As SubscriptionProducts
			' Typed wrapper that Find and FindAll depend on. The base result is returned as
			' SubscriptionProducts.
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			Return MyBase.Expand
  End Function

  ''' <summary>
  ''' Sets the collection filter to newFilter, then expands the collection.
  ''' </summary>
  ''' <param name="newFilter"></param>
  ''' <remarks></remarks>
  Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As SubscriptionProducts
    _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
    ' Delegates to the base overload that takes a filter; only the return type differs.
    Return MyBase.Expand(newFilter)
  End Function

  ''' <summary>
  ''' Sets the collection filter to newFilter, then expands the collection.  The system will append the original collection filter with the new newFilter if appendl = True.
  ''' </summary>
  ''' <param name="newFilter"></param>
  ''' <param name="append"></param>
  ''' <remarks></remarks>
  Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As SubscriptionProducts
    _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
    ' Passes the append flag through unchanged, so how the new filter combines with the existing
    ' one is decided by the base class.
    Return MyBase.Expand(newFilter, append)
  End Function

	''' <summary>
	''' Replacement to Expand that will fill the collection filtered by the specified parameter values set by the  parameters from the underlying stored procedure.
	''' </summary>
	''' <param name="ProductId"></param>
	''' <remarks></remarks>
	Public Overridable Overloads Sub Fill(  ByVal ProductId AS Long)
			' Loads by product. Because the filter is reset first, criteria from earlier Fill or
			' Expand calls do not carry over.
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long)")

			' Clearing the filter before adding means that after Fill(42) the only criterion is
			' ProductId = "42".
			Me.Filter.Reset
						' The key is sent as text. A Long converts with no separators, so 42
						' becomes "42" and -7 becomes "-7".
						Me.Filter.Add("ProductId", CStr(ProductId))


			' The parameterless Fill loads the collection using the filter just built. It is
			' called through Me, so a subclass override of it is used.
			Fill()

	End Sub

  ''' <summary>
  ''' Add the specified SubscriptionProduct to the collection.
  ''' </summary>
  ''' <param name="Item">The SubscriptionProduct to add to the collection.</param>
  ''' <returns>The index of the newly added SubscriptionProduct.</returns>
  ''' <remarks></remarks>
  Public Overridable Overloads Function Add(ByVal Item As SubscriptionProduct) As Integer
		' Returns the position reported as Count - 1 after the base add.
		_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As SubscriptionInfo.SubscriptionProduct)")

		MyBase.Add(Item)
		' If the collection held 2 items before the call, this returns 2. That is the new item's
		' index when the base class appends at the end.
		Return Me.Count - 1

	End Function

  ''' <summary>
  ''' Create a new SubscriptionProduct and add it to the collection.
  ''' </summary>
  ''' <returns>The newly created SubscriptionProduct.</returns>
  ''' <remarks></remarks>
  Public Overridable Overloads Function Add() As SubscriptionProduct
		_logger.Debug(Me.BusinessContext, "Executing Add()")
		' The base class creates and adds the new item. Its result is returned as a
		' SubscriptionProduct.
		Return MyBase.Add
  End Function

  ''' <summary>
  ''' Removes the specified SubscriptionProduct from the collection.
  ''' </summary>
  ''' <param name="Item">The SubscriptionProduct to remove from the collection.</param>
  ''' <remarks></remarks>
  Public Overridable Overloads Sub Remove(ByVal Item As SubscriptionProduct)
		_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As SubscriptionInfo.SubscriptionProduct)")
    ' Delegates removal to the base collection; no extra checks are done here.
    MyBase.Remove(Item)
  End Sub


		''' <summary>
		''' Builds the single schema for this collection. Both optional arguments override the
		''' defaults only when they are non-empty.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName as String = "", Optional ByVal strItemCaption as String = "")
			_logger.Debug("Entering InitializeSchema")
			'NOTE:  The MilerelDevStudio parser program will generate all of the schema definitions for all
			'relationships, but only generate the initial property info (non-relationship) properties here.
			'
			'NOTE: If you do not want code generation to override any of the customizations you make to this file
			'please remove the "MilerelGeneratedCodeTag" from this file.
			Dim mySchema As New Schema
			' With no name passed, the schema takes the namespace-qualified name of _List, which
			' InitializeClass sets.
			If Not String.IsNullOrEmpty(strFullName) Then
				mySchema.Name = strFullName
			Else
				mySchema.Name = Me._List.FullName()
			End If
				' An empty or missing caption falls back to "Subscription Product".
				If Not String.IsNullOrEmpty(strItemCaption) Then
				mySchema.ItemCaption = strItemCaption
			Else
					mySchema.ItemCaption = "Subscription Product"
			End If
			' Columns below are mapped against SUB_PRODUCT, and the data is read through a stored
			' procedure rather than a table or view.
			mySchema.TableName = "SUB_PRODUCT"
			mySchema.UsePrimarySearchGroup = True
			mySchema.DatabaseObjectType = DatabaseObjectTypeEnum.StoredProcedure

			' Each property info below ties a property Name to a ColumnName, a Caption and a
			' TypeRef. The audit columns ADDOPER and MODOPER share the USER_ID type and a
			' 20-character limit.
			Dim pAddedBy As New StringValuePropertyInfo
			With pAddedBy
				.Name ="AddedBy"
				.ColumnName ="ADDOPER"
				.Type =GetType(String)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Added by"
			.IsValueType = True
				.IsRequired = True
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "USER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			mySchema.Add(pAddedBy)

			' AddedOn and ChangedOn are DateTime values with no IsRequired set, unlike AddedBy.
			Dim pAddedOn As New DateValuePropertyInfo
			With pAddedOn
				.Name ="AddedOn"
				.ColumnName ="ADDDATE"
				.Type =GetType(DateTime)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Added on"
			.IsValueType = True
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pAddedOn)

			Dim pChangedBy As New StringValuePropertyInfo
			With pChangedBy
				.Name ="ChangedBy"
				.ColumnName ="MODOPER"
				.Type =GetType(String)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Modified by"
			.IsValueType = True
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "USER_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MaxLength = 20
			End With
			mySchema.Add(pChangedBy)

			Dim pChangedOn As New DateValuePropertyInfo
			With pChangedOn
				.Name ="ChangedOn"
				.ColumnName ="MODDATE"
				.Type =GetType(DateTime)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Modified on"
			.IsValueType = True
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "datetime"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pChangedOn)

			Dim pCompanySizeFlag As New BooleanValuePropertyInfo
			With pCompanySizeFlag
				.Name ="CompanySizeFlag"
				.ColumnName ="COMPANY_SIZE_FLAG"
				.Type =GetType(Boolean)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Company Size"
			.IsValueType = True
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pCompanySizeFlag)

			' ConcurrencyId is limited to 0 through 999999999999 (twelve nines).
			Dim pConcurrencyId As New LongValuePropertyInfo
			With pConcurrencyId
				.Name ="ConcurrencyId"
				.ColumnName ="CONCURRENCY_ID"
				.Type =GetType(Long)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Concurrency ID"
			.IsValueType = True
			  Dim pMinValue As Long = 0
			  .MinValue = pMinValue
			   ' This literal is larger than Integer.MaxValue, so it is typed as Long. It fits
			   ' well inside Long's range, and the same bound is reused for ProductId.
			   Dim pMaxValue As Long = 999999999999
			  .MaxValue = pMaxValue
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "CONCURRENCY_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pConcurrencyId)

			' The integer ranges here are inclusive: CutoffWindowNumber accepts 0 through 99 and
			' defaults to 0.
			Dim pCutoffWindowNumber As New IntegerValuePropertyInfo
			With pCutoffWindowNumber
				.Name ="CutoffWindowNumber"
				.ColumnName ="CUTOFF_WINDOW_NUMBER"
				.Type =GetType(Integer)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Cut-off Number"
			.IsValueType = True
			  Dim pDefaultValue As Integer = 0
			  .DefaultValue =pDefaultValue
			  Dim pMinValue As Integer = 0
			  .MinValue = pMinValue
			   Dim pMaxValue As Integer = 99
			  .MaxValue = pMaxValue
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "numeric"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pCutoffWindowNumber)

			' Required, 0 through 999, default 0. The caption says "Issues" while the property
			' name says "Units"; code refers to it by Name.
			Dim pDefaultGraceUnits As New IntegerValuePropertyInfo
			With pDefaultGraceUnits
				.Name ="DefaultGraceUnits"
				.ColumnName ="DEFAULT_GRACE_UNITS"
				.Type =GetType(Integer)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Default Grace Issues"
			.IsValueType = True
			.IsRequired = True
			  Dim pDefaultValue As Integer = 0
			  .DefaultValue =pDefaultValue
			  Dim pMinValue As Integer = 0
			  .MinValue = pMinValue
			   Dim pMaxValue As Integer = 999
			  .MaxValue = pMaxValue
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "numeric"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pDefaultGraceUnits)

			' The edition flags have different defaults: DigitalEditionFlag defaults to False,
			' while PrintEditionFlag defaults to True.
			Dim pDigitalEditionFlag As New BooleanValuePropertyInfo
			With pDigitalEditionFlag
				.Name ="DigitalEditionFlag"
				.ColumnName ="DIGITAL_EDITION_FLAG"
				.Type =GetType(Boolean)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Digital Edition"
			.IsValueType = True
			  Dim pDefaultValue As Boolean = False
			  .DefaultValue =pDefaultValue
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pDigitalEditionFlag)

			' EndDateChngFlag and StartDateChngFlag both default to True.
			Dim pEndDateChngFlag As New BooleanValuePropertyInfo
			With pEndDateChngFlag
				.Name ="EndDateChngFlag"
				.ColumnName ="END_DATE_CHNG_FLAG"
				.Type =GetType(Boolean)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Can Change End Date"
			.IsValueType = True
			  Dim pDefaultValue As Boolean = True
			  .DefaultValue =pDefaultValue
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pEndDateChngFlag)

			Dim pFieldServed As New StringValuePropertyInfo
			With pFieldServed
				.Name ="FieldServed"
				.ColumnName ="FIELD_SERVED"
				.Type =GetType(String)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Field Served"
			.IsValueType = True
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "COMMENTS_MEDIUM"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pFieldServed)

			' ICNCode is the only value property here with an explicit MinLength; it accepts 0
			' through 24 characters.
			Dim pICNCode As New StringValuePropertyInfo
			With pICNCode
				.Name ="ICNCode"
				.ColumnName ="ICN_CODE"
				.Type =GetType(String)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="ICN Code"
			.IsValueType = True
			.MinLength  = 0
			.MaxLength  = 24
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pICNCode)

			' The demographic flags (industry, job function, job title, SIC code) and several
			' others set no DefaultValue, unlike the edition and date-change flags.
			Dim pIndustryFlag As New BooleanValuePropertyInfo
			With pIndustryFlag
				.Name ="IndustryFlag"
				.ColumnName ="INDUSTRY_FLAG"
				.Type =GetType(Boolean)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Industry"
			.IsValueType = True
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pIndustryFlag)

			Dim pJobFunctionFlag As New BooleanValuePropertyInfo
			With pJobFunctionFlag
				.Name ="JobFunctionFlag"
				.ColumnName ="JOB_FUNCTION_FLAG"
				.Type =GetType(Boolean)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Job Function"
			.IsValueType = True
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pJobFunctionFlag)

			Dim pJobTitleFlag As New BooleanValuePropertyInfo
			With pJobTitleFlag
				.Name ="JobTitleFlag"
				.ColumnName ="JOB_TITLE_FLAG"
				.Type =GetType(Boolean)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Job Title"
			.IsValueType = True
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pJobTitleFlag)

			Dim pPrintEditionFlag As New BooleanValuePropertyInfo
			With pPrintEditionFlag
				.Name ="PrintEditionFlag"
				.ColumnName ="PRINT_EDITION_FLAG"
				.Type =GetType(Boolean)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Print Edition"
			.IsValueType = True
			  Dim pDefaultValue As Boolean = True
			  .DefaultValue =pDefaultValue
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pPrintEditionFlag)

			' ProductId is the only property given a KeyPosition, so it is the sole key. It is
			' also the value Fill filters on and the link field for Issues.
			Dim pProductId As New LongValuePropertyInfo
			With pProductId
				.Name ="ProductId"
				.ColumnName ="PRODUCT_ID"
				.Type =GetType(Long)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Product ID"
			.IsValueType = True
			.IsRequired = True
			  Dim pMinValue As Long = 0
			  .MinValue = pMinValue
			   Dim pMaxValue As Long = 999999999999
			  .MaxValue = pMaxValue
				.KeyPosition = 1
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "NUMERIC_ID"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pProductId)

			' The property name and the column name differ here. The mapping is by ColumnName, so
			' renaming the property does not change which column is read.
			Dim pProvideEmailAlertOptOut As New BooleanValuePropertyInfo
			With pProvideEmailAlertOptOut
				.Name ="ProvideEmailAlertOptOut"
				.ColumnName ="PROVIDE_DIGITAL_ALERT_OPT_OUT_FLAG"
				.Type =GetType(Boolean)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Provide Opt-Out of Digital Email Alert"
			.IsValueType = True
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pProvideEmailAlertOptOut)

			' Required, 0 through 99, default 3. It is independent of RenewWindowCode below, which
			' has its own default "MONTH".
			Dim pRenewWindowNumber As New IntegerValuePropertyInfo
			With pRenewWindowNumber
				.Name ="RenewWindowNumber"
				.ColumnName ="RENEW_WINDOW_NUMBER"
				.Type =GetType(Integer)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Renew Window"
			.IsValueType = True
			.IsRequired = True
			  Dim pDefaultValue As Integer = 3
			  .DefaultValue =pDefaultValue
			  Dim pMinValue As Integer = 0
			  .MinValue = pMinValue
			   Dim pMaxValue As Integer = 99
			  .MaxValue = pMaxValue
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "numeric"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pRenewWindowNumber)

			Dim pSicCodeFlag As New BooleanValuePropertyInfo
			With pSicCodeFlag
				.Name ="SicCodeFlag"
				.ColumnName ="SIC_CODE_FLAG"
				.Type =GetType(Boolean)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="SIC Code"
			.IsValueType = True
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pSicCodeFlag)

			Dim pSpecialShippingFlag As New BooleanValuePropertyInfo
			With pSpecialShippingFlag
				.Name ="SpecialShippingFlag"
				.ColumnName ="SPECIAL_SHIPPING_FLAG"
				.Type =GetType(Boolean)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Special Shipping"
			.IsValueType = True
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pSpecialShippingFlag)

			Dim pStartDateChngFlag As New BooleanValuePropertyInfo
			With pStartDateChngFlag
				.Name ="StartDateChngFlag"
				.ColumnName ="START_DATE_CHNG_FLAG"
				.Type =GetType(Boolean)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Can Change Start Date"
			.IsValueType = True
			  Dim pDefaultValue As Boolean = True
			  .DefaultValue =pDefaultValue
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pStartDateChngFlag)

			Dim pUpdateTranscriptServiceDateFlag As New BooleanValuePropertyInfo
			With pUpdateTranscriptServiceDateFlag
				.Name ="UpdateTranscriptServiceDateFlag"
				.ColumnName ="UPDATE_TRN_SERVICE_DATE_FLAG"
				.Type =GetType(Boolean)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Update Transcript Service Date"
			.IsValueType = True
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pUpdateTranscriptServiceDateFlag)

			' The property name differs from its column AUTOMATE_QUALIFICATION_DATA_FLAG, so
			' search by ColumnName when tracing it to the database.
			Dim pUseCentralQualificationDataFlag As New BooleanValuePropertyInfo
			With pUseCentralQualificationDataFlag
				.Name ="UseCentralQualificationDataFlag"
				.ColumnName ="AUTOMATE_QUALIFICATION_DATA_FLAG"
				.Type =GetType(Boolean)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Use Central Qualification Data"
			.IsValueType = True
			  Dim pDefaultValue As Boolean = True
			  .DefaultValue =pDefaultValue
				.IsNumberGeneratedUpfront  = False
			.Unicode  = False
				.TypeRef = "YES_NO"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pUseCentralQualificationDataFlag)

			' The code properties look up their values through AppCodeLookup. Each one is narrowed
			' by a Subsystem parameter of "SUB" and a Type parameter naming its own code list,
			' here "AUDIT_AGENCY".
			Dim pAuditAgencyCode As New CodePropertyInfo
			With pAuditAgencyCode
				.LookupType = LookupEnums.LookupConfigType.Traditional
				.LookupName = "AppCodeLookup"
				.Name ="AuditAgencyCode"
				.ColumnName ="AUDIT_AGENCY_CODE"
				.Type =GetType(String)
				.PropertyType =PropertyTypeEnum.Code
				.Caption ="Audit Agency"
			.IsValueType = True
			' AuditAgencyCode and FulfillmentTypeCode are the only properties marked available for
			' advanced search.
			.IsAvailableForAdvancedSearch = True
			.Unicode  = False
				.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				Dim pSubsystemParam AS New CodeParameter("Subsystem","SUB",False)
				.Parameters.Add(pSubsystemParam)
				Dim pTypeParam AS New CodeParameter("Type","AUDIT_AGENCY",False)
				.Parameters.Add(pTypeParam)
			End With
			mySchema.Add(pAuditAgencyCode)

			' Same lookup pattern as AuditAgencyCode, with code type "CUTOFF_WINDOW". It is
			' separate from the numeric CutoffWindowNumber.
			Dim pCutoffWindowCode As New CodePropertyInfo
			With pCutoffWindowCode
				.LookupType = LookupEnums.LookupConfigType.Traditional
				.LookupName = "AppCodeLookup"
				.Name ="CutoffWindowCode"
				.ColumnName ="CUTOFF_WINDOW_CODE"
				.Type =GetType(String)
				.PropertyType =PropertyTypeEnum.Code
				.Caption ="Cut-off Period"
			.IsValueType = True
			.Unicode  = False
				.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				Dim pSubsystemParam AS New CodeParameter("Subsystem","SUB",False)
				.Parameters.Add(pSubsystemParam)
				Dim pTypeParam AS New CodeParameter("Type","CUTOFF_WINDOW",False)
				.Parameters.Add(pTypeParam)
			End With
			mySchema.Add(pCutoffWindowCode)

			' Frequency codes come from the "FREQUENCY" code type.
			Dim pFrequencyCode As New CodePropertyInfo
			With pFrequencyCode
				.LookupType = LookupEnums.LookupConfigType.Traditional
				.LookupName = "AppCodeLookup"
				.Name ="FrequencyCode"
				.ColumnName ="FREQUENCY_CODE"
				.Type =GetType(String)
				.PropertyType =PropertyTypeEnum.Code
				.Caption ="Frequency"
			.IsValueType = True
			.Unicode  = False
				.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				Dim pSubsystemParam AS New CodeParameter("Subsystem","SUB",False)
				.Parameters.Add(pSubsystemParam)
				Dim pTypeParam AS New CodeParameter("Type","FREQUENCY",False)
				.Parameters.Add(pTypeParam)
			End With
			mySchema.Add(pFrequencyCode)

			Dim pFulfillmentTypeCode As New CodePropertyInfo
			With pFulfillmentTypeCode
				.LookupType = LookupEnums.LookupConfigType.Traditional
				.LookupName = "AppCodeLookup"
				.Name ="FulfillmentTypeCode"
				.ColumnName ="FULFILLMENT_TYPE_CODE"
				.Type =GetType(String)
				.PropertyType =PropertyTypeEnum.Code
				.Caption ="Fulfill Type"
			.IsValueType = True
			' Required, and the only code property with both IsRequired and
			' IsAvailableForAdvancedSearch set.
			.IsRequired = True
			.IsAvailableForAdvancedSearch = True
			.Unicode  = False
				.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				Dim pSubsystemParam AS New CodeParameter("Subsystem","SUB",False)
				.Parameters.Add(pSubsystemParam)
				Dim pTypeParam AS New CodeParameter("Type","FULFILLMENT_TYPE",False)
				.Parameters.Add(pTypeParam)
				' Default "ISSUE". It is set after the parameters, like the other code default
				' below.
				.DefaultValue = "ISSUE"
			End With
			mySchema.Add(pFulfillmentTypeCode)

			Dim pRenewWindowCode As New CodePropertyInfo
			With pRenewWindowCode
				.LookupType = LookupEnums.LookupConfigType.Traditional
				.LookupName = "AppCodeLookup"
				.Name ="RenewWindowCode"
				.ColumnName ="RENEW_WINDOW_CODE"
				.Type =GetType(String)
				.PropertyType =PropertyTypeEnum.Code
				.Caption ="Renew Window"
			.IsValueType = True
			.IsRequired = True
			.Unicode  = False
				.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				Dim pSubsystemParam AS New CodeParameter("Subsystem","SUB",False)
				.Parameters.Add(pSubsystemParam)
				Dim pTypeParam AS New CodeParameter("Type","RENEW_WINDOW",False)
				.Parameters.Add(pTypeParam)
				' Default "MONTH" for the required renew-window code.
				.DefaultValue = "MONTH"
			End With
			mySchema.Add(pRenewWindowCode)

			' ShippingCountry uses AppCountryLookup with no parameters and the COUNTRY_CODE type,
			' unlike the code-table properties around it.
			Dim pShippingCountry As New CodePropertyInfo
			With pShippingCountry
				.LookupType = LookupEnums.LookupConfigType.Traditional
				.LookupName = "AppCountryLookup"
				.Name ="ShippingCountry"
				.ColumnName ="SHIPPING_COUNTRY"
				.Type =GetType(String)
				.PropertyType =PropertyTypeEnum.Code
				.Caption ="Ship Country"
			.IsValueType = True
			.IsRequired = True
			.Unicode  = False
				.TypeRef = "COUNTRY_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pShippingCountry)

			' ShippingLocation and StartIssueCode follow the AppCodeLookup pattern, with types
			' "SHIP_LOCATION" and "START_ISSUE", and are not required.
			Dim pShippingLocation As New CodePropertyInfo
			With pShippingLocation
				.LookupType = LookupEnums.LookupConfigType.Traditional
				.LookupName = "AppCodeLookup"
				.Name ="ShippingLocation"
				.ColumnName ="SHIPPING_LOCATION"
				.Type =GetType(String)
				.PropertyType =PropertyTypeEnum.Code
				.Caption ="Ship Location"
			.IsValueType = True
			.Unicode  = False
				.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				Dim pSubsystemParam AS New CodeParameter("Subsystem","SUB",False)
				.Parameters.Add(pSubsystemParam)
				Dim pTypeParam AS New CodeParameter("Type","SHIP_LOCATION",False)
				.Parameters.Add(pTypeParam)
			End With
			mySchema.Add(pShippingLocation)

			Dim pStartIssueCode As New CodePropertyInfo
			With pStartIssueCode
				.LookupType = LookupEnums.LookupConfigType.Traditional
				.LookupName = "AppCodeLookup"
				.Name ="StartIssueCode"
				.ColumnName ="START_ISSUE_CODE"
				.Type =GetType(String)
				.PropertyType =PropertyTypeEnum.Code
				.Caption ="Start Issue Code"
			.IsValueType = True
			.Unicode  = False
				.TypeRef = "CODE_CODE"
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				Dim pSubsystemParam AS New CodeParameter("Subsystem","SUB",False)
				.Parameters.Add(pSubsystemParam)
				Dim pTypeParam AS New CodeParameter("Type","START_ISSUE",False)
				.Parameters.Add(pTypeParam)
			End With
			mySchema.Add(pStartIssueCode)

			' IsVolumeBased sets no ColumnName, TypeRef or Unicode, so this schema gives it no
			' SUB_PRODUCT column to read.
			Dim pIsVolumeBased As New BooleanValuePropertyInfo
			With pIsVolumeBased
				.Name ="IsVolumeBased"
				.Type =GetType(Boolean)
				.PropertyType =PropertyTypeEnum.Value
				.Caption ="Is Volume Based"
			.IsValueType = True
			.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			End With
			mySchema.Add(pIsVolumeBased)

			' Issues is the only list property. It is declared as a cascading relationship to
			' SubscriptionIssues, with both MinOccurs and MaxOccurs set to 0.
			Dim pIssues As New ListPropertyInfo
			With pIssues
				.Name ="Issues"
				.Type =GetType(SubscriptionIssues)
				.PropertyType =PropertyTypeEnum.List
				.Caption ="Issues"
				.IsValueType = False
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.Relationship.TargetCollectionInterface =GetType(SubscriptionIssues)
				.Relationship.MinOccurs =0
				.Relationship.MaxOccurs =0
				.Relationship.RelationshipType = RelationshipTypeEnum.Cascading
				' ValuePropogationFlags.Copy is passed for the ProductId pair, so the link value is
				' propagated to the issues under all flags.
				Dim pSubscriptionProductsLink1 = New Milerel.API.Core.RelationshipPair("ProductId", "ProductId", True,
					ValuePropogationFlags.Copy _
					)
				' The relationship is complete only after this pair is added: parent ProductId
				' maps to ProductId on each issue.
				.Relationship.Add(pSubscriptionProductsLink1)
			End With
			mySchema.Add(pIssues)

			' The schema is registered only after every property has been added, so nothing sees a
			' partly built schema through Schemas.
			Me.Schemas.Add(mySchema)
			_logger.Debug("Exiting InitializeSchema")

	End Sub

	''' <summary>
	''' Returns a System.ComponentModel.PropertyDescriptorCollection of PropertyDescriptor objects based on the properties 
	''' defined on this object.
	''' </summary>
	''' <returns>PropertyDescriptorCollection object containing the describable properties of this object.</returns>
	''' <remarks></remarks>
	Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			' Shared, so it works without an instance: it resolves the concrete item type through
			' [Global].App and asks that type for its descriptors.
			Dim pItemType as Type
			pItemType = [Global].App.GetAPITypeForInterface(GetType(SubscriptionProduct))
			' The lookup covers public static members, including inherited ones because of
			' FlattenHierarchy, so a PropertyDescriptors declared on a base class of the item type
			' is also found.
			Dim method As System.Reflection.MethodInfo = pItemType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
		If method Is Nothing Then
				' When the item type has no such method, this falls back to the standard
				' component-model descriptors for pItemType.
				Return System.ComponentModel.TypeDescriptor.GetProperties(pItemType)
			Else
				' The method is invoked statically with no arguments, and its result is cast to
				' PropertyDescriptorCollection.
				Return CType(method.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
			End If
	End Function

End Class
End Namespace
