' Defines the Product business object, which exposes one product's data through three kinds of
' members. Most scalar properties read and write named values through the inherited Getter and
' Setter and convert each result to a typed value. Related child objects and collections come from
' Getter by name and are cast with DirectCast. A few values (two organization IDs, a set of
' Boolean product-kind flags and a Products list) live in Friend fields that only code in the same
' assembly can fill. A shared PropertyDescriptors function returns the bindable properties in a
' fixed order, and a group of overridable methods always throws NotImplementedException.
Option Explicit On
Option Strict On

Imports System.ComponentModel.LicenseException, System.ComponentModel, System.Data.SqlClient, Milerel.API.Core
Imports Milerel.API.Generated.SubsystemInfo
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.Data

'***************************************************************
''' <Summary>
'''     API object
''' </Summary>
'**************************************************************

Namespace ProductInfo
    ''' <summary>
    ''' Serializable lets formatter-based serialization accept the type, and the constructor taking
    ''' SerializationInfo and StreamingContext is the entry point used when such an object is
    ''' rebuilt. Description attaches the text "Product" for designers and TypeDescriptor lookups.
    ''' </summary>
    <Serializable()> _
    <Description("Product")> _
    Public Class Product
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' Friend rather than Private, so any code in this assembly may assign it directly. Inside
        ''' this class the only writes are the constructor assignments, and the matching property
        ''' below has no setter, so outside the assembly the value can only be read.
        ''' </summary>
        Friend _DRATATIXOrgId As String
        ''' <summary>
        ''' Kept apart from OrganizationUnitId, which is read through Getter; the two never feed
        ''' each other anywhere in this class, so one can change without the other.
        ''' </summary>
        Friend _DRATATIXOrgUnitId As String
        ''' <summary>
        ''' None of these Boolean flags is assigned anywhere in this class, so each keeps the CLR
        ''' default of False unless code in the same assembly writes the Friend field. Each has a
        ''' matching read-only property further down.
        ''' </summary>
        Friend _IsAccountSetupRequiredForFNDProduct As Boolean
        Friend _IsAssociateProductType As Boolean
        Friend _IsComponentOnlyStandingProduct As Boolean
        Friend _IsFACProduct As Boolean
        Friend _IsFNDProduct As Boolean
        Friend _IsINVProduct As Boolean
        Friend _IsMBRProduct As Boolean
        Friend _IsMTGProduct As Boolean
        Friend _IsPackageProduct As Boolean
        Friend _IsParentProduct As Boolean
        Friend _IsUmbrellaProduct As Boolean
        ''' <summary>
        ''' A plain field, separate from SubProductsWithParent, which is fetched through Getter. It
        ''' stays Nothing until code in the assembly assigns a Products collection, so readers of
        ''' SubProducts must allow for Nothing.
        ''' </summary>
        Friend _SubProducts As Products

        ''' <summary>
        ''' Shared and ReadOnly, so one logger instance serves every Product object and is created
        ''' once when the class is first used. Each Debug call passes the object's own
        ''' BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region "FACTORY METHODS"

#End Region

#Region "PROPERTIES"

#End Region

#Region "CONSTRUCTORS"
        ''' <summary>
        ''' Parameterless form, which lets designers, binders and serializers that need a default
        ''' constructor create an empty Product.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ' Every constructor sets both IDs to String.Empty after the base call, so DRATATIXOrgId
            ' and DRATATIXOrgUnitId start as empty strings, never Nothing. The flags start as False
            ' and _SubProducts starts as Nothing.
            _DRATATIXOrgId = String.Empty
            _DRATATIXOrgUnitId = String.Empty

        End Sub

        ''' <summary>
        ''' Passes Nothing as the row, so the object starts inside the given container with no
        ''' backing data row.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
            _DRATATIXOrgId = String.Empty
            _DRATATIXOrgUnitId = String.Empty

        End Sub

        ''' <summary>
        ''' Both the container and the row reach the base constructor, so values read later through
        ''' Getter depend on what the base class makes of this row. Because the ID assignments run
        ''' after MyBase.New returns, any overridable member the base constructor calls would still
        ''' see both IDs as Nothing.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
            _DRATATIXOrgId = String.Empty
            _DRATATIXOrgUnitId = String.Empty

        End Sub

        ''' <summary>
        ''' Creates the object from a Schema alone, with no container or row passed to the base.
        ''' </summary>
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
            _DRATATIXOrgId = String.Empty
            _DRATATIXOrgUnitId = String.Empty


        End Sub

        ''' <summary>
        ''' Rebuilds the object during deserialization. The base constructor receives the
        ''' SerializationInfo, but this class then sets both IDs to String.Empty, so their values
        ''' are not restored from the stream here, and the Boolean flags and _SubProducts come back
        ''' at their defaults.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            _DRATATIXOrgId = String.Empty
            _DRATATIXOrgUnitId = String.Empty


        End Sub

#End Region
        ''' <summary>
        ''' The container type for this business object.  All derived classes should override this method.ContainerType
        ''' </summary>
        ''' <returns>Container type for this business object.</returns>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Returns the collection type, not the item type. Products is also the type of
                ' SubProducts and SubProductsWithParent, so a Product's sub-product lists are
                ' containers of the same kind this object belongs to.
                Return GetType(Milerel.API.Generated.ProductInfo.Products)
            End Get
        End Property


#Region "DESERIALIZATION HELPER OVERRIDES"

        ''' <summary>
        '''Use this method to add ONLY TRANSIENT proeprties for serialization.  Do *not* add properties that
        '''can be retrieved using the Getter method inside this method.  These properties will be saved
        '''automatically.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' This override adds nothing class-specific, so the DRATATIXOrgId fields and the flags are
            ' not added for serialization here. The MyBase call keeps whatever the base
            ' implementation does.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()

        End Sub

        ''' <summary>
        ''' Use this method to deserialize transient properties that you added in AddTransientPropertiesForSerialization
        ''' For example,  _MyCustomProperty = DirectCast(Me.Deserialize("_MyCustomProperty"), String)
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            ' Logs before delegating, so the debug line appears even if the base call throws. Any
            ' class-specific restore code added later must read exactly the keys added in
            ' AddTransientPropertiesForSerialization.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            ' Skipping this call would drop whatever transient restore the base class performs.
            MyBase.DeserializeTransientProperties()
        End Sub

#End Region

#Region "SCALAR PROPERTIES"
        ''' <summary>
        ''' Returns the Friend field, which every constructor sets to String.Empty. Callers
        ''' therefore get an empty string rather than Nothing unless assembly code has stored
        ''' Nothing in the field. Overridable lets a derived class supply the value another way.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property DRATATIXOrgId() As String
            Get
                Return _DRATATIXOrgId
            End Get
        End Property

        ''' <summary>
        ''' Same pattern as DRATATIXOrgId, with the same empty-string starting value.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property DRATATIXOrgUnitId() As String
            Get
                Return _DRATATIXOrgUnitId
            End Get
        End Property

        ''' <summary>
        ''' Like the other flag properties, this only reports the Friend field, so it reads False
        ''' until assembly code sets _IsAccountSetupRequiredForFNDProduct. It does not consult
        ''' IsFNDProduct or any Getter value.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsAccountSetupRequiredForFNDProduct() As Boolean
            Get
                Return _IsAccountSetupRequiredForFNDProduct
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property IsAssociateProductType() As Boolean
            Get
                Return _IsAssociateProductType
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property IsComponentOnlyStandingProduct() As Boolean
            Get
                Return _IsComponentOnlyStandingProduct
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property IsFACProduct() As Boolean
            Get
                Return _IsFACProduct
            End Get
        End Property

        ''' <summary>
        ''' Independent of IsAccountSetupRequiredForFNDProduct. Nothing in this class keeps the two
        ''' consistent, so both can be True, both False, or either one alone.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsFNDProduct() As Boolean
            Get
                Return _IsFNDProduct
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property IsINVProduct() As Boolean
            Get
                Return _IsINVProduct
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property IsMBRProduct() As Boolean
            Get
                Return _IsMBRProduct
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property IsMTGProduct() As Boolean
            Get
                Return _IsMTGProduct
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property IsPackageProduct() As Boolean
            Get
                Return _IsPackageProduct
            End Get
        End Property

        ''' <summary>
        ''' This flag is a local field and is not derived from the ParentProduct string or from
        ''' ParentProductInfo, so a product may have a ParentProduct value while this still reads
        ''' False.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsParentProduct() As Boolean
            Get
                Return _IsParentProduct
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property IsUmbrellaProduct() As Boolean
            Get
                Return _IsUmbrellaProduct
            End Get
        End Property

        ''' <summary>
        ''' Returns the field as stored, with no lazy creation, so it is Nothing on a newly built
        ''' object. SubProductsWithParent further down is a separate collection obtained through
        ''' Getter.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property SubProducts() As Products
            Get
                Return _SubProducts
            End Get
        End Property

#End Region

#Region "ABSTRACT SCALAR ACCESSIBLE PROPERTIES"

        ''' <summary>
        ''' Read-only here, so callers cannot change the audit name through this class. The value
        ''' comes from Getter("AddedBy") and CStr, and CStr(Nothing) gives Nothing, so a missing
        ''' value reaches the caller as Nothing, not as an empty string.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        ''' <summary>
        ''' CDate of Nothing yields Date.MinValue (1 January 0001, midnight), so an absent value is
        ''' indistinguishable from that date. If Getter returned DBNull.Value, CDate would throw
        ''' InvalidCastException.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        '
        ' AppealExclusiveFlag
        '
        <Bindable(True)> _
        Public Overridable Property AppealExclusiveFlag() As Boolean
            Get
                ' The settable scalar properties below all follow this shape: the getter asks
                ' Getter for the named value and converts it, and the setter passes the same name
                ' to Setter. The name string must match the property name exactly, or reads and
                ' writes go to a different entry. CBool of Nothing gives False.
                Return CBool(Getter("AppealExclusiveFlag"))
            End Get
            Set(ByVal Value As Boolean)
                ' Value is already Boolean, so CBool returns it unchanged; the conversion only
                ' satisfies the uniform pattern. Any validation or change tracking happens inside
                ' Setter, not here.
                Setter("AppealExclusiveFlag", CBool(Value))
            End Set
        End Property

        '
        ' AvailableDate
        '
        <Bindable(True)> _
        Public Overridable Property AvailableDate() As Date
            Get
                ' A Date property, so an empty underlying value reads back as Date.MinValue.
                ' Writing Date.MinValue and reading it back gives the same result as never having
                ' written it.
                Return CDate(Getter("AvailableDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("AvailableDate", CDate(Value))
            End Set
        End Property

        '
        ' AvailableToOrdersFlag
        '
        <Bindable(True)> _
        Public Overridable Property AvailableToOrdersFlag() As Boolean
            Get
                ' Same Boolean read and write pattern as AppealExclusiveFlag, under its own name.
                Return CBool(Getter("AvailableToOrdersFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("AvailableToOrdersFlag", CBool(Value))
            End Set
        End Property

        '
        ' CampaignExclusiveFlag
        '
        <Bindable(True)> _
        Public Overridable Property CampaignExclusiveFlag() As Boolean
            Get
                Return CBool(Getter("CampaignExclusiveFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("CampaignExclusiveFlag", CBool(Value))
            End Set
        End Property

        '
        ' CCBillingDescription
        '
        <Bindable(True)> _
        Public Overridable Property CCBillingDescription() As String
            Get
                ' String properties convert with CStr, so a stored number or date would come back
                ' as its text form in the current culture, and Nothing stays Nothing. The setter
                ' passes the string straight to Setter without trimming or length checks.
                Return CStr(Getter("CCBillingDescription"))
            End Get
            Set(ByVal Value As String)
                Setter("CCBillingDescription", CStr(Value))
            End Set
        End Property

        '
        ' CCCityBillingDescription
        '
        <Bindable(True)> _
        Public Overridable Property CCCityBillingDescription() As String
            Get
                Return CStr(Getter("CCCityBillingDescription"))
            End Get
            Set(ByVal Value As String)
                Setter("CCCityBillingDescription", CStr(Value))
            End Set
        End Property

        '
        ' CCPhoneBillingDescription
        '
        <Bindable(True)> _
        Public Overridable Property CCPhoneBillingDescription() As String
            Get
                Return CStr(Getter("CCPhoneBillingDescription"))
            End Get
            Set(ByVal Value As String)
                Setter("CCPhoneBillingDescription", CStr(Value))
            End Set
        End Property

        '
        ' CCURLBillingDescription
        '
        <Bindable(True)> _
        Public Overridable Property CCURLBillingDescription() As String
            Get
                ' Stored and returned as plain text; this class does not check that the value is a
                ' well-formed URL.
                Return CStr(Getter("CCURLBillingDescription"))
            End Get
            Set(ByVal Value As String)
                Setter("CCURLBillingDescription", CStr(Value))
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                ' Read-only like AddedBy. Together with ChangedOn it is only reported here and
                ' never written by this class.
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                ' Nothing converts to Date.MinValue, so a record that has never been changed may
                ' show that date instead of Nothing.
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        '
        ' DRATATIXCccFlag
        '
        <Bindable(True)> _
        Public Overridable Property DRATATIXCccFlag() As Boolean
            Get
                ' A Getter-backed flag, unlike the Friend-field flags above, so it can be set
                ' through this property and read back from the base store.
                Return CBool(Getter("DRATATIXCccFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("DRATATIXCccFlag", CBool(Value))
            End Set
        End Property

        '
        ' DRATATIXProductSubclassCode
        '
        <Bindable(True)> _
        Public Overridable Property DRATATIXProductSubclassCode() As String
            Get
                Return CStr(Getter("DRATATIXProductSubclassCode"))
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXProductSubclassCode", CStr(Value))
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' Read-only, so a caller cannot alter it through this class. CLng converts
                ' whatever Getter returns; for a boxed Integer 7 the result is 7L, and Nothing
                ' gives 0.
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        '
        ' CourseCode
        '
        <Bindable(True)> _
        Public Overridable Property CourseCode() As String
            Get
                Return CStr(Getter("CourseCode"))
            End Get
            Set(ByVal Value As String)
                Setter("CourseCode", CStr(Value))
            End Set
        End Property

        '
        ' CreateTransactionFlag
        '
        <Bindable(True)> _
        Public Overridable Property CreateTransactionFlag() As Boolean
            Get
                Return CBool(Getter("CreateTransactionFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("CreateTransactionFlag", CBool(Value))
            End Set
        End Property

        '
        ' CumSoldQuantity
        '
        <Bindable(True)> _
        Public Overridable Property CumSoldQuantity() As Long
            Get
                ' CLng rounds a fractional source value to the nearest even whole number, so a
                ' stored 2.5 would read as 2 and 3.5 as 4, if Getter ever returns a non-integer
                ' number here.
                Return CLng(Getter("CumSoldQuantity"))
            End Get
            Set(ByVal Value As Long)
                Setter("CumSoldQuantity", CLng(Value))
            End Set
        End Property

        '
        ' DescriptionTextId
        '
        <Bindable(True)> _
        Public Overridable Property DescriptionTextId() As Long
            Get
                ' A Long identifier; 0 is what an absent value reads as, because CLng(Nothing) is
                ' 0.
                Return CLng(Getter("DescriptionTextId"))
            End Get
            Set(ByVal Value As Long)
                Setter("DescriptionTextId", CLng(Value))
            End Set
        End Property

        '
        ' DirectPriceUpdateFlag
        '
        <Bindable(True)> _
        Public Overridable Property DirectPriceUpdateFlag() As Boolean
            Get
                Return CBool(Getter("DirectPriceUpdateFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("DirectPriceUpdateFlag", CBool(Value))
            End Set
        End Property

        '
        ' EligibleForAgencyCommissionFlag
        '
        <Bindable(True)> _
        Public Overridable Property EligibleForAgencyCommissionFlag() As Boolean
            Get
                Return CBool(Getter("EligibleForAgencyCommissionFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("EligibleForAgencyCommissionFlag", CBool(Value))
            End Set
        End Property

        '
        ' EligibleForCommissionFlag
        '
        <Bindable(True)> _
        Public Overridable Property EligibleForCommissionFlag() As Boolean
            Get
                Return CBool(Getter("EligibleForCommissionFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("EligibleForCommissionFlag", CBool(Value))
            End Set
        End Property

        '
        ' EligibleForFreeShipping
        '
        <Bindable(True)> _
        Public Overridable Property EligibleForFreeShipping() As Boolean
            Get
                ' The name lacks the Flag suffix used by most Boolean properties, but the Getter
                ' and Setter key is exactly "EligibleForFreeShipping" and must stay so.
                Return CBool(Getter("EligibleForFreeShipping"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("EligibleForFreeShipping", CBool(Value))
            End Set
        End Property

        '
        ' ExamCode
        '
        <Bindable(True)> _
        Public Overridable Property ExamCode() As String
            Get
                Return CStr(Getter("ExamCode"))
            End Get
            Set(ByVal Value As String)
                Setter("ExamCode", CStr(Value))
            End Set
        End Property

        '
        ' ExcludeFromDiscountFlag
        '
        <Bindable(True)> _
        Public Overridable Property ExcludeFromDiscountFlag() As Boolean
            Get
                Return CBool(Getter("ExcludeFromDiscountFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("ExcludeFromDiscountFlag", CBool(Value))
            End Set
        End Property

        '
        ' ExpirationDate
        '
        <Bindable(True)> _
        Public Overridable Property ExpirationDate() As Date
            Get
                ' Same Date handling as AvailableDate; this class does not check that
                ' ExpirationDate falls after AvailableDate.
                Return CDate(Getter("ExpirationDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("ExpirationDate", CDate(Value))
            End Set
        End Property

        '
        ' FundExclusiveFlag
        '
        <Bindable(True)> _
        Public Overridable Property FundExclusiveFlag() As Boolean
            Get
                Return CBool(Getter("FundExclusiveFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("FundExclusiveFlag", CBool(Value))
            End Set
        End Property

        '
        ' HasAssignedSalesRepFlag
        '
        <Bindable(True)> _
        Public Overridable Property HasAssignedSalesRepFlag() As Boolean
            Get
                Return CBool(Getter("HasAssignedSalesRepFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("HasAssignedSalesRepFlag", CBool(Value))
            End Set
        End Property

        '
        ' IsDonationFlag
        '
        <Bindable(True)> _
        Public Overridable Property IsDonationFlag() As Boolean
            Get
                Return CBool(Getter("IsDonationFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("IsDonationFlag", CBool(Value))
            End Set
        End Property

        '
        ' LastSoldDate
        '
        <Bindable(True)> _
        Public Overridable Property LastSoldDate() As Date
            Get
                ' Written as given; this class does not compare it with AvailableDate or
                ' ExpirationDate.
                Return CDate(Getter("LastSoldDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("LastSoldDate", CDate(Value))
            End Set
        End Property

        '
        ' LongName
        '
        <Bindable(True)> _
        Public Overridable Property LongName() As String
            Get
                Return CStr(Getter("LongName"))
            End Get
            Set(ByVal Value As String)
                Setter("LongName", CStr(Value))
            End Set
        End Property

        '
        ' MasterProductFlag
        '
        <Bindable(True)> _
        Public Overridable Property MasterProductFlag() As Boolean
            Get
                Return CBool(Getter("MasterProductFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("MasterProductFlag", CBool(Value))
            End Set
        End Property

        '
        ' MeetingBadgeConfigMasterId
        '
        <Bindable(True)> _
        Public Overridable Property MeetingBadgeConfigMasterId() As Long
            Get
                ' Holds a Long reference value only; this class offers no property that loads the
                ' related object.
                Return CLng(Getter("MeetingBadgeConfigMasterId"))
            End Get
            Set(ByVal Value As Long)
                Setter("MeetingBadgeConfigMasterId", CLng(Value))
            End Set
        End Property

        '
        ' MembersOnlyFlag
        '
        <Bindable(True)> _
        Public Overridable Property MembersOnlyFlag() As Boolean
            Get
                Return CBool(Getter("MembersOnlyFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("MembersOnlyFlag", CBool(Value))
            End Set
        End Property

        '
        ' OnePriceOnlyFlag
        '
        <Bindable(True)> _
        Public Overridable Property OnePriceOnlyFlag() As Boolean
            Get
                Return CBool(Getter("OnePriceOnlyFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("OnePriceOnlyFlag", CBool(Value))
            End Set
        End Property

        '
        ' OrganizationId
        '
        <Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                ' Backed by Getter, unlike DRATATIXOrgId, which is a Friend field. The two are
                ' never synchronized here, so setting one leaves the other as it was.
                Return CStr(Getter("OrganizationId"))
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationId", CStr(Value))
            End Set
        End Property

        '
        ' OrganizationUnitId
        '
        <Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                ' Pairs with OrganizationId in the same way that DRATATIXOrgUnitId pairs with
                ' DRATATIXOrgId, with no link in this class between the Getter value and the
                ' Friend field.
                Return CStr(Getter("OrganizationUnitId"))
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationUnitId", CStr(Value))
            End Set
        End Property

        '
        ' PackageDiscountPct
        '
        <Bindable(True)> _
        Public Overridable Property PackageDiscountPct() As Decimal
            Get
                ' Decimal keeps the stored value exactly: CDec of a boxed Decimal 12.5 returns
                ' 12.5. No range check is made, so values below 0 or above 100 pass straight
                ' through to Setter.
                Return CDec(Getter("PackageDiscountPct"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("PackageDiscountPct", CDec(Value))
            End Set
        End Property

        '
        ' ParentProduct
        '
        <Bindable(True)> _
        Public Overridable Property ParentProduct() As String
            Get
                ' A text value. ParentProductInfo returns a Product object fetched under its own
                ' Getter key, and SetParentProduct in this class always throws, so code here
                ' should assign through this property setter.
                Return CStr(Getter("ParentProduct"))
            End Get
            Set(ByVal Value As String)
                Setter("ParentProduct", CStr(Value))
            End Set
        End Property

        '
        ' PrimarySearchGroup
        '
        <Bindable(True)> _
        Public Overridable Property PrimarySearchGroup() As String
            Get
                Return CStr(Getter("PrimarySearchGroup"))
            End Get
            Set(ByVal Value As String)
                Setter("PrimarySearchGroup", CStr(Value))
            End Set
        End Property

        '
        ' ProductCode
        '
        <Bindable(True)> _
        Public Overridable Property ProductCode() As String
            Get
                ' This setter writes through Setter, while SetProductCode further down always
                ' throws NotImplementedException. Calls that must work with this class as it
                ' stands should use the property.
                Return CStr(Getter("ProductCode"))
            End Get
            Set(ByVal Value As String)
                Setter("ProductCode", CStr(Value))
            End Set
        End Property

        '
        ' ProductId
        '
        <Bindable(True)> _
        Public Overridable Property ProductId() As Long
            Get
                ' CLng of Nothing is 0, so an unsaved product reads ProductId as 0 unless the base
                ' store supplies another value.
                Return CLng(Getter("ProductId"))
            End Get
            Set(ByVal Value As Long)
                Setter("ProductId", CLng(Value))
            End Set
        End Property

        '
        ' ProductManagerEmail
        '
        <Bindable(True)> _
        Public Overridable Property ProductManagerEmail() As String
            Get
                Return CStr(Getter("ProductManagerEmail"))
            End Get
            Set(ByVal Value As String)
                Setter("ProductManagerEmail", CStr(Value))
            End Set
        End Property

        '
        ' ProductStatusDate
        '
        <Bindable(True)> _
        Public Overridable Property ProductStatusDate() As Date
            Get
                Return CDate(Getter("ProductStatusDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("ProductStatusDate", CDate(Value))
            End Set
        End Property

        '
        ' ProductSubLine
        '
        <Bindable(True)> _
        Public Overridable Property ProductSubLine() As String
            Get
                Return CStr(Getter("ProductSubLine"))
            End Get
            Set(ByVal Value As String)
                Setter("ProductSubLine", CStr(Value))
            End Set
        End Property

        '
        ' ProductUrl
        '
        <Bindable(True)> _
        Public Overridable Property ProductUrl() As String
            Get
                Return CStr(Getter("ProductUrl"))
            End Get
            Set(ByVal Value As String)
                Setter("ProductUrl", CStr(Value))
            End Set
        End Property

        '
        ' QuantityPerUnit
        '
        <Bindable(True)> _
        Public Overridable Property QuantityPerUnit() As Integer
            Get
                ' The only Integer property here. CInt throws OverflowException if Getter returns
                ' a number outside the Integer range, for example a boxed Long 3000000000.
                Return CInt(Getter("QuantityPerUnit"))
            End Get
            Set(ByVal Value As Integer)
                Setter("QuantityPerUnit", CInt(Value))
            End Set
        End Property

        '
        ' QuestionnaireActiveFlag
        '
        <Bindable(True)> _
        Public Overridable Property QuestionnaireActiveFlag() As Boolean
            Get
                Return CBool(Getter("QuestionnaireActiveFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("QuestionnaireActiveFlag", CBool(Value))
            End Set
        End Property

        '
        ' QuestionnaireTitle
        '
        <Bindable(True)> _
        Public Overridable Property QuestionnaireTitle() As String
            Get
                ' Plain string with no length or format rule applied in this class.
                Return CStr(Getter("QuestionnaireTitle"))
            End Get
            Set(ByVal Value As String)
                Setter("QuestionnaireTitle", CStr(Value))
            End Set
        End Property

        '
        ' RenewableFlag
        '
        <Bindable(True)> _
        Public Overridable Property RenewableFlag() As Boolean
            Get
                Return CBool(Getter("RenewableFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("RenewableFlag", CBool(Value))
            End Set
        End Property

        '
        ' ReturnableFlag
        '
        <Bindable(True)> _
        Public Overridable Property ReturnableFlag() As Boolean
            Get
                Return CBool(Getter("ReturnableFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("ReturnableFlag", CBool(Value))
            End Set
        End Property

        '
        ' SegmentControlFlag
        '
        <Bindable(True)> _
        Public Overridable Property SegmentControlFlag() As Boolean
            Get
                Return CBool(Getter("SegmentControlFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("SegmentControlFlag", CBool(Value))
            End Set
        End Property

        '
        ' SegmentDescription
        '
        <Bindable(True)> _
        Public Overridable Property SegmentDescription() As String
            Get
                Return CStr(Getter("SegmentDescription"))
            End Get
            Set(ByVal Value As String)
                Setter("SegmentDescription", CStr(Value))
            End Set
        End Property

        '
        ' SegmentQualifier1
        '
        <Bindable(True)> _
        Public Overridable Property SegmentQualifier1() As String
            Get
                Return CStr(Getter("SegmentQualifier1"))
            End Get
            Set(ByVal Value As String)
                Setter("SegmentQualifier1", CStr(Value))
            End Set
        End Property

        '
        ' SegmentQualifier2
        '
        <Bindable(True)> _
        Public Overridable Property SegmentQualifier2() As String
            Get
                Return CStr(Getter("SegmentQualifier2"))
            End Get
            Set(ByVal Value As String)
                Setter("SegmentQualifier2", CStr(Value))
            End Set
        End Property

        '
        ' ShortName
        '
        <Bindable(True)> _
        Public Overridable Property ShortName() As String
            Get
                Return CStr(Getter("ShortName"))
            End Get
            Set(ByVal Value As String)
                Setter("ShortName", CStr(Value))
            End Set
        End Property

        '
        ' StandingOrderBackissFlag
        '
        <Bindable(True)> _
        Public Overridable Property StandingOrderBackissFlag() As Boolean
            Get
                Return CBool(Getter("StandingOrderBackissFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("StandingOrderBackissFlag", CBool(Value))
            End Set
        End Property

        '
        ' ValidFlag
        '
        <Bindable(True)> _
        Public Overridable Property ValidFlag() As Boolean
            Get
                Return CBool(Getter("ValidFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("ValidFlag", CBool(Value))
            End Set
        End Property

        '
        ' YtdSoldQuantity
        '
        <Bindable(True)> _
        Public Overridable Property YtdSoldQuantity() As Long
            Get
                ' Like CumSoldQuantity, this is a Long that can be written directly; this class
                ' does not keep it at or below CumSoldQuantity.
                Return CLng(Getter("YtdSoldQuantity"))
            End Get
            Set(ByVal Value As Long)
                Setter("YtdSoldQuantity", CLng(Value))
            End Set
        End Property

        '
        ' ZeroPriceFlag
        '
        <Bindable(True)> _
        Public Overridable Property ZeroPriceFlag() As Boolean
            Get
                Return CBool(Getter("ZeroPriceFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("ZeroPriceFlag", CBool(Value))
            End Set
        End Property

        '
        ' UseProductClassConfText
        '
        <Bindable(True)> _
        Public Overridable Property UseProductClassConfTextFlag() As Boolean
            Get
                ' The Getter and Setter key is "UseProductClassConfTextFlag", so the property
                ' name, not the shorter heading above it, is the name to keep in step with
                ' PropertyDescriptors.
                Return CBool(Getter("UseProductClassConfTextFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("UseProductClassConfTextFlag", CBool(Value))
            End Set
        End Property

        '
        ' OrderConfText
        '
        <Bindable(True)> _
        Public Overridable Property OrderConfText() As String
            Get
                ' This text and UseProductClassConfTextFlag are stored separately; this class does
                ' not choose between OrderConfText and ProductClassText based on the flag.
                Return CStr(Getter("OrderConfText"))
            End Get
            Set(ByVal Value As String)
                Setter("OrderConfText", CStr(Value))
            End Set
        End Property

        '
        ' Appeal
        '
        <Bindable(True)> _
        Public Overridable Property Appeal() As String
            Get
                Return CStr(Getter("Appeal"))
            End Get
            Set(ByVal Value As String)
                Setter("Appeal", CStr(Value))
            End Set
        End Property


        '
        ' Campaign
        '
        <Bindable(True)> _
        Public Overridable Property Campaign() As String
            Get
                Return CStr(Getter("Campaign"))
            End Get
            Set(ByVal Value As String)
                Setter("Campaign", CStr(Value))
            End Set
        End Property

        '
        ' DRATATIXBranch
        '
        <Bindable(True)> _
        Public Overridable Property DRATATIXBranch() As String
            Get
                Return CStr(Getter("DRATATIXBranch"))
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXBranch", CStr(Value))
            End Set
        End Property

        '
        ' Currency Lock Code
        '
        <Bindable(True)> _
        Public Overridable Property CurrencyLockCode() As String
            Get
                ' String code converted with CStr; an absent value reads as Nothing.
                Return CStr(Getter("CurrencyLockCode"))
            End Get
            Set(ByVal Value As String)
                Setter("CurrencyLockCode", CStr(Value))
            End Set
        End Property

        '
        ' Fund
        '
        <Bindable(True)> _
        Public Overridable Property Fund() As String
            Get
                Return CStr(Getter("Fund"))
            End Get
            Set(ByVal Value As String)
                Setter("Fund", CStr(Value))
            End Set
        End Property


        '
        ' PackageSelectionTypeCode
        '
        <Bindable(True)> _
        Public Overridable Property PackageSelectionTypeCode() As String
            Get
                Return CStr(Getter("PackageSelectionTypeCode"))
            End Get
            Set(ByVal Value As String)
                Setter("PackageSelectionTypeCode", CStr(Value))
            End Set
        End Property

        '
        ' PricingMethodCode
        '
        <Bindable(True)> _
        Public Overridable Property PricingMethodCode() As String
            Get
                Return CStr(Getter("PricingMethodCode"))
            End Get
            Set(ByVal Value As String)
                Setter("PricingMethodCode", CStr(Value))
            End Set
        End Property


        '
        ' ProductClassCode
        '
        <Bindable(True)> _
        Public Overridable Property ProductClassCode() As String
            Get
                Return CStr(Getter("ProductClassCode"))
            End Get
            Set(ByVal Value As String)
                Setter("ProductClassCode", CStr(Value))
            End Set
        End Property

        '
        ' ProductStatusCode
        '
        <Bindable(True)> _
        Public Overridable Property ProductStatusCode() As String
            Get
                Return CStr(Getter("ProductStatusCode"))
            End Get
            Set(ByVal Value As String)
                Setter("ProductStatusCode", CStr(Value))
            End Set
        End Property


        '
        ' ProductTypeCode
        '
        <Bindable(True)> _
        Public Overridable Property ProductTypeCode() As String
            Get
                Return CStr(Getter("ProductTypeCode"))
            End Get
            Set(ByVal Value As String)
                Setter("ProductTypeCode", CStr(Value))
            End Set
        End Property


        '
        ' SegmentRuleCode
        '
        <Bindable(True)> _
        Public Overridable Property SegmentRuleCode() As String
            Get
                Return CStr(Getter("SegmentRuleCode"))
            End Get
            Set(ByVal Value As String)
                Setter("SegmentRuleCode", CStr(Value))
            End Set
        End Property

        '
        ' Subsystem
        '
        <Bindable(True)> _
        Public Overridable Property Subsystem() As String
            Get
                ' Text value stored under the name "Subsystem".
                Return CStr(Getter("Subsystem"))
            End Get
            Set(ByVal Value As String)
                Setter("Subsystem", CStr(Value))
            End Set
        End Property

        '
        ' UnitOfMeasureCode
        '
        <Bindable(True)> _
        Public Overridable Property UnitOfMeasureCode() As String
            Get
                Return CStr(Getter("UnitOfMeasureCode"))
            End Get
            Set(ByVal Value As String)
                Setter("UnitOfMeasureCode", CStr(Value))
            End Set
        End Property

#End Region

#Region "OBJECT ACCESSIBLE PROPERTIES"


#Region "1:M CHILD COLLECTIONS"
        <Bindable(True)> _
        Public Overridable ReadOnly Property Accounts() As ProductAccounts
            Get
                ' Object-valued properties fetch by name and cast with DirectCast. DirectCast of
                ' Nothing returns Nothing, but a stored object of any other type raises
                ' InvalidCastException, so the Getter entry must hold exactly a ProductAccounts or
                ' a subclass of it.
                Return DirectCast(Getter("Accounts"), ProductAccounts)
            End Get
        End Property


        <Bindable(True)> _
        Public Overridable ReadOnly Property AdvertisingMediaInfo() As Milerel.API.Generated.AdvertisingInfo.AdvertisingMedia
            Get
                ' Returns a single related object rather than a collection, even though it sits in
                ' the child-collection region.
                Return DirectCast(Getter("AdvertisingMediaInfo"), Milerel.API.Generated.AdvertisingInfo.AdvertisingMedia)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AdvertisingProduct() As Milerel.API.Generated.AdvertisingInfo.AdvertisingProduct
            Get
                Return DirectCast(Getter("AdvertisingProduct"), Milerel.API.Generated.AdvertisingInfo.AdvertisingProduct)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CancellationFees() As ProductCancelFees
            Get
                Return DirectCast(Getter("CancellationFees"), ProductCancelFees)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Certification() As Milerel.API.Generated.CertificationInfo.Certification
            Get
                Return DirectCast(Getter("Certification"), Milerel.API.Generated.CertificationInfo.Certification)
            End Get
        End Property


        <Bindable(True)> _
        Public Overridable ReadOnly Property DRATATIXProductDetail() As Milerel.API.Generated.CommunityInfo.DRATATIXProductInfo
            Get
                ' The property name differs from its type name, DRATATIXProductInfo, and the
                ' Getter key follows the property name.
                Return DirectCast(Getter("DRATATIXProductDetail"), Milerel.API.Generated.CommunityInfo.DRATATIXProductInfo)
            End Get
        End Property



        <Bindable(True)> _
        Public Overridable ReadOnly Property Components() As ProductComponents
            Get
                ' Read-only reference, so callers change components through the returned
                ' collection, not by replacing it.
                Return DirectCast(Getter("Components"), ProductComponents)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property DCDFiles() As Milerel.API.Generated.DigitalContentDeliveryInfo.DigitalContentDeliverySetupList
            Get
                Return DirectCast(Getter("DCDFiles"), Milerel.API.Generated.DigitalContentDeliveryInfo.DigitalContentDeliverySetupList)
            End Get
        End Property


        <Bindable(True)> _
        Public Overridable ReadOnly Property ExhibitionProduct() As Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct
            Get
                Return DirectCast(Getter("ExhibitionProduct"), Milerel.API.Generated.ExhibitionInfo.ExhibitionProduct)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property FundRaisingProduct() As Milerel.API.Generated.FundRaisingInfo.FundRaisingProduct
            Get
                Return DirectCast(Getter("FundRaisingProduct"), Milerel.API.Generated.FundRaisingInfo.FundRaisingProduct)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property GLSubsystemAccountDefaults() As Milerel.API.Generated.GeneralLedgerInfo.GLProductAccountDefault
            Get
                Return DirectCast(Getter("GLSubsystemAccountDefaults"), Milerel.API.Generated.GeneralLedgerInfo.GLProductAccountDefault)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property InventoryProduct() As Milerel.API.Generated.InventoriedProductInfo.InventoryProduct
            Get
                Return DirectCast(Getter("InventoryProduct"), Milerel.API.Generated.InventoriedProductInfo.InventoryProduct)
            End Get
        End Property


        <Bindable(True)> _
        Public Overridable ReadOnly Property MeetingProduct() As Milerel.API.Generated.MeetingInfo.MeetingProduct
            Get
                Return DirectCast(Getter("MeetingProduct"), Milerel.API.Generated.MeetingInfo.MeetingProduct)
            End Get
        End Property


        <Bindable(True)> _
        Public Overridable ReadOnly Property MeetingProductLocations() As Milerel.API.Generated.MeetingInfo.MeetingProductLocations
            Get
                ' Comes from Getter("MeetingProductLocations"), a different key from
                ' MeetingProduct, so each of the two may be present while the other is Nothing.
                Return DirectCast(Getter("MeetingProductLocations"), Milerel.API.Generated.MeetingInfo.MeetingProductLocations)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property MemberGroup() As Milerel.API.Generated.MembershipInfo.MembershipGroup
            Get
                Return DirectCast(Getter("MemberGroup"), Milerel.API.Generated.MembershipInfo.MembershipGroup)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property MembershipProduct() As Milerel.API.Generated.MembershipInfo.MembershipProduct
            Get
                Return DirectCast(Getter("MembershipProduct"), Milerel.API.Generated.MembershipInfo.MembershipProduct)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ParentFundInfo() As Milerel.API.Generated.FundRaisingInfo.FundRaisingFund
            Get
                Return DirectCast(Getter("ParentFundInfo"), Milerel.API.Generated.FundRaisingInfo.FundRaisingFund)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ParentProductInfo() As Product
            Get
                ' Returns another Product through Getter, so a chain of ParentProductInfo reads
                ' can walk up through parent products. This property does not guard against a
                ' product that leads back to itself.
                Return DirectCast(Getter("ParentProductInfo"), Product)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property PaymentSchedules() As ProductPaymentSchedules
            Get
                Return DirectCast(Getter("PaymentSchedules"), ProductPaymentSchedules)
            End Get
        End Property


        <Bindable(True)> _
        Public Overridable ReadOnly Property PricingList() As ProductPricingList
            Get
                ' DirectCast requires a ProductPricingList or a type derived from it; any other
                ' stored type throws InvalidCastException.
                Return DirectCast(Getter("PricingList"), ProductPricingList)
            End Get
        End Property


        <Bindable(True)> _
        Public Overridable ReadOnly Property ProductClassText() As ProductClassText
            Get
                Return DirectCast(Getter("ProductClassText"), ProductClassText)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ProductSeo() As ProductSeo
            Get
                Return DirectCast(Getter("ProductSeo"), ProductSeo)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property RateCodes() As ProductRateCodes
            Get
                Return DirectCast(Getter("RateCodes"), ProductRateCodes)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Relations() As ProductRelations
            Get
                Return DirectCast(Getter("Relations"), ProductRelations)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property RevenueDistributionMasters() As ProductRevenueDistributionMasters
            Get
                Return DirectCast(Getter("RevenueDistributionMasters"), ProductRevenueDistributionMasters)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Shippings() As ProductShippings
            Get
                Return DirectCast(Getter("Shippings"), ProductShippings)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property SubProductsWithParent() As Products
            Get
                ' Fetched through Getter, unlike SubProducts, which reads the Friend field. The
                ' two lists are not kept in step by this class.
                Return DirectCast(Getter("SubProductsWithParent"), Products)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property SubscriptionProduct() As Milerel.API.Generated.SubscriptionInfo.SubscriptionProduct
            Get
                Return DirectCast(Getter("SubscriptionProduct"), Milerel.API.Generated.SubscriptionInfo.SubscriptionProduct)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property SubsystemRateDefaults() As RateStructureDefaultRates
            Get
                ' Cast to RateStructureDefaultRates, a type not qualified by namespace here, so it
                ' is found through the file's Imports or the ProductInfo namespace.
                Return DirectCast(Getter("SubsystemRateDefaults"), RateStructureDefaultRates)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property TranscriptProduct() As Milerel.API.Generated.TranscriptInfo.TranscriptProduct
            Get
                Return DirectCast(Getter("TranscriptProduct"), Milerel.API.Generated.TranscriptInfo.TranscriptProduct)
            End Get
        End Property



        <Bindable(True)> _
        Public Overridable ReadOnly Property WebControl() As ProductWebControl
            Get
                ' Last of the object properties; the names of object properties like this one are
                ' not in the PropertyDescriptors filter list.
                Return DirectCast(Getter("WebControl"), ProductWebControl)
            End Get
        End Property

#End Region

#End Region


#Region "PROPERTY DESCRIPTORS"

        ''' <summary>
        ''' Shared Shadows hides any base member of the same name. Product.PropertyDescriptors()
        ''' runs this version, but a call made through the base type name still runs the base one,
        ''' because shadowing is resolved at compile time and is not virtual.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim collection As PropertyDescriptorCollection

            ' Each name placed in this array fixes that property's position in the returned
            ' collection, so changing the order here changes the column or field order seen by
            ' bound consumers.
            Dim myFilter(75) As String
            ' A single-element array, because only the BindableAttribute below is used as the
            ' attribute criterion.
            Dim myAttributes(0) As System.Attribute


            ' Entries follow the order assigned here rather than strict alphabetical order; for
            ' instance DRATATIXBranch sits between ChangedOn and ConcurrencyId, and
            ' UseProductClassConfTextFlag and OrderConfText come last. A new scalar property must
            ' be added here to get a fixed place.
            myFilter(0) = "AddedBy"
            myFilter(1) = "AddedOn"
            myFilter(2) = "Appeal"
            myFilter(3) = "AppealExclusiveFlag"
            myFilter(4) = "AvailableDate"
            myFilter(5) = "AvailableToOrdersFlag"
            myFilter(6) = "Campaign"
            myFilter(7) = "CampaignExclusiveFlag"
            myFilter(8) = "CCBillingDescription"
            myFilter(9) = "CCCityBillingDescription"
            myFilter(10) = "CCPhoneBillingDescription"
            myFilter(11) = "CCURLBillingDescription"
            myFilter(12) = "ChangedBy"
            myFilter(13) = "ChangedOn"
            myFilter(14) = "DRATATIXBranch"
            myFilter(15) = "DRATATIXCccFlag"
            myFilter(16) = "DRATATIXProductSubclassCode"
            myFilter(17) = "ConcurrencyId"
            myFilter(18) = "CourseCode"
            myFilter(19) = "CreateTransactionFlag"
            myFilter(20) = "CumSoldQuantity"
            myFilter(21) = "CurrencyLockCode"
            myFilter(22) = "DescriptionTextId"
            myFilter(23) = "DirectPriceUpdateFlag"
            myFilter(24) = "EligibleForAgencyCommissionFlag"
            myFilter(25) = "EligibleForCommissionFlag"
            myFilter(26) = "EligibleForFreeShipping"
            myFilter(27) = "ExamCode"
            myFilter(28) = "ExcludeFromDiscountFlag"
            myFilter(29) = "ExpirationDate"
            myFilter(30) = "Fund"
            myFilter(31) = "FundExclusiveFlag"
            myFilter(32) = "HasAssignedSalesRepFlag"
            myFilter(33) = "IsDonationFlag"
            myFilter(34) = "LastSoldDate"
            myFilter(35) = "LongName"
            myFilter(36) = "MasterProductFlag"
            myFilter(37) = "MeetingBadgeConfigMasterId"
            myFilter(38) = "MembersOnlyFlag"
            myFilter(39) = "OnePriceOnlyFlag"
            myFilter(40) = "OrganizationId"
            myFilter(41) = "OrganizationUnitId"
            myFilter(42) = "PackageDiscountPct"
            myFilter(43) = "PackageSelectionTypeCode"
            myFilter(44) = "ParentProduct"
            myFilter(45) = "PricingMethodCode"
            myFilter(46) = "PrimarySearchGroup"
            myFilter(47) = "ProductClassCode"
            myFilter(48) = "ProductCode"
            myFilter(49) = "ProductId"
            myFilter(50) = "ProductManagerEmail"
            myFilter(51) = "ProductStatusCode"
            myFilter(52) = "ProductStatusDate"
            myFilter(53) = "ProductSubLine"
            myFilter(54) = "ProductTypeCode"
            myFilter(55) = "ProductUrl"
            myFilter(56) = "QuantityPerUnit"
            myFilter(57) = "QuestionnaireActiveFlag"
            myFilter(58) = "QuestionnaireTitle"
            myFilter(59) = "RenewableFlag"
            myFilter(60) = "ReturnableFlag"
            myFilter(61) = "SegmentControlFlag"
            myFilter(62) = "SegmentDescription"
            myFilter(63) = "SegmentQualifier1"
            myFilter(64) = "SegmentQualifier2"
            myFilter(65) = "SegmentRuleCode"
            myFilter(66) = "ShortName"
            myFilter(67) = "StandingOrderBackissFlag"
            myFilter(68) = "Subsystem"
            myFilter(69) = "UnitOfMeasureCode"
            myFilter(70) = "ValidFlag"
            myFilter(71) = "YtdSoldQuantity"
            myFilter(72) = "ZeroPriceFlag"
            myFilter(73) = "UseProductClassConfTextFlag"
            ' OrderConfText is the final named entry at index 74.
            myFilter(74) = "OrderConfText"

            ' BindableAttribute(True) matches the Bindable(True) attribute that every property in
            ' this class carries, including the Friend-field flags and the object properties.
            myAttributes(0) = New BindableAttribute(True)
            ' The type passed on is whatever GetAPITypeForInterface returns for GetType(Product),
            ' and TypeCache gathers the descriptors from that type together with the Bindable
            ' attribute array.
            collection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(Product)), myAttributes)
            ' Sort(String()) returns a new collection with the named properties first, in array
            ' order, and every other property after them in the default order, usually
            ' alphabetical. For example, AddedBy comes first and OrderConfText, at index 74, comes
            ' last among the listed names. Bindable properties that are not listed, such as
            ' DRATATIXOrgId, IsFNDProduct, Accounts and PricingList, follow after OrderConfText. The
            ' local collection keeps its original order.
            Return collection.Sort(myFilter)
        End Function

#End Region

#Region "UNSUPPORTED METHODS"
        ' ---------------------------------------------------------------------
        '  The following methods are polymorphed in the base layer.  If you
        '  are seeing this error, the requested method should be polymorphed
        '  in the Entity.vb file in the base layer.  This exception is thrown
        '  here to encourage you to move the unsuppported method to Entity.vb
        '  in the base layer.
        '
        '  Of course use of methods from the base layer may represent a breaking
        '  change - so be sure to verify that everything works well after the move.
        '
        ' ----------------------------------------------------------------------

#Region "AddProductSEO"
        ''' <summary>
        ''' Declared As Boolean but never returns: every call throws NotImplementedException at
        ''' once. Overridable lets a derived class replace it with a working body.
        ''' </summary>
        Public Overridable Function AddProductSEO() As Boolean
            Throw New NotImplementedException(" AddProductSEO is not implemeted in the generated layer.  Please use the base layer method.")
        End Function
#End Region

#Region "SetAttendanceDefaultFlag"
        ''' <summary>
        ''' Ignores its argument and always throws, so no attendance state changes when this version
        ''' runs.
        ''' </summary>
        Public Overridable Sub SetAttendanceDefaultFlag(ByVal value As Boolean)
            Throw New NotImplementedException(" SetAttendanceDefaultFlag is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub
#End Region

#Region "SetEndDate"
        ''' <summary>
        ''' The Date argument is never read; the call fails before any work is done.
        ''' </summary>
        Public Overridable Sub SetEndDate(ByVal value As Date)
            Throw New NotImplementedException(" SetEndDate is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub
#End Region

#Region "SetFacilityLocation"
        ''' <summary>
        ''' Always throws. A derived class has to override it before the call can succeed.
        ''' </summary>
        Public Overridable Sub SetFacilityLocation(ByVal value As String)
            Throw New NotImplementedException(" SetFacilityLocation is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub
#End Region

#Region "SetFacilityMasterCustomer"
        ''' <summary>
        ''' Same unconditional NotImplementedException as the other methods in this region.
        ''' </summary>
        Public Overridable Sub SetFacilityMasterCustomer(ByVal value As String)
            Throw New NotImplementedException(" SetFacilityMasterCustomer is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub
#End Region

#Region "SetParentProduct"
        ''' <summary>
        ''' Always throws, while the ParentProduct property setter above writes the same kind of
        ''' value through Setter and succeeds.
        ''' </summary>
        Public Overridable Sub SetParentProduct(ByVal value As String)
            Throw New NotImplementedException(" SetParentProduct is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub
#End Region

#Region "SetProductCode"
        ''' <summary>
        ''' Always throws, unlike the ProductCode property setter, which stores its value through
        ''' Setter.
        ''' </summary>
        Public Overridable Sub SetProductCode(ByVal value As String)
            Throw New NotImplementedException(" SetProductCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub
#End Region
#End Region

    End Class
End Namespace
