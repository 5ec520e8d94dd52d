' Defines the strongly typed collection of AR receipt type records, mapped to the FAR_RECEIPT_TYPE
' table. InitializeClass records the declared list and item types and the implementation types
' mapped for them. InitializeSchema reads _List and builds a Schema of column, code lookup and
' child list properties, keyed on organization, organization unit and receipt type code. Fill,
' Expand, Find and FindAll delegate to BusinessObjectCollection and cast results back to
' ARReceiptTypes or ARReceiptType, while Item, Add and Remove work against the underlying List(Of
' BusinessObject). Fill builds a three-part key filter before loading, and Find and FindAll expand
' the collection before testing each element.
Option Explicit On
Option Strict On
Imports System
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums
Imports TIMSS.Enumerations
Imports KeyValue = System.Int32
Imports Milerel.API.Generated.GeneralLedgerInfo
Imports Milerel.Logging

Namespace AccountingInfo

    ''' <summary>
    ''' <para> This table will hold the types of receipts that can be entered in a system for processing thru AR. </para> 
    ''' <para> Key properties are:</para> 
    ''' <para>    Organization ID</para>
    ''' <para>    Organization Unit ID </para>
    ''' <para>    Receipt Type Code</para>
    ''' </summary>
    <Serializable()> _
    <Description("ARReceiptTypes")>
    <Bindable(True)>
    <ListBindable(True)>
    Public Class ARReceiptTypes
         Inherits API.Core.BusinessObjectCollection

        ''' <summary>
        ''' Shared by every instance of the class and used only for Debug tracing of method entry
        ''' and exit, so it has no effect on results.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        #Region "Constructors"
        ''' <summary>
        ''' Parameterless form; all setup is left to the base constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit straight to the base constructor;
        ''' nothing is stored in this class.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Used when the collection is created under a parent business object; the name and parent
        ''' go to the base unchanged.
        ''' </summary>
        Public Sub New( _
                        ByVal Name As String, _
                        ByVal ParentObject As BusinessObject _
                       )
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Serialization constructor matching the Serializable attribute on the class; the
        ''' SerializationInfo and StreamingContext go directly to the base so it can restore its own
        ''' state.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
        #End Region 'Constructors

        #Region "Initialize"

        ''' <summary>
        ''' Fills the four type fields the base collection uses. _List and _Item hold the declared
        ''' types, while _ListType and _ItemType hold whatever App.GetAPITypeForInterface maps them
        ''' to. InitializeSchema reads _List.FullName when no name is given, so this must have run
        ''' before such a schema is built.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Keeps a name set through the named constructor; only an empty name is replaced with
            ' the default.
            If Me.Name.Length = 0 Then Me.Name = "ARReceiptTypes"

            'Set the module (namespace) for this collection
            Me.MilerelNamespace = NamespaceEnum.AccountingInfo
            'set the "List" (this object) and "Item" types for this collection
            _List = GetType(ARReceiptTypes)
            ' The mapped type may differ from GetType(ARReceiptTypes), so the declared and mapped
            ' types are kept in separate fields and must not be swapped.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(ARReceiptType)
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Builds one Schema describing every property of an ARReceiptType and appends it to
        ''' Schemas. Each property info is configured in a With block and added in turn, so property
        ''' order in the schema follows the order of these regions.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim objSchema As New Schema

            ' String.IsNullOrEmpty treats Nothing and an empty string alike, so either falls back
            ' to the full name of _List; if _List were still Nothing at this point, reading
            ' FullName would throw.
            If Not (String.IsNullOrEmpty(strFullName)) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If
            ' The same fallback rule applies to the caption: Nothing or an empty string gives the
            ' fixed default caption.
            If Not (String.IsNullOrEmpty(strItemCaption)) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "AR Receipt Type"
            End If
            ' Every ColumnName set below refers to a column of this table.
            objSchema.TableName = "FAR_RECEIPT_TYPE"
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            #Region "ActiveFlag"
            ' Boolean column defaulting to True, so a newly added receipt type starts active
            ' unless changed; the YES_NO reference is shared by all the flag properties below.
            Dim oActiveFlag = New BooleanValuePropertyInfo
            With oActiveFlag
                .Name = "ActiveFlag"
                .ColumnName = "Active_Flag"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Active"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = True
            End With
            objSchema.Add(oActiveFlag)
            #End Region 'ActiveFlag
            #Region "AddedBy"
            ' Required audit field capped at 20 characters under the USER_ID reference; ChangedBy
            ' has the same length limits but is not marked required.
            Dim oAddedBy = New StringValuePropertyInfo
            With oAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            objSchema.Add(oAddedBy)
            #End Region 'AddedBy
            #Region "AddedOn"
            ' Required audit date; ChangedOn below carries no IsRequired setting.
            Dim oAddedOn = New DateValuePropertyInfo
            With oAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(oAddedOn)
            #End Region 'AddedOn
            #Region "CCLength"
            ' Stored as a CODE_CODE string rather than a number, and no MinValue, MaxValue or
            ' length limits are set for it.
            Dim oCCLength = New StringValuePropertyInfo
            With oCCLength
                .Name = "CCLength"
                .ColumnName = "CC_LENGTH"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Credit Card Length"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(oCCLength)
            #End Region 'CCLength
            #Region "CCStartDigits"
            ' Start digits are likewise a CODE_CODE string with no length limits set.
            Dim oCCStartDigits = New StringValuePropertyInfo
            With oCCStartDigits
                .Name = "CCStartDigits"
                .ColumnName = "CC_START_DIGITS"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Start Digits"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(oCCStartDigits)
            #End Region 'CCStartDigits
            #Region "ChangedBy"
            ' Optional counterpart of AddedBy, with the same 0 to 20 character range.
            Dim oChangedBy = New StringValuePropertyInfo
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
            End With
            objSchema.Add(oChangedBy)
            #End Region 'ChangedBy
            #Region "ChangedOn"
            Dim oChangedOn = New DateValuePropertyInfo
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
            objSchema.Add(oChangedOn)
            #End Region 'ChangedOn
            #Region "DRATATIXAoReceipt"
            ' The property name is used as it stands; it is bound to column USR_Y_AO_RECEIPT and
            ' defaults to False.
            Dim oDRATATIXAoReceipt = New BooleanValuePropertyInfo
            With oDRATATIXAoReceipt
                .Name = "DRATATIXAoReceipt"
                .ColumnName = "USR_Y_AO_RECEIPT"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Cmt Y Ao Receipt"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(oDRATATIXAoReceipt)
            #End Region 'DRATATIXAoReceipt
            #Region "ConcurrencyId"
            ' Required Int64 limited to plus or minus 999,999,999,999 (twelve nines), which lies
            ' well inside the Int64 range of about 9.2 times ten to the eighteenth.
            Dim oConcurrencyId = New LongValuePropertyInfo
            With oConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999999999
                .MaxValue = 999999999999
            End With
            objSchema.Add(oConcurrencyId)
            #End Region 'ConcurrencyId
            #Region "CreditCardReceiptFlag"
            ' Defaults to False; CreditCardTypeCode, CCLength and CCStartDigits are separate
            ' properties, and nothing in this schema links them to this flag.
            Dim oCreditCardReceiptFlag = New BooleanValuePropertyInfo
            With oCreditCardReceiptFlag
                .Name = "CreditCardReceiptFlag"
                .ColumnName = "CREDIT_CARD_RECEIPT_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Credit Card Receipt"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(oCreditCardReceiptFlag)
            #End Region 'CreditCardReceiptFlag
            #Region "DefaultForNewBatchFlag"
            ' Defaults to False, like most of the other flags.
            Dim oDefaultForNewBatchFlag = New BooleanValuePropertyInfo
            With oDefaultForNewBatchFlag
                .Name = "DefaultForNewBatchFlag"
                .ColumnName = "DEFAULT_FOR_NEW_BATCH_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Default for New Batch"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(oDefaultForNewBatchFlag)
            #End Region 'DefaultForNewBatchFlag
            #Region "Description"
            ' Required, and shares the MEDIUM_DESCRIPTION reference with WebDescription, which is
            ' also required.
            Dim oDescription = New StringValuePropertyInfo
            With oDescription
                .Name = "Description"
                .ColumnName = "DESCR"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(oDescription)
            #End Region 'Description
            #Region "DisplayOrder"
            ' Range 0 to 999 inclusive with default 0, so a new row takes the first sort position
            ' unless set; a value such as 1000 lies outside MaxValue.
            Dim oDisplayOrder = New IntegerValuePropertyInfo
            With oDisplayOrder
                .Name = "DisplayOrder"
                .ColumnName = "DISPLAY_ORDER"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Display Order"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SORT_ORDER"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999
            End With
            objSchema.Add(oDisplayOrder)
            #End Region 'DisplayOrder
            #Region "eCheckReceiptFlag"
            ' Unlike the other flags, this one has no DefaultValue.
            Dim oeCheckReceiptFlag = New BooleanValuePropertyInfo
            With oeCheckReceiptFlag
                .Name = "eCheckReceiptFlag"
                .ColumnName = "ECHECK_RECEIPT_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "eCheck Receipt"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(oeCheckReceiptFlag)
            #End Region 'eCheckReceiptFlag
            #Region "OrganizationId"
            ' KeyPosition 1 of the three-part key; OrganizationUnitId is 2 and ReceiptTypeCode is
            ' 3. The Fill overload filters on the same three names, and both organization fields
            ' use the ORG reference with a maximum length of 8.
            Dim oOrgId = New StringValuePropertyInfo
            With oOrgId
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            objSchema.Add(oOrgId)
            #End Region 'OrganizationId
            #Region "OrganizationUnitId"
            Dim oOrgUnitId = New StringValuePropertyInfo
            With oOrgUnitId
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            objSchema.Add(oOrgUnitId)
            #End Region 'OrganizationUnitId
            #Region "ReceiptTypeCode"
            ' Third key part. IsReadOnly.OnUpdate is set to True, so the read-only rule applies
            ' when an existing row is updated. The GLCashAccounts relationship below also joins on
            ' this name.
            Dim oReceiptTypeCode = New StringValuePropertyInfo
            With oReceiptTypeCode
                .Name = "ReceiptTypeCode"
                .ColumnName = "RECEIPT_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Receipt Type"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(oReceiptTypeCode)
            #End Region 'ReceiptTypeCode
            #Region "ValidateCheckDigitFlag"
            ' Defaults to False.
            Dim oValidateCheckDigitFlag = New BooleanValuePropertyInfo
            With oValidateCheckDigitFlag
                .Name = "ValidateCheckDigitFlag"
                .ColumnName = "VALIDATE_CHECK_DIGIT_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Validate Check Digit"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(oValidateCheckDigitFlag)
            #End Region 'ValidateCheckDigitFlag
            #Region "WebDescription"
            ' Required like Description and uses the same MEDIUM_DESCRIPTION reference, but is
            ' bound to its own WEB_DESCR column.
            Dim oWebDescription = New StringValuePropertyInfo
            With oWebDescription
                .Name = "WebDescription"
                .ColumnName = "WEB_DESCR"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Web Description"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(oWebDescription)
            #End Region 'WebDescription
            #Region "WebUsage"
            ' Shares the SORT_ORDER reference with DisplayOrder, but its range is -999 to 999
            ' rather than 0 to 999; the default is again 0.
            Dim oWebUsage = New IntegerValuePropertyInfo
            With oWebUsage
                .Name = "WebUsage"
                .ColumnName = "WEB_USAGE"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Web Usage"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SORT_ORDER"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = -999
                .MaxValue = 999
            End With
            objSchema.Add(oWebUsage)
            #End Region 'WebUsage
            #Region "Availability"
            ' Code property resolved through the AppCodeLookup; the Subsystem and Type parameters
            ' FAR and RECEIPT_AVAILABILITY select which code list applies. It is the only one of
            ' the three code properties marked required.
            Dim oAvailability = New CodePropertyInfo
            With oAvailability
                .LookupType = LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "Availability"
                .ColumnName = "AVAILABILITY_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Availability"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "FAR", False))
                .Parameters.Add(New CodeParameter("Type", "RECEIPT_AVAILABILITY", False))
            End With
            objSchema.Add(oAvailability)
            #End Region 'Availability
            #Region "CreditCardTypeCode"
            ' Same lookup mechanism, but with Subsystem CCP and Type CREDIT_CARD_TYPE, and not
            ' required.
            Dim oCreditCardTypeCode = New CodePropertyInfo
            With oCreditCardTypeCode
                .LookupType = LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "CreditCardTypeCode"
                .ColumnName = "CREDIT_CARD_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Credit Card Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "CCP", False))
                .Parameters.Add(New CodeParameter("Type", "CREDIT_CARD_TYPE", False))
            End With
            objSchema.Add(oCreditCardTypeCode)
            #End Region 'CreditCardTypeCode
            #Region "PaymentHandler"
            ' Also drawn from the CCP subsystem, with Type PAYMENT_HANDLER, and not required.
            Dim oPaymentHandler = New CodePropertyInfo
            With oPaymentHandler
                .LookupType = LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "PaymentHandler"
                .ColumnName = "PAYMENT_HANDLER_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Payment Handler"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "CCP", False))
                .Parameters.Add(New CodeParameter("Type", "PAYMENT_HANDLER", False))
            End With
            objSchema.Add(oPaymentHandler)
            #End Region 'PaymentHandler
            #Region "SwitchOrSoloCardFlag"
            ' Unlike every other value property here, no ColumnName, TypeRef or Unicode setting is
            ' given; only the name, type, caption, access and a default of False are set.
            Dim oSwitchOrSoloCardFlag = New BooleanValuePropertyInfo
            With oSwitchOrSoloCardFlag
                .Name = "SwitchOrSoloCardFlag"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Switch Or Solo Card"
                .IsValueType = True
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            objSchema.Add(oSwitchOrSoloCardFlag)
            #End Region 'SwitchOrSoloCardFlag
            #Region "GLCashAccounts"
            ' Child list property of type GLCashAccounts. The three RelationshipPair entries match
            ' each key of this record to the same-named property of the target, each with
            ' ValuePropogationFlags.Copy; MinOccurs and MaxOccurs are both 0 and the relationship
            ' type is OneToOne.
            Dim oGLCashAccounts = New ListPropertyInfo
            With oGLCashAccounts
                .Name = "GLCashAccounts"
                .Type = GetType(GLCashAccounts)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "GL Cash Account Info"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(GLCashAccounts)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = RelationshipTypeEnum.OneToOne
                .Relationship.Add( New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.Copy) )
                .Relationship.Add( New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, ValuePropogationFlags.Copy) )
                .Relationship.Add( New RelationshipPair("ReceiptTypeCode", "ReceiptTypeCode", True, ValuePropogationFlags.Copy) )
            End With
            objSchema.Add(oGLCashAccounts)
            #End Region 'GLCashAccounts
            ' Nothing is added to Schemas until every property has been attached to objSchema.
            Me.Schemas.Add(objSchema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Resolves the implementation type mapped for ARReceiptType, then looks for a public
        ''' static PropertyDescriptors method on it, with FlattenHierarchy letting inherited static
        ''' members count. If one exists, its result is returned; otherwise the descriptors come
        ''' from TypeDescriptor.GetProperties on that type.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim List_Type = [Global].App.GetAPITypeForInterface(GetType(ARReceiptType))
            Dim mi_list = List_Type.GetMethod("PropertyDescriptors", _
                                              System.Reflection.BindingFlags.Static Or _
                                              System.Reflection.BindingFlags.Public Or _
                                              System.Reflection.BindingFlags.FlattenHierarchy)
            If mi_list Is Nothing Then
                Return TypeDescriptor.GetProperties(List_Type)
            Else
                ' Passing Nothing as the target works because the lookup used BindingFlags.Static;
                ' CType throws if the returned object is not a PropertyDescriptorCollection.
                Return CType(mi_list.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function
        #End Region 'Initialize

        #Region "Restricted ListType Properties (see also BusinessObjectCollection.vb)"

        ''' <summary>
        ''' <para>[ Default ListType Property, used to access elements in the collection ]</para>
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ARReceiptType
            Get
                ' Casting Me to List(Of BusinessObject) reads the underlying list's Count. An
                ' out-of-range index returns Nothing instead of throwing: with three items,
                ' indexes 0 to 2 return items, while -1 or 3 return Nothing. The non-short-circuit
                ' And evaluates both tests, which is harmless here.
                If nIndex >= 0 And nIndex < DirectCast(Me, List(Of BusinessObject)).Count Then
                    ' CType throws InvalidCastException if the stored element is not an
                    ' ARReceiptType.
                    Return CType(MyBase.Item(nIndex), ARReceiptType)
                Else
                    Return Nothing
                End If
            End Get

        End Property

        ''' <summary>
        ''' <para> Finds the FIRST instance of the specified item, based on the supplied search expression </para>
        ''' </summary>
        ''' <param name="Match">
        ''' <para> An instance of the ListType object is passed to the caller supplied "Match" function, which 
        ''' performs an application defined comparison on the object, and returns True or False to indicate a match </para>
        ''' </param>
        Public Function Find(ByVal Match As Predicate(Of ARReceiptType)) As ARReceiptType
            _logger.Debug( Me.BusinessContext, "Executing Find(Match As Predicate(Of ARReceiptType))" )
            ' The null check runs before Expand, so a missing predicate fails without loading
            ' anything.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' Expand() is called first and its returned collection is searched. Each element is
            ' cast to ARReceiptType and tested in order, and FirstOrDefault stops at the first
            ' match or yields Nothing when none matches.
            Return  Expand().Select(Function(obj) DirectCast(obj, ARReceiptType)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function

        ''' <summary>
        ''' <para> Finds ALL instance of the specified item or items, based on the supplied search expression </para>
        ''' </summary>
        ''' <param name="Match">
        ''' <para> An instance of the ListType object is passed to the caller supplied "Match" function, which 
        ''' performs an application defined comparison on the object, and returns True or False to indicate a match </para>
        ''' </param>
        Public Function FindAll(ByVal Match As Predicate(Of ARReceiptType)) As List(Of ARReceiptType)
            _logger.Debug( Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ARReceiptType))")
            ' Same guard as Find: a null predicate throws before the collection is expanded.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' Same pipeline as Find, but ToList collects every match in order; with no matches the
            ' result is an empty list, not Nothing.
            Return  Expand().Select(Function(obj) DirectCast(obj, ARReceiptType)).Where(Function(obj) Match(obj)).ToList
        End Function

        #End Region 'Restricted ListType Properties

        #Region "Expand"

        ''' <summary>
        ''' <para> Expands the collection by filling in those items matching the Filter </para>
        ''' </summary>
        Public Shadows Function Expand() As ARReceiptTypes
            _logger.Debug( Me.BusinessContext, "Executing Expand()" )
            ' Shadows hides the base method rather than overriding it, so callers holding a
            ' BusinessObjectCollection reference reach the base version; DirectCast throws if the
            ' base returns any other type.
            Return DirectCast(MyBase.Expand, ARReceiptTypes)
        End Function

        ''' <summary>
        ''' <para> Expands the collection by filling in those items matching the specified Filter </para>
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As ARReceiptTypes
            _logger.Debug( Me.BusinessContext, "Executing Expand(newFilter As Filter)" )
            ' newFilter goes to the base unchanged; only the return type is narrowed.
            Return DirectCast(MyBase.Expand(newFilter), ARReceiptTypes)
        End Function

        ''' <summary>
        ''' <para> Expands the collection by filling in those items matching the specified Filter </para>
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ARReceiptTypes
            _logger.Debug( Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)" )
            ' The append flag is passed through as it is; its effect is decided by the base
            ' Expand.
            Return DirectCast(MyBase.Expand(newFilter, append), ARReceiptTypes)
        End Function

        #End Region 'Expand

        #Region "Fill"

        ''' <summary>
        ''' <para> Fills the collection with items directly from the application database </para>
        ''' </summary>
        Public Overridable Overloads Sub Fill( _
                                    ByVal OrganizationId As String, _
                                    ByVal OrganizationUnitId As String, _
                                    ByVal ReceiptTypeCode As String _
                                   )
            _logger.Debug( Me.BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal ReceiptTypeCode As String)" )
            ' Reset runs first so that the three key entries below start from a cleared Filter
            ' instead of joining whatever was set earlier.
            Filter.Reset()
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Filter.Add("ReceiptTypeCode", ReceiptTypeCode)
            ' The parameterless Fill then loads using the Filter just built; the names added above
            ' match the property names given in InitializeSchema, such as OrganizationId with
            ' KeyPosition 1.
            Fill()
        End Sub

        #End Region 'Fill

        #Region "Add"

        ''' <summary>
        ''' <para> This narrowly-typed method will add a new ARReceiptType object to this collection.</para>
        ''' </summary>
        Public Overridable Overloads Function Add( _
                                        ByVal Item As ARReceiptType _
                                       ) As Int32
            _logger.Debug( Me.BusinessContext, "Execuint Add(ByVal Item As AccountingInfo.ARReceiptType)" )
            ' Appends through List(Of BusinessObject) directly, not through MyBase.Add, which the
            ' parameterless overload uses to create items.
            DirectCast(Me, List(Of BusinessObject)).Add(CType(Item, BusinessObject))
            ' Returns the new item's index: with two items before the call, Count becomes 3 and 2
            ' is returned.
            Return DirectCast(Me, List(Of BusinessObject)).Count - 1
        End Function

        ''' <summary>
        ''' <para> This narrowly-typed method will add a new ARReceiptType object to this collection.</para>
        ''' </summary>
        Public Overridable Overloads Function Add() As ARReceiptType
            _logger.Debug( Me.BusinessContext, "Executing Add()" )
            ' Lets the base create the new element and casts it; DirectCast throws if the base
            ' returns something other than an ARReceiptType.
            Return DirectCast(MyBase.Add, ARReceiptType)
        End Function

        #End Region 'Add

        #Region "Remove"

        ''' <summary>
        ''' <para> This narrowly-typed method will remove the supplied ARReceiptType object from this collection </para>
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As ARReceiptType)
            _logger.Debug( Me.BusinessContext, "Executing Remove(ByVal Item As AccountingInfo.ARReceiptType)" )
            ' Upcasts the item and hands it to the base Remove, which decides what happens when
            ' the item is not in the collection.
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub

        #End Region 'Remove

    End Class 'ARReceiptTypes

End Namespace 'Milerel.API.Generated.AccountingInfo
