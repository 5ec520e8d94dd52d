Option Strict Off
Imports System
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace MembershipInfo

    ''' <summary>
    ''' Membership Product
    ''' </summary>
	<Serializable _
	, Description("Membership Product")> _
    Public Class MembershipProduct
        Inherits BusinessObject
        ''' <summary>
        ''' One logger is shared by every instance of this class.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#Region "Constructors"

        ''' <summary>
        ''' Creates a new instance of MembershipProduct
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Creates a new instance of MembershipProduct
        ''' </summary>
        ''' <param name="Container">The MembershipProducts that contains the MembershipProduct</param>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        ''' <summary>
        ''' Creates a new instance of MembershipProduct
        ''' </summary>
        ''' <param name="Container">The MembershipProducts that contains the MembershipProduct</param>
        ''' <param name="Row">The MembershipProduct view object of the underlying database</param>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            ' Values come from Row. Container links the object to the collection that holds it.
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Creates a new instance of MembershipProduct
        ''' </summary>
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Creates a new instance of MembershipProduct for serialization purposes.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' A formatter looks for this signature when it rebuilds a type that handles its own
            ' serialization. Keep it.
            MyBase.New(info, context)
        End Sub


#End Region

#Region "Type Methods"

        ''' <summary>
        ''' Must stay MembershipProducts, the collection the constructors take as Container.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(MembershipProducts)
            End Get
        End Property

#End Region

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' The entry is written before the base call, so it appears even if the base method
            ' throws.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            ' The base class does the work. This override adds only the log line.
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

#Region "Custom Properties"

        ''' <summary>
        ''' The sign on that created the record.  It could also be a user name if an imported record.
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' The audit fields AddedBy, AddedOn, ChangedBy and ChangedOn have getters only, so
                ' callers cannot set them through this object.
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property

        ''' <summary>
        ''' The date and time the record was inserted.
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                ' If Getter returns Nothing, this reads Date.MinValue, not an empty date.
                ' ChangedOn behaves the same way.
                Return CType(Getter("AddedOn"), Date)
            End Get
        End Property

        ''' <summary>
        ''' The sign on that last modified this record
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property

        ''' <summary>
        ''' The date and time the record was last updated.
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Getter("ChangedOn"), Date)
            End Get
        End Property

        ''' <summary>
        ''' This column is used by the membership administration team to put a historical membership
        ''' number on the customer.
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable Property DrataTixMembershipNumber() As Integer
            Get
                ' If Getter returns Nothing, this reads 0, so 0 cannot be told apart from an unset
                ' number.
                Return CType(Getter("DrataTixMembershipNumber"), Integer)
            End Get
            Set(ByVal Value As Integer)
                Setter("DrataTixMembershipNumber", Value)
            End Set
        End Property

        ''' <summary>
        ''' Increments by 1 every time the record is updated.
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' ConcurrencyId has no setter, so callers cannot change it here.
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property

        ''' <summary>
        ''' The description of the sub-group or logical member grouping.
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable Property Description() As String
            Get
                Return CType(Getter("Description"), String)
            End Get
            Set(ByVal Value As String)
                Setter("Description", Value)
            End Set
        End Property

        ''' <summary>
        ''' Indicates whether or not the subgroup members should be included in any renewal predictions
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable Property IncludeInCountFlag() As Boolean
            Get
                ' If Getter returns Nothing, this reads False. The same holds for the other
                ' Boolean flags of this class.
                Return CType(Getter("IncludeInCountFlag"), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Setter("IncludeInCountFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' An optional free-form text value that can be used for member grouping or to facilitate queries.
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable Property Level1() As String
            Get
                Return CType(Getter("Level1"), String)
            End Get
            Set(ByVal Value As String)
                Setter("Level1", Value)
            End Set
        End Property

        ''' <summary>
        ''' Secondary descriptive or reporting property
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable Property Level2() As String
            Get
                Return CType(Getter("Level2"), String)
            End Get
            Set(ByVal Value As String)
                Setter("Level2", Value)
            End Set
        End Property

        ''' <summary>
        ''' Tertiary descriptive or reporting property
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable Property Level3() As String
            Get
                Return CType(Getter("Level3"), String)
            End Get
            Set(ByVal Value As String)
                Setter("Level3", Value)
            End Set
        End Property

        ''' <summary>
        ''' Info/landing page for the product/member they purchased. It will redirect to this link
        '''             once we process the products.
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable Property OnlineContentURL() As String
            Get
                Return CType(Getter("OnlineContentURL"), String)
            End Get
            Set(ByVal Value As String)
                Setter("OnlineContentURL", Value)
            End Set
        End Property

        ''' <summary>
        ''' Foreign Key to membership product
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable Property OrganizationId() As String
            Get
                Return CType(Getter("OrganizationId"), String)
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Foreign Key to membership product
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationUnitId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Foreign Key to membership product
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable Property ProductId() As Long
            Get
                ' If Getter returns Nothing, this reads 0.
                Return CType(Getter("ProductId"), Long)
            End Get
            Set(ByVal Value As Long)
                Setter("ProductId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Used to force the system to recalculate the renewal month for this membership product.
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable Property RecalculateRenewalFlag() As Boolean
            Get
                Return CType(Getter("RecalculateRenewalFlag"), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Setter("RecalculateRenewalFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' This used to be used when customers renewed for a membership.
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable Property RenewAllComponentsFlag() As Boolean
            Get
                Return CType(Getter("RenewAllComponentsFlag"), Boolean)
            End Get
            Set(ByVal Value As Boolean)
                Setter("RenewAllComponentsFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' The parent membership.  This is Main Member Account.
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable Property SubgroupMasterCustomer() As String
            Get
                Return CType(Getter("SubgroupMasterCustomer"), String)
            End Get
            Set(ByVal Value As String)
                Setter("SubgroupMasterCustomer", Value)
            End Set
        End Property

        ''' <summary>
        ''' The sub id of the group account.  This is the Sub Account ID.
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable Property SubgroupSubCustomer() As Integer
            Get
                Return CType(Getter("SubgroupSubCustomer"), Integer)
            End Get
            Set(ByVal Value As Integer)
                Setter("SubgroupSubCustomer", Value)
            End Set
        End Property

        ''' <summary>
        ''' The Association Class Code specifies the class category for the membership that is a subgroup.
        '''             It inherits its security prerequisite information from the specified product.
        '''             Null is allowed.
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable Property AssociateClassCode() As String
            Get
                ' Declared after the subgroup fields, but it takes third place in the bindable
                ' order by name.
                Return CType(Getter("AssociateClassCode"), String)
            End Get
            Set(ByVal Value As String)
                Setter("AssociateClassCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' Specifies the end date mask for the subgroup membership type.
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable Property DefaultEndMask() As String
            Get
                Return CType(Getter("DefaultEndMask"), String)
            End Get
            Set(ByVal Value As String)
                Setter("DefaultEndMask", Value)
            End Set
        End Property

        ''' <summary>
        ''' Specifies the start date mask for the subgroup membership type.
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable Property DefaultStartMask() As String
            Get
                Return CType(Getter("DefaultStartMask"), String)
            End Get
            Set(ByVal Value As String)
                Setter("DefaultStartMask", Value)
            End Set
        End Property

        ''' <summary>
        ''' Your association-specific logical pricing group that the various options of a membership product
        '''             must all share.
        ''' </summary>
        <Bindable(True) _
        > _
        Public Overridable Property MemberGroup() As String
            Get
                Return CType(Getter("MemberGroup"), String)
            End Get
            Set(ByVal Value As String)
                Setter("MemberGroup", Value)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Builds the bindable property list for MembershipProduct in a fixed, name-ordered
        ''' sequence. It is Shared, so the order is the same for every instance.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim props As System.ComponentModel.PropertyDescriptorCollection
            ' Each entry must spell a property name exactly. A name that matches no bindable
            ' property places nothing. When a property is renamed, its Getter and Setter keys and
            ' its entry here change together.
            Dim sortNames As String() = New String(23) {}
            Dim attrs As Attribute() = New Attribute(0) {}
            sortNames(0) = "AddedBy"
            sortNames(1) = "AddedOn"
            ' AssociateClassCode is declared after SubgroupSubCustomer but sorts here by name.
            ' DefaultEndMask, DefaultStartMask and MemberGroup are placed by name in the same way.
            sortNames(2) = "AssociateClassCode"
            sortNames(3) = "ChangedBy"
            sortNames(4) = "ChangedOn"
            sortNames(5) = "DrataTixMembershipNumber"
            sortNames(6) = "ConcurrencyId"
            sortNames(7) = "DefaultEndMask"
            sortNames(8) = "DefaultStartMask"
            sortNames(9) = "Description"
            sortNames(10) = "IncludeInCountFlag"
            sortNames(11) = "Level1"
            sortNames(12) = "Level2"
            sortNames(13) = "Level3"
            sortNames(14) = "MemberGroup"
            sortNames(15) = "OnlineContentURL"
            sortNames(16) = "OrganizationId"
            sortNames(17) = "OrganizationUnitId"
            sortNames(18) = "ProductId"
            sortNames(19) = "RecalculateRenewalFlag"
            sortNames(20) = "RenewAllComponentsFlag"
            sortNames(21) = "SubgroupMasterCustomer"
            sortNames(22) = "SubgroupSubCustomer"
            ' Only properties marked Bindable(True) are returned. A property without the attribute
            ' is left out even if it is named above.
            attrs(0) = New BindableAttribute(True)
            ' The descriptors come from the type App.GetAPITypeForInterface returns for this
            ' class. That may be a derived type overriding these Overridable properties.
            props = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(MembershipProduct)), attrs)
            ' Sort returns a new ordered collection and leaves props as it was. Unlisted
            ' descriptors follow in default order.
            Return props.Sort(sortNames)
        End Function

    End Class

End Namespace
