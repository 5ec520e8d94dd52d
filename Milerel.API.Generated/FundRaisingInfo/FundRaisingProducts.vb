' Holds a strongly typed collection of fund-raising product business objects mapped to the
' FND_PRODUCT table. InitializeClass records the declared list and item types and resolves the
' concrete API types for them through App. InitializeSchema then uses the list type to build the
' schema that maps each property to its column. Fill(ProductId) narrows the base filter before it
' reloads, and the Find, FindAll, Expand, Add and Remove wrappers call the base members and cast
' their results to the product types. The shared PropertyDescriptors call resolves the item type
' the same way and asks it for its property descriptors.
Imports System.Runtime.Serialization
Imports System.ComponentModel

Imports Milerel.API.Core

Imports Schema = Milerel.API.Core.Schema
Imports BO = Milerel.API.Generated
Imports TIMSS.Enumerations
Imports Milerel.API.Core.LookupEnums
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace FundRaisingInfo

		<Serializable(), Description("FundRaisingProducts"), Bindable(True), ListBindable(True)> _
		Public Class FundRaisingProducts
			Inherits BusinessObjectCollection
			''' <summary>
			''' One logger is shared by every instance of this collection.
			''' </summary>
			Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

			#Region "Constructors"
			Public Sub New()
					MyBase.New()
			End Sub
			Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
				MyBase.New(UserId, OrgId, OrgUnitId)
			End Sub
			''' <summary>
			''' The given name is kept, because InitializeClass only assigns a default name when
			''' Name is empty.
			''' </summary>
			Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
				MyBase.New(Name, ParentObject)
			End Sub
			''' <summary>
			''' Deserialization constructor; it hands the serialized state straight to the base
			''' collection.
			''' </summary>
			Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
				MyBase.New(info, context)
			End Sub
			#End Region

			#Region "InitializeClass Method"
			Protected Overrides Sub InitializeClass()
				_logger.Debug("Entering InitializeClass()")
				' A name supplied earlier, for example through the Name and ParentObject
				' constructor, is left as it is.
				If Name.Length = 0 Then Name = "FundRaisingProducts"
				MilerelNamespace = NamespaceEnum.FundRaisingInfo
				' _List and _Item hold the declared types, while _ListType and _ItemType hold
				' whatever types App maps them to, which may be different implementation classes.
				_List = GetType(FundRaisingProducts)
				_ListType = App.GetAPITypeForInterface(_List)
				_Item = GetType(FundRaisingProduct)
				_ItemType = App.GetAPITypeForInterface(_Item)
				_logger.Debug("Exiting InitializeClass()")
			End Sub
			#End Region

			#Region "Strongly Typed Item Accessor"
			Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As FundRaisingProduct
				Get
					' An out-of-range index returns Nothing instead of throwing, so with Count =
					' 3, both index 3 and index -1 give Nothing.
					If nIndex >= 0 And nIndex < MyBase.Count Then
						Return CType(MyBase.Item(nIndex), FundRaisingProduct)
					End If
					Return Nothing
				End Get
			End Property
			#End Region

			#Region "Find and FindAll Methods"
			Public Shadows Function Find(ByVal Match As Predicate(Of FundRaisingProduct)) As FundRaisingProduct
				_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of FundRaisingProduct))")
				If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
				' The search runs over Expand(), not only over the items already held, and returns
				' the first match in that order or Nothing if none match. An element that is not a
				' FundRaisingProduct makes the CType fail.
				Return (From obj As BusinessObject In Me.Expand() Select CType(obj, FundRaisingProduct)).Where( _
					Function(obj As FundRaisingProduct) Match(obj)).FirstOrDefault()
			End Function

			Public Shadows Function FindAll(ByVal Match As Predicate(Of FundRaisingProduct)) As List(Of FundRaisingProduct)
				_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of FundRaisingProduct))")
				If (Match Is Nothing) Then Throw New ArgumentNullException("Match")
				' Returns a new list each time, which is empty when nothing matches.
				Return	(From obj As BusinessObject In Me.Expand() Select CType(obj, FundRaisingProduct)).Where( _
					Function(obj As FundRaisingProduct) Match(obj)).ToList()
			End Function
			#End Region

			#Region "Expand methods"
			Public Shadows Function Expand() As FundRaisingProducts
				_logger.Debug(Me.BusinessContext, "Executing Expand()")
						' DirectCast throws if the base returns anything other than a
						' FundRaisingProducts.
						Return DirectCast(MyBase.Expand(), FundRaisingProducts)
			End Function

			Public Shadows Function Expand(ByVal newFilter As Filter) As FundRaisingProducts
				_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
						Return DirectCast(MyBase.Expand(newFilter), FundRaisingProducts)
			End Function

			''' <summary>
			''' The append flag is passed through unchanged to the base Expand.
			''' </summary>
			Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As FundRaisingProducts
				_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
						Return DirectCast(MyBase.Expand(newFilter, append), FundRaisingProducts)
			End Function
			#End Region

			#Region "Fill Method"
			Public Overridable Overloads Sub Fill(ByVal ProductId As Long)
				_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long)")
				' Reset drops any earlier conditions, so ProductId becomes the only filter. For
				' example, Fill(42) leaves the single condition ProductId = "42" before the
				' reload.
				MyBase.Filter.Reset()
				MyBase.Filter.Add("ProductId", CStr(ProductId))
				' Calls the parameterless Fill, which loads using the filter just set.
				Fill()
			End Sub
			#End Region

			#Region "Add and Remove Methods"
			Public Overridable Shadows Function Add(ByVal Item As FundRaisingProduct) As Integer
				_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As FundRaisingInfo.FundRaisingProduct)")
				MyBase.Add(Item)
				' The returned index assumes the base appends at the end, so if the count is 5
				' after the add, the call returns 4.
				Return (MyBase.Count - 1)
			End Function

			Public Overridable Shadows Function Add() As FundRaisingProduct
				_logger.Debug(Me.BusinessContext, "Executing Add()")
						' The base creates the new item, and this method only casts it to the
						' product type.
						Return DirectCast(MyBase.Add(), FundRaisingProduct)
			End Function

			Public Overridable Shadows Sub Remove(ByVal Item As FundRaisingProduct)
				_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As FundRaisingInfo.FundRaisingProduct)")
				MyBase.Remove(Item)
			End Sub
			#End Region

			#Region "InitializeSchema Method"
			''' <summary>
			''' Either optional argument overrides the schema name or item caption; when it is empty
			''' or Nothing, the defaults below apply.
			''' </summary>
			Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
				_logger.Debug("Entering InitializeSchema")
			Dim objProductsSchema As Schema = New Schema()
			If Not String.IsNullOrEmpty(strFullName) Then
				objProductsSchema.Name = strFullName
			Else
				' Relies on _List having been set by InitializeClass, so that method must run
				' before this one.
				objProductsSchema.Name = _List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				objProductsSchema.ItemCaption = strItemCaption
			Else
				objProductsSchema.ItemCaption = "Fundraising Product"
			End If

			objProductsSchema.TableName = "FND_PRODUCT"
			objProductsSchema.UsePrimarySearchGroup = True
			objProductsSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


				' Required user column limited to 0 to 20 characters; ChangedBy below has the same
				' limits but is not required.
				Dim AddedBy As New StringValuePropertyInfo() With{
					.Name="AddedBy",
					.ColumnName="ADDOPER",
					.Type= GetType(String),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption="Added By",
					.IsValueType = True,
					.IsRequired = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef="USER_ID",
					.AccessModifier = AccessModifiers.Private	,
					.MinLength = 0,
					.MaxLength = 20
				}
				objProductsSchema.Add(AddedBy)
				' Date.Today.Date is evaluated once, when the schema is built, so the default is
				' that day's date and not the date on which a row is created.
				Dim AddedOn As New DateValuePropertyInfo() With{
					.Name="AddedOn",
					.ColumnName="ADDDATE",
					.Type= GetType(Date),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption="Added On",
					.IsValueType = True,
					.IsRequired = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef="datetime",
					.AccessModifier = AccessModifiers.Private	,
					.DefaultValue = Date.Today.Date
				}
				objProductsSchema.Add(AddedOn)
				' New products default to not allowing recurring gifts.
				Dim AllowRecurringGiftFlag As New BooleanValuePropertyInfo() With{
					.Name="AllowRecurringGiftFlag",
					.ColumnName="ALLOW_RECURRING_GIFT_FLAG",
					.Type= GetType(Boolean),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption="Allow Recurring Gift",
					.IsValueType = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef="YES_NO",
					.AccessModifier = AccessModifiers.Private	,
					.DefaultValue = False
				}
				objProductsSchema.Add(AllowRecurringGiftFlag)
				Dim ChangedBy As New StringValuePropertyInfo() With{
					.Name="ChangedBy",
					.ColumnName="MODOPER",
					.Type= GetType(String),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption="Changed By",
					.IsValueType = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef="USER_ID",
					.AccessModifier = AccessModifiers.Private	,
					.MinLength = 0,
					.MaxLength = 20
				}
				objProductsSchema.Add(ChangedBy)
				Dim ChangedOn As New DateValuePropertyInfo() With{
					.Name="ChangedOn",
					.ColumnName="MODDATE",
					.Type= GetType(Date),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption="Changed On",
					.IsValueType = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef="datetime",
					.AccessModifier = AccessModifiers.Private	
				}
				objProductsSchema.Add(ChangedOn)
				' Required, defaults to 0, and is limited to the range 0 to 999999999999, which is
				' at most twelve digits.
				Dim ConcurrencyId As New LongValuePropertyInfo() With{
					.Name="ConcurrencyId",
					.ColumnName="CONCURRENCY_ID",
					.Type= GetType(Long),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption="Concurrency Id",
					.IsValueType = True,
					.IsRequired = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef="CONCURRENCY_ID",
					.AccessModifier = AccessModifiers.Private	,
					.DefaultValue = 0,
					.MinValue = 0,
					.MaxValue = 999999999999
				}
				objProductsSchema.Add(ConcurrencyId)
				Dim DefaultHardCreditAckStandardLetterId As New StringValuePropertyInfo() With{
					.Name="DefaultHardCreditAckStandardLetterId",
					.ColumnName="DEFAULT_HARD_CREDIT_ACK_STANDARD_LETTER_ID",
					.Type= GetType(String),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption="Default Hard Credit Standard Letter",
					.IsValueType = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef="CODE_CODE",
					.AccessModifier = AccessModifiers.Private	
				}
				objProductsSchema.Add(DefaultHardCreditAckStandardLetterId)
				Dim DefaultSoftCreditAckStandardLetterId As New StringValuePropertyInfo() With{
					.Name="DefaultSoftCreditAckStandardLetterId",
					.ColumnName="DEFAULT_SOFT_CREDIT_ACK_STANDARD_LETTER_ID",
					.Type= GetType(String),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption="Default Soft Credit Standard Letter",
					.IsValueType = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef="CODE_CODE",
					.AccessModifier = AccessModifiers.Private	
				}
				objProductsSchema.Add(DefaultSoftCreditAckStandardLetterId)
				' Uses the same numeric range as ProductId, but it is optional and has no key
				' position.
				Dim MatchingGiftProductId As New LongValuePropertyInfo() With{
					.Name="MatchingGiftProductId",
					.ColumnName="MATCHING_GIFT_PRODUCT_ID",
					.Type= GetType(Long),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption="Matching Gift Product Id",
					.IsValueType = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef="NUMERIC_ID",
					.AccessModifier = AccessModifiers.Private	,
					.MinValue = 0,
					.MaxValue = 999999999999
				}
				objProductsSchema.Add(MatchingGiftProductId)
				' KeyPosition 1 makes ProductId the only key column in this schema, and it is the
				' property that Fill(ProductId) filters on.
				Dim ProductId As New LongValuePropertyInfo() With{
					.Name="ProductId",
					.ColumnName="PRODUCT_ID",
					.Type= GetType(Long),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption="Product Id",
					.IsValueType = True,
					.IsRequired = True,
					.KeyPosition = 1,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef="NUMERIC_ID",
					.AccessModifier = AccessModifiers.Private	,
					.MinValue = 0,
					.MaxValue = 999999999999
				}
				objProductsSchema.Add(ProductId)
				Dim TributeDonationContactAcknowledgementLetterId As New StringValuePropertyInfo() With{
					.Name="TributeDonationContactAcknowledgementLetterId",
					.ColumnName="TRIBUTE_DONATION_CONTACT_ACK_LETTER_ID",
					.Type= GetType(String),
					.PropertyType = PropertyTypeEnum.Value,
					.Caption="Letter for Tribute Donation Contact",
					.IsValueType = True,
					.IsNumberGeneratedUpfront = False,
					.Unicode = False,
					.TypeRef="CODE_CODE",
					.AccessModifier = AccessModifiers.Private	
				}
				objProductsSchema.Add(TributeDonationContactAcknowledgementLetterId)
				' Code property whose values come from the AppCodeLookup lookup instead of free
				' text; the parameters added below select which codes apply.
				Dim DefaultAckLetterSignorCode As New CodePropertyInfo() With{
        			.LookupType = LookupConfigType.APICodeNameValue,
        			.LookupName = "AppCodeLookup",
					.Name="DefaultAckLetterSignorCode",
					.ColumnName="DEFAULT_ACK_LETTER_SIGNOR_CODE",
					.Type= GetType(String),
					.PropertyType = PropertyTypeEnum.Code,
					.Caption="Default Signor",
					.IsValueType = True,
					.Unicode = False,
					.TypeRef="CODE_CODE",
					.AccessModifier = AccessModifiers.Private	
				}
        			' Parameters is a collection on the finished object, so it is filled after the
        			' object initializer rather than inside it. Subsystem FND and Type
        			' ACK_LETTER_SIGNOR select the signor codes.
        			DefaultAckLetterSignorCode.Parameters.Add(New CodeParameter("Subsystem", "FND",False))
        			DefaultAckLetterSignorCode.Parameters.Add(New CodeParameter("Type", "ACK_LETTER_SIGNOR",False))
				objProductsSchema.Add(DefaultAckLetterSignorCode)
				Dim DefaultSalutationCode As New CodePropertyInfo() With{
        			.LookupType = LookupConfigType.APICodeNameValue,
        			.LookupName = "AppCodeLookup",
					.Name="DefaultSalutationCode",
					.ColumnName="DEFAULT_SALUTATION_CODE",
					.Type= GetType(String),
					.PropertyType = PropertyTypeEnum.Code,
					.Caption="Default Salutation",
					.IsValueType = True,
					.Unicode = False,
					.TypeRef="CODE_CODE",
					.AccessModifier = AccessModifiers.Private	
				}
        			' The salutation lookup uses subsystem CUS and type CUS_SALUTATION, unlike the
        			' FND signor codes above.
        			DefaultSalutationCode.Parameters.Add(New CodeParameter("Subsystem", "CUS",False))
        			DefaultSalutationCode.Parameters.Add(New CodeParameter("Type", "CUS_SALUTATION",False))
				objProductsSchema.Add(DefaultSalutationCode)

			' The schema is registered only after every property has been added to it.
			Schemas.Add(objProductsSchema)
				_logger.Debug("Exiting InitializeSchema")
			End Sub
			#End Region

			#Region "Schema Retrieval Methods"
			''' <summary>
			''' Shared, so callers can get descriptors without an instance. It reflects on the
			''' resolved implementation type rather than on the declared item type.
			''' </summary>
			Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
				Dim APIObjType As Type = App.GetAPITypeForInterface(GetType(FundRaisingProduct))

				' FlattenHierarchy lets the lookup find a public static PropertyDescriptors method
				' declared on a base class of the resolved type.
				Dim method As System.Reflection.MethodInfo = APIObjType.GetMethod("PropertyDescriptors", _
					System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static)

				If method Is Nothing Then
					' If no such method exists, the standard TypeDescriptor properties of the
					' resolved type are returned.
					Return TypeDescriptor.GetProperties(APIObjType)
				Else
					' The method is static, so it is invoked with no target object and no
					' arguments.
					Return DirectCast(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
				End If
			End Function
			#End Region
		End Class
	End Namespace
