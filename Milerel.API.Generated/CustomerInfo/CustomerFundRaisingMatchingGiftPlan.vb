' Represents one customer's matching-gift plan as a business object that keeps its values in two
' ways. Most properties are read and written by name through the base class's Getter and Setter.
' Eight Friend fields hold summary values that only code in the same assembly can assign. Of
' these, only MaximumEmployeeMatchedGiftAmount is public-settable, and it alone is carried through
' serialization, by being written to and read back from TransientPropertyList. PropertyDescriptors
' gives data-binding code the bindable properties in a fixed display order.
Imports Milerel.API
Imports Milerel.API.Core
Imports Milerel.API.Core.BusinessObjectExtensions
Imports System.ComponentModel

Imports System.Runtime.Serialization
Imports Milerel.Logging

Namespace CustomerInfo

    ''' <summary>
    ''' Serializable so instances can be carried by the serialization constructor and the
    ''' transient-property hooks below; instances live in a CustomerFundRaisingMatchingGiftPlans
    ''' collection, as ContainerType reports.
    ''' </summary>
    <Serializable, _
     Description("Customer Fund Raising Matching Gift Plan")> _
    Public Class CustomerFundRaisingMatchingGiftPlan
        Inherits BusinessObject


		''' <summary>
		''' These Friend fields are not set anywhere in this class, so the matching read-only
		''' properties return 0 for Decimal or the initial value for String until assembly code
		''' assigns them.
		''' </summary>
		Friend _Available As Decimal

		Friend _DonationsMatched As Decimal

		Friend _DonorsMatched As Decimal

		Friend _MatchingGiftPayments As Decimal

		Friend _MatchingGiftPledges As Decimal

		Friend _MaximumEmployeeMatchedGiftAmount As Decimal

		''' <summary>
		''' Starting at String.Empty means PerGiftLimitDescription and PlanDescriptionMessage return
		''' an empty string, not Nothing, when nothing has been assigned.
		''' </summary>
		Friend _PerGiftLimitDescription As String = String.Empty

		Friend _PlanDescriptionMessage As String = String.Empty


		''' <summary>
		''' One logger shared by all instances, used only to trace the two serialization hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

		Public Sub New()
			MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes Nothing as the row, so the object starts without a DataRow but still belongs to
        ''' the given collection.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
		End Sub


		''' <summary>
		''' Binds the object to an existing row in the collection; the Getter and Setter properties
		''' then read and write that row's values.
		''' </summary>
		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub


        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Serialization constructor; it hands all restoring to the base, and
        ''' DeserializeTransientProperties then restores the field-backed value.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Returns the collection type, not an instance.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type

            Get
                Return GetType(CustomerFundRaisingMatchingGiftPlans)
            End Get

        End Property

        ''' <summary>
        ''' Runs the base step first, then stores MaximumEmployeeMatchedGiftAmount, which lives in a
        ''' plain field rather than behind Getter. The ContainsKey branch lets a second
        ''' serialization overwrite the earlier entry instead of adding one more under the same
        ''' name.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()


            ' NameOf yields the literal property name, so this key stays equal to the one read in
            ' DeserializeTransientProperties.
            If TransientPropertyList.ContainsKey(NameOf(MaximumEmployeeMatchedGiftAmount)) Then
                TransientPropertyList(NameOf(MaximumEmployeeMatchedGiftAmount)) = MaximumEmployeeMatchedGiftAmount
            Else
                TransientPropertyList.Add(NameOf(MaximumEmployeeMatchedGiftAmount), MaximumEmployeeMatchedGiftAmount)
            End If

        End Sub

        ''' <summary>
        ''' Counterpart of AddTransientPropertiesForSerialization: after the base step it copies the
        ''' saved value back through the property setter.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()

            ' The list entry is an untyped value assigned to a Decimal property, so Visual Basic's
            ' implicit conversion turns it back into Decimal.
            MaximumEmployeeMatchedGiftAmount = TransientPropertyList(NameOf(MaximumEmployeeMatchedGiftAmount))

        End Sub



        ''' <summary>
        ''' Read-only view of a Friend field; no Setter is involved, so the value is not taken from
        ''' the row.
        ''' </summary>
        <Bindable(True)> _
		Public Overridable ReadOnly Property Available() As Decimal
			Get
				Return _Available
			End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property DonationsMatched() As Decimal
			Get
				Return _DonationsMatched
			End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property DonorsMatched() As Decimal
			Get
				Return _DonorsMatched
			End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property MatchingGiftPayments() As Decimal
			Get
				Return _MatchingGiftPayments
			End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property MatchingGiftPledges() As Decimal
			Get
				Return _MatchingGiftPledges
			End Get

		End Property

		''' <summary>
		''' The setter writes the field directly, bypassing Setter, so this value travels with the
		''' object only through the transient list above.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property MaximumEmployeeMatchedGiftAmount() As Decimal
			Get
				Return _MaximumEmployeeMatchedGiftAmount
			End Get
			Set(ByVal value As Decimal)
				_MaximumEmployeeMatchedGiftAmount = value
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property PerGiftLimitDescription() As String
			Get
				Return _PerGiftLimitDescription
			End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property PlanDescriptionMessage() As String
			Get
				Return _PlanDescriptionMessage
			End Get

		End Property

		''' <summary>
		''' From here on, each property reads or writes a named value through the base Getter and
		''' Setter. The string must match the name used there, and the result is converted
		''' implicitly to the declared type, e.g. Long here.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property CustomerFundRaisingMatchingGiftPlanId() As Long
			Get
				Return Getter("CustomerFundRaisingMatchingGiftPlanId")
			End Get
			Set(ByVal value As Long)
				Setter("CustomerFundRaisingMatchingGiftPlanId", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property OrganizationId() As String
			Get
				Return Getter("OrganizationId")
			End Get
			Set(ByVal value As String)
				Setter("OrganizationId", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property OrganizationUnitId() As String
			Get
				Return Getter("OrganizationUnitId")
			End Get
			Set(ByVal value As String)
				Setter("OrganizationUnitId", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property MasterCustomerId() As String
			Get
				Return Getter("MasterCustomerId")
			End Get
			Set(ByVal value As String)
				Setter("MasterCustomerId", value)
			End Set
		End Property

		''' <summary>
		''' SubCustomerId pairs with MasterCustomerId; InTributeToSubCustomer pairs with
		''' InTributeToMasterCustomer in the same way further down.
		''' </summary>
		<Bindable(True)> _
		Public Overridable Property SubCustomerId() As Integer
			Get
				Return Getter("SubCustomerId")
			End Get
			Set(ByVal value As Integer)
				Setter("SubCustomerId", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property BeginDate() As Date
			Get
				Return Getter("BeginDate")
			End Get
			Set(ByVal value As Date)
				Setter("BeginDate", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property EndDate() As Date
			Get
				Return Getter("EndDate")
			End Get
			Set(ByVal value As Date)
				Setter("EndDate", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property PerGiftMatchUpToAmount() As Decimal
			Get
				Return Getter("PerGiftMatchUpToAmount")
			End Get
			Set(ByVal value As Decimal)
				Setter("PerGiftMatchUpToAmount", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property PerGiftMatchingPct() As Decimal
			Get
				Return Getter("PerGiftMatchingPct")
			End Get
			Set(ByVal value As Decimal)
				Setter("PerGiftMatchingPct", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property PlanLimitAmount() As Decimal
			Get
				Return Getter("PlanLimitAmount")
			End Get
			Set(ByVal value As Decimal)
				Setter("PlanLimitAmount", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property Fund() As String
			Get
				Return Getter("Fund")
			End Get
			Set(ByVal value As String)
				Setter("Fund", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property Appeal() As String
			Get
				Return Getter("Appeal")
			End Get
			Set(ByVal value As String)
				Setter("Appeal", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property Campaign() As String
			Get
				Return Getter("Campaign")
			End Get
			Set(ByVal value As String)
				Setter("Campaign", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property AcknowledgementName() As String
			Get
				Return Getter("AcknowledgementName")
			End Get
			Set(ByVal value As String)
				Setter("AcknowledgementName", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property InTributeToDescription() As String
			Get
				Return Getter("InTributeToDescription")
			End Get
			Set(ByVal value As String)
				Setter("InTributeToDescription", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property InTributeToMasterCustomer() As String
			Get
				Return Getter("InTributeToMasterCustomer")
			End Get
			Set(ByVal value As String)
				Setter("InTributeToMasterCustomer", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property InTributeToSubCustomer() As Integer
			Get
				Return Getter("InTributeToSubCustomer")
			End Get
			Set(ByVal value As Integer)
				Setter("InTributeToSubCustomer", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property Comments() As String
			Get
				Return Getter("Comments")
			End Get
			Set(ByVal value As String)
				Setter("Comments", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property TotalMatchedDonationsQuantity() As Long
			Get
				Return Getter("TotalMatchedDonationsQuantity")
			End Get
			Set(ByVal value As Long)
				Setter("TotalMatchedDonationsQuantity", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property TotalGiftMatchedAmount() As Decimal
			Get
				Return Getter("TotalGiftMatchedAmount")
			End Get
			Set(ByVal value As Decimal)
				Setter("TotalGiftMatchedAmount", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property TotalDonationAmount() As Decimal
			Get
				Return Getter("TotalDonationAmount")
			End Get
			Set(ByVal value As Decimal)
				Setter("TotalDonationAmount", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property FND720LastUpdateDate() As Date
			Get
				Return Getter("FND720LastUpdateDate")
			End Get
			Set(ByVal value As Date)
				Setter("FND720LastUpdateDate", value)
			End Set
		End Property

		''' <summary>
		''' PlanLimitReachedDate and the audit values below have only a getter here, so callers of
		''' this class cannot assign them.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property PlanLimitReachedDate() As Date
			Get
				Return Getter("PlanLimitReachedDate")
			End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				Return Getter("AddedBy")
			End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				Return Getter("AddedOn")
			End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return Getter("ChangedBy")
			End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return Getter("ChangedOn")
			End Get

		End Property

		''' <summary>
		''' ConcurrencyId is read-only here like the audit fields and is listed last in
		''' PropertyDescriptors' ordering.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				Return Getter("ConcurrencyId")
			End Get

		End Property

		<Bindable(True)> _
		Public Overridable Property MatchingGiftPlanTypeCode() As String
			Get
				Return Getter("MatchingGiftPlanTypeCode")
			End Get
			Set(ByVal value As String)
				Setter("MatchingGiftPlanTypeCode", value)
			End Set
		End Property

		<Bindable(True)> _
		Public Overridable Property TributeTypeCode() As String
			Get
				Return Getter("TributeTypeCode")
			End Get
			Set(ByVal value As String)
				Setter("TributeTypeCode", value)
			End Set
		End Property

		''' <summary>
		''' Returns a related Customer object that Getter looks up by this name; there is no setter,
		''' so the link cannot be changed through this property.
		''' </summary>
		<Bindable(True)> _
		Public Overridable ReadOnly Property CustomerFundRaisingMatchingGiftPlanCustomerInfo() As Milerel.API.Generated.CustomerInfo.Customer
			Get
				Return Getter("CustomerFundRaisingMatchingGiftPlanCustomerInfo")
			End Get

		End Property

		<Bindable(True)> _
		Public Overridable ReadOnly Property InTributeToCustomerInfo() As Milerel.API.Generated.CustomerInfo.Customer
			Get
				Return Getter("InTributeToCustomerInfo")
			End Get

		End Property


		''' <summary>
		''' Builds the descriptor list for data binding. PropertyDescriptorCollection.Sort(String())
		''' puts the named properties first in the array's order, then sorts the rest
		''' alphabetically. The field-backed properties and the two Customer links are not named, so
		''' they follow ConcurrencyId in alphabetical order: Available, then
		''' CustomerFundRaisingMatchingGiftPlanCustomerInfo, DonationsMatched and onward.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			' desired_order(30) declares indices 0 through 30; entries 0 to 29 set the display
			' order.
			Dim desired_order(30) As String, attributes(0) As Attribute
			desired_order(0) = "CustomerFundRaisingMatchingGiftPlanId"
			desired_order(1) = "OrganizationId"
			desired_order(2) = "OrganizationUnitId"
			desired_order(3) = "MasterCustomerId"
			desired_order(4) = "SubCustomerId"
			desired_order(5) = "BeginDate"
			desired_order(6) = "EndDate"
			desired_order(7) = "MatchingGiftPlanTypeCode"
			desired_order(8) = "PerGiftMatchUpToAmount"
			desired_order(9) = "PerGiftMatchingPct"
			desired_order(10) = "PlanLimitAmount"
			desired_order(11) = "Fund"
			desired_order(12) = "Appeal"
			desired_order(13) = "Campaign"
			desired_order(14) = "AcknowledgementName"
			desired_order(15) = "TributeTypeCode"
			desired_order(16) = "InTributeToDescription"
			desired_order(17) = "InTributeToMasterCustomer"
			desired_order(18) = "InTributeToSubCustomer"
			desired_order(19) = "Comments"
			desired_order(20) = "TotalMatchedDonationsQuantity"
			desired_order(21) = "TotalGiftMatchedAmount"
			desired_order(22) = "TotalDonationAmount"
			desired_order(23) = "FND720LastUpdateDate"
			desired_order(24) = "PlanLimitReachedDate"
			desired_order(25) = "AddedBy"
			desired_order(26) = "AddedOn"
			desired_order(27) = "ChangedBy"
			desired_order(28) = "ChangedOn"
			desired_order(29) = "ConcurrencyId"
			' Used as the attribute filter for GetProperties; every property in this class is
			' marked Bindable(True).
			attributes(0) = New BindableAttribute(True)
			' Properties are read from the type returned by [Global].App.GetAPITypeForInterface
			' for this class, through the TypeCache, so the list reflects that type's members.
			Dim pdc As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerFundRaisingMatchingGiftPlan)), attributes)
			Return pdc.Sort(desired_order)
		End Function

    End Class

End Namespace
