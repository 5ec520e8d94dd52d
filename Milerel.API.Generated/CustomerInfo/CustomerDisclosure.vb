' Defines a serializable business object for one customer disclosure record, whose values are kept
' in the BusinessObject base and reached by name through Getter and Setter. Each typed property
' casts the stored value with CType, so a Nothing result becomes the type's default: 0, False,
' Date.MinValue, or Nothing for strings. The constructors and both serialization overrides only
' forward to the base, logging each serialization step. PropertyDescriptors gives data-binding
' code the Bindable properties in a fixed display order, and ContainerType pairs the object with
' CustomerDisclosures.
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace CustomerInfo
    <Description("Customer Disclosure")> _
    <System.SerializableAttribute()> _
    Public Class CustomerDisclosure
        Inherits BusinessObject
#Region "Declarations"

        ''' <summary>
        ''' One logger shared by every instance of the class; each debug call also passes the
        ''' calling object's BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

#Region "Constructors"

        ''' <summary>
        ''' None of the constructors adds setup of its own. Each hands its arguments to the matching
        ''' BusinessObject constructor, so storage for an empty object, a collection member, a
        ''' collection member with a DataRow, or a Schema is built entirely by the base.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ' Serialization ctor
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Keeps the standard deserialization signature but reads nothing itself; all restoring
            ' of state is left to the base.
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Required Overrides"

        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                ' Returns the Type of CustomerDisclosures, the collection class this object
                ' belongs to, not an instance of it.
                Return GetType(CustomerDisclosures)
            End Get
        End Property

#End Region

#Region "Serialization"

        ''' <summary>
        ''' Override to implement serialization  of transient properties held in Me.TransientPropertyList
        ''' </summary>
        ''' <remarks>Transient properties hold values that should be sent to child objects BEFORE the object has been Inserted/Updated/Deleted in the DB</remarks>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs, then defers wholly to the base; this class keeps no transient values of its
            ' own, so it adds nothing to TransientPropertyList.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Override to implement deserialization  of transient properties held in Me.TransientPropertyList
        ''' </summary>
        ''' <remarks>Transient properties hold values that should be sent to child objects BEFORE the object has been Inserted/Updated/Deleted in the DB</remarks>
        Protected Overrides Sub DeserializeTransientProperties()
            ' Mirror of the serialization override: it only logs and lets the base restore its
            ' transient entries.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

#End Region

        <Bindable(True)> _
        Public Overridable Property CustomerDisclosureId() As Long
            Get
                ' Casts whatever Getter holds under this name; a Nothing result reads as 0, so 0
                ' can mean an unset id. The name string must match in Getter, in Setter and in the
                ' PropertyDescriptors list, or the property loses its place in the sort order.
                Return CType(Getter("CustomerDisclosureId"), Long)
            End Get
            Set(ByVal Value As Long)
                Setter("CustomerDisclosureId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                ' String properties pass Nothing through unchanged, so callers can receive Nothing
                ' as well as an empty string.
                Return CType(Getter("OrganizationId"), String)
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationId", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationUnitId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MasterCustomerId() As String
            Get
                Return CType(Getter("MasterCustomerId"), String)
            End Get
            Set(ByVal Value As String)
                Setter("MasterCustomerId", Value)
            End Set
        End Property


        <Bindable(True)> _
        Public Overridable Property SubCustomerId() As Integer
            Get
                ' Integer cast: a Nothing result reads as 0.
                Return CType(Getter("SubCustomerId"), Integer)
            End Get
            Set(ByVal Value As Integer)
                Setter("SubCustomerId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RelatedMasterCustomerId() As String
            Get
                Return CType(Getter("RelatedMasterCustomerId"), String)
            End Get
            Set(ByVal Value As String)
                Setter("RelatedMasterCustomerId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RelatedSubCustomerId() As Integer
            Get
                Return CType(Getter("RelatedSubCustomerId"), Integer)
            End Get
            Set(ByVal Value As Integer)
                Setter("RelatedSubCustomerId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RelatedCustomerName() As String
            Get
                Return CType(Getter("RelatedCustomerName"), String)
            End Get
            Set(ByVal Value As String)
                Setter("RelatedCustomerName", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BeginDate() As Date
            Get
                ' Date is a value type, so an unset BeginDate reads as Date.MinValue (1 January of
                ' year 1) and never as Nothing; the other Date properties behave the same way.
                Return CType(Getter("BeginDate"), Date)
            End Get
            Set(ByVal Value As Date)
                Setter("BeginDate", Value)
            End Set
        End Property


        <Bindable(True)> _
        Public Overridable Property EndDate() As Date
            Get
                Return CType(Getter("EndDate"), Date)
            End Get
            Set(ByVal Value As Date)
                Setter("EndDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DisclosureProductDescription() As String
            Get
                Return CType(Getter("DisclosureProductDescription"), String)
            End Get
            Set(ByVal Value As String)
                Setter("DisclosureProductDescription", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property IncludeEndedDisclosureFlag() As Boolean
            Get
                ' A Nothing value reads as False, so to callers an unset flag looks the same as an
                ' explicit False.
                Return CType(Getter("IncludeEndedDisclosureFlag"), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Setter("IncludeEndedDisclosureFlag", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property OriginalDisclosureDate() As Date
            Get
                Return CType(Getter("OriginalDisclosureDate"), Date)
            End Get
            Set(ByVal Value As Date)
                Setter("OriginalDisclosureDate", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property LastDisclosureVerificationDate() As Date
            Get
                Return CType(Getter("LastDisclosureVerificationDate"), Date)
            End Get
            Set(ByVal Value As Date)
                Setter("LastDisclosureVerificationDate", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property RespondentUserId() As String
            Get
                Return CType(Getter("RespondentUserId"), String)
            End Get
            Set(ByVal Value As String)
                Setter("RespondentUserId", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property Comments() As String
            Get
                Return CType(Getter("Comments"), String)
            End Get
            Set(ByVal Value As String)
                Setter("Comments", Value)
            End Set
        End Property

        ''' <summary>
        ''' AddedOn through ConcurrencyId have no setter, and this class never calls Setter for
        ''' those names, so nothing here can change them.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CType(Getter("AddedOn"), Date)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Getter("ChangedOn"), Date)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property

        ''' <summary>
        ''' Declared after the audit fields but listed sixth in PropertyDescriptors. Display
        ''' position comes from that list, not from where the property sits in the class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property DisclosureRelationshipCode() As String
            Get
                Return CType(Getter("DisclosureRelationshipCode"), String)
            End Get
            Set(ByVal Value As String)
                Setter("DisclosureRelationshipCode", Value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property CustomerInfo() As Customer
            Get
                ' Returns whatever Getter holds under "CustomerInfo", cast to Customer. It has no
                ' setter and is not in the sort list.
                Return CType(Getter("CustomerInfo"), Customer)
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property RelatedCustomerInfo() As Customer
            Get
                Return CType(Getter("RelatedCustomerInfo"), Customer)
            End Get
        End Property

        ''' <summary>
        ''' Shared and Shadows: called as CustomerDisclosure.PropertyDescriptors(). A call made
        ''' through the BusinessObject type still binds to the base version, not to this one.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection

            Dim pdc As PropertyDescriptorCollection
            Dim Attrs(0) As Attribute
            Dim sa(22) As String

            ' PropertyDescriptorCollection.Sort places these names first, in exactly this order,
            ' and the remaining properties after them in alphabetical order. For example,
            ' CustomerInfo and RelatedCustomerInfo are not listed, so they follow ConcurrencyId,
            ' with CustomerInfo ahead of RelatedCustomerInfo.
            sa(0) = "CustomerDisclosureId"
            sa(1) = "OrganizationId"
            sa(2) = "OrganizationUnitId"
            sa(3) = "MasterCustomerId"
            sa(4) = "SubCustomerId"
            sa(5) = "DisclosureRelationshipCode"
            sa(6) = "RelatedMasterCustomerId"
            sa(7) = "RelatedSubCustomerId"
            sa(8) = "RelatedCustomerName"
            sa(9) = "BeginDate"
            sa(10) = "EndDate"
            sa(11) = "DisclosureProductDescription"
            sa(12) = "IncludeEndedDisclosureFlag"
            sa(13) = "OriginalDisclosureDate"
            sa(14) = "LastDisclosureVerificationDate"
            sa(15) = "RespondentUserId"
            sa(16) = "Comments"
            sa(17) = "AddedOn"
            sa(18) = "AddedBy"
            sa(19) = "ChangedOn"
            sa(20) = "ChangedBy"
            sa(21) = "ConcurrencyId"

            ' Every property declared above carries Bindable(True), the attribute passed here
            ' together with the type that App.GetAPITypeForInterface maps this class to.
            Attrs(0) = New BindableAttribute(True)
            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerDisclosure)), Attrs)
            ' Sort returns a new, ordered collection; pdc stays as App.TypeCache returned it.
            Return pdc.Sort(sa)
        End Function


    End Class
End Namespace
