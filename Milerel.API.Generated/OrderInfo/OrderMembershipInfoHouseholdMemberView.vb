' Exposes one record of a read-only membership view that carries order line, household member,
' product, status and corporate fields. Every value is fetched by column name through the base
' BusinessObject's Getter and converted to its declared type. No property has a setter, and the
' class keeps no values in fields of its own. For that reason the serialization overrides only log
' and defer to the base class, with nothing extra to carry. Items belong in an
' OrderMembershipInfoHouseholdMemberViewList, and PropertyDescriptors returns the bindable
' properties in a fixed order for data binding.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace OrderInfo

    <Serializable()> _
    <Description("Order Membership Info Household Member View")> _
    Public Class OrderMembershipInfoHouseholdMemberView
        Inherits Milerel.API.Core.BusinessObject
        ''' <summary>
        ''' One logger is shared by all instances and is used only by the two serialization
        ''' overrides.
        ''' </summary>
        Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()


        ''' <summary>
        ''' Each constructor forwards its arguments unchanged to the matching base constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            ' Nothing is passed as the DataRow, so this overload makes the same base call as the
            ' one below, with no row.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' This signature is the one .NET serialization uses to rebuild an ISerializable object
        ''' from its stored data.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' This names the list class that holds these items.
                Return GetType(OrderMembershipInfoHouseholdMemberViewList)
            End Get
        End Property

        ''' <summary>
        ''' This class has no values outside the base store, so nothing is added to
        ''' TransientPropertyList; the override only logs and then runs the base step.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' There is nothing of this class's own to restore, so only the base deserialization runs
        ''' after the log call.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub

        ' Fields
        <Bindable(True)> _
        Public Overridable ReadOnly Property AssociateClassCode() As System.String
            Get
                ' Each property below reads Getter under a key spelled exactly like the column,
                ' and the mixed casing of CorporateMasterCustomerID and Primaryassociationflag is
                ' part of that key. PropertyDescriptors matches by property name, so a renamed
                ' property also needs its spd entry changed.
                Return CStr(Me.Getter("AssociateClassCode"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AssociateClassDescr() As System.String
            Get
                Return CStr(Me.Getter("AssociateClassDescr"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AssociateStatusDate() As System.DateTime
            Get
                ' Date columns go through CDate, which turns the stored Object into a DateTime.
                Return CDate(Me.Getter("AssociateStatusDate"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AssociateStatusDescr() As System.String
            Get
                Return CStr(Me.Getter("AssociateStatusDescr"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Association() As System.String
            Get
                Return CStr(Me.Getter("Association"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CorpName() As System.String
            Get
                Return CStr(Me.Getter("CorpName"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CorporateMasterCustomerID() As System.String
            Get
                ' The corporate customer is identified by a String master id paired with an Int32
                ' sub id. The same split appears in ShipMasterCustomerId and ShipSubCustomerId.
                Return CStr(Me.Getter("CorporateMasterCustomerID"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CorporateSubCustomerID() As System.Int32
            Get
                Return CInt(Me.Getter("CorporateSubCustomerID"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CurrencyCode() As System.String
            Get
                Return CStr(Me.Getter("CurrencyCode"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CustomerHouseholdId() As System.String
            Get
                Return CStr(Me.Getter("CustomerHouseholdId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CustomerHouseholdMemberId() As System.Int64
            Get
                ' CustomerHouseholdMemberId and ProductId are the Int64 columns in this view and
                ' are read with CLng. Using CInt on either would overflow for any value above
                ' Int32.MaxValue, 2,147,483,647.
                Return CLng(Me.Getter("CustomerHouseholdMemberId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CycleBeginDate() As System.DateTime
            Get
                Return CDate(Me.Getter("CycleBeginDate"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CycleEndDate() As System.DateTime
            Get
                Return CDate(Me.Getter("CycleEndDate"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property DonationFlag() As System.Boolean
            Get
                ' Flag columns convert with CBool, which also accepts numbers: 0 gives False and
                ' any other number gives True.
                Return CBool(Me.Getter("DonationFlag"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property FulfillStatusCode() As System.String
            Get
                ' The code and description columns come in pairs, such as FulfillStatusCode and
                ' FulfillStatusDescr. Each member of a pair is read separately, and this class
                ' does not check that the two agree.
                Return CStr(Me.Getter("FulfillStatusCode"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property FulfillStatusDescr() As System.String
            Get
                Return CStr(Me.Getter("FulfillStatusDescr"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property GraceDate() As System.DateTime
            Get
                Return CDate(Me.Getter("GraceDate"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property IncludeInMemberCountsFlag() As System.Boolean
            Get
                Return CBool(Me.Getter("IncludeInMemberCountsFlag"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property InitialBeginDate() As System.DateTime
            Get
                Return CDate(Me.Getter("InitialBeginDate"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property IsAssociateFlag() As System.Boolean
            Get
                Return CBool(Me.Getter("IsAssociateFlag"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property LastFirstName() As System.String
            Get
                Return CStr(Me.Getter("LastFirstName"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property LineStatusCode() As System.String
            Get
                Return CStr(Me.Getter("LineStatusCode"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property LineStatusDescr() As System.String
            Get
                Return CStr(Me.Getter("LineStatusDescr"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Membership() As System.String
            Get
                Return CStr(Me.Getter("Membership"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OrderDate() As System.DateTime
            Get
                Return CDate(Me.Getter("OrderDate"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OrderLineNumber() As System.Int32
            Get
                ' OrderNumber and OrderLineNumber are read-only here, unlike the settable pair on
                ' OrderMembershipAssociate.
                Return CInt(Me.Getter("OrderLineNumber"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OrderNumber() As System.String
            Get
                Return CStr(Me.Getter("OrderNumber"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OrganizationId() As System.String
            Get
                Return CStr(Me.Getter("OrganizationId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OrganizationUnitId() As System.String
            Get
                Return CStr(Me.Getter("OrganizationUnitId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ParentProduct() As System.String
            Get
                Return CStr(Me.Getter("ParentProduct"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Primaryassociationflag() As System.Boolean
            Get
                ' The lowercase spelling is used both as the Getter key and in the spd entry, and
                ' the two must stay identical.
                Return CBool(Me.Getter("Primaryassociationflag"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property PrimaryLevelFlag() As System.Boolean
            Get
                Return CBool(Me.Getter("PrimaryLevelFlag"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ProductCode() As System.String
            Get
                Return CStr(Me.Getter("ProductCode"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ProductId() As System.Int64
            Get
                Return CLng(Me.Getter("ProductId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property RecordTypeCode() As System.String
            Get
                Return CStr(Me.Getter("RecordTypeCode"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ShipMasterCustomerId() As System.String
            Get
                Return CStr(Me.Getter("ShipMasterCustomerId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ShipSubCustomerId() As System.Int32
            Get
                ' ShipSubCustomerId pairs with ShipMasterCustomerId in the same way that the
                ' corporate ids pair above.
                Return CInt(Me.Getter("ShipSubCustomerId"))
            End Get
        End Property

        ''' <summary>
        ''' Shared Shadows hides the base member of the same name for calls made through this type.
        ''' The method fills spd with the names of the 37 Bindable properties declared in this
        ''' class, in alphabetical order that ignores case. It then fetches descriptors for the type
        ''' from App.GetAPITypeForInterface and sorts them by that list.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim props As System.ComponentModel.PropertyDescriptorCollection
            Dim spd(37) As String
            Dim attr(0) As Attribute
            spd(0) = "AssociateClassCode"
            spd(1) = "AssociateClassDescr"
            spd(2) = "AssociateStatusDate"
            spd(3) = "AssociateStatusDescr"
            spd(4) = "Association"
            ' CorpName comes before CorporateMasterCustomerID because, after the shared "Corp",
            ' "N" sorts before "o" whether or not case is ignored.
            spd(5) = "CorpName"
            spd(6) = "CorporateMasterCustomerID"
            spd(7) = "CorporateSubCustomerID"
            spd(8) = "CurrencyCode"
            spd(9) = "CustomerHouseholdId"
            spd(10) = "CustomerHouseholdMemberId"
            spd(11) = "CycleBeginDate"
            spd(12) = "CycleEndDate"
            spd(13) = "DonationFlag"
            spd(14) = "FulfillStatusCode"
            spd(15) = "FulfillStatusDescr"
            spd(16) = "GraceDate"
            spd(17) = "IncludeInMemberCountsFlag"
            spd(18) = "InitialBeginDate"
            spd(19) = "IsAssociateFlag"
            spd(20) = "LastFirstName"
            spd(21) = "LineStatusCode"
            ' Primaryassociationflag comes before PrimaryLevelFlag because the order ignores case
            ' and "a" sorts before "l". An ordinal comparison would put uppercase "L" (0x4C) ahead
            ' of "a" (0x61).
            spd(22) = "LineStatusDescr"
            spd(23) = "Membership"
            spd(24) = "OrderDate"
            spd(25) = "OrderLineNumber"
            spd(26) = "OrderNumber"
            spd(27) = "OrganizationId"
            spd(28) = "OrganizationUnitId"
            spd(29) = "ParentProduct"
            spd(30) = "Primaryassociationflag"
            spd(31) = "PrimaryLevelFlag"
            spd(32) = "ProductCode"
            spd(33) = "ProductId"
            spd(34) = "RecordTypeCode"
            spd(35) = "ShipMasterCustomerId"
            spd(36) = "ShipSubCustomerId"
            ' Only the Bindable(True) attribute is handed to the type cache together with the
            ' type.
            attr(0) = New BindableAttribute(True)
            props = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderMembershipInfoHouseholdMemberView)), attr)
            ' PropertyDescriptorCollection.Sort with a name array returns a new collection, with
            ' the named descriptors first in array order and any others after them; props is left
            ' unchanged.
            Return props.Sort(spd)
        End Function
    End Class
End Namespace
