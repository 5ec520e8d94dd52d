' Holds one certification definition as a bindable business object. Every property reads and
' writes a named value through the base class's Getter and Setter and converts the result with
' CType to the declared type. The constructors pass their arguments to BusinessObject: no
' arguments, a container with or without a DataRow, a Schema, or stored serialization data. The
' two serialization hooks only log and then defer to the base class. PropertyDescriptors gathers
' the Bindable(True) properties of the type that App maps to Certification and puts them in a
' fixed business order.
#Region " Imports "

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core

#End Region

Namespace CertificationInfo

    ''' <summary>
    ''' Serializable lets the runtime formatter persist instances. The Description attribute
    ''' supplies the caption that ComponentModel type descriptors read for this class.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.Description("Certification")>
    Public Class Certification
        Inherits BusinessObject

#Region "Properties/Variables (Private)"

        ''' <summary>
        ''' A single logger shared by every instance of the class. Only the two serialization hooks
        ''' use it, and each tags its message with the instance's BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#End Region

#Region "Constructors"

        ''' <summary>
        ''' The parameterless form leaves all setup to the base constructor, for creating the object
        ''' with no container, schema or row.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Passes Nothing for the row, so this goes through the same base constructor as the
            ' row-backed overload but supplies no source data.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            ' The container and the existing DataRow are handed unchanged to the base class.
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            ' Builds the object from a Schema alone, with no container or row.
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' The serialization constructor passes the stored SerializationInfo and
            ' StreamingContext straight to the base class to restore the object's state. Keep this
            ' signature so that serialized instances can still be rebuilt.
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Stuff for Serializing Transient Properties"

        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Reports the collection class that pairs with this object, so code holding only a
                ' BusinessObject can find out which container type belongs to it.
                Return GetType(Certifications)
            End Get
        End Property

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs before delegating, so the debug entry appears even if the base step throws. The
            ' class adds no transient properties of its own.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            ' Mirrors the hook above on the reading side: it logs first, then lets the base class
            ' restore the transient properties. Nothing specific to this class is restored here.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

#End Region

#Region "Business Properties/Methods"

        ''' <summary>
        ''' Every property here uses the same pattern. The string key given to Getter and Setter is
        ''' the property's own name, and the getter converts the stored object with CType. The
        ''' getter key and setter key must match, or a value that is set would not be read back. The
        ''' name must also match its entry in PropertyDescriptors.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                ' If Getter returns Nothing, CType to String yields Nothing, not an empty string,
                ' so callers must allow for a null result.
                Return CType(Getter("OrganizationId"), String)
            End Get
            Set(ByVal value As String)
                Setter("OrganizationId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
            Set(ByVal value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CertificationCode() As String
            Get
                Return CType(Getter("CertificationCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("CertificationCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Description() As String
            Get
                Return CType(Getter("Description"), String)
            End Get
            Set(ByVal value As String)
                Setter("Description", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property EffectiveDate() As Date
            Get
                ' CType of Nothing to Date gives the default Date (midnight on 1 January of year
                ' 1), so an unset date looks like a real value. A DBNull value cannot be converted
                ' and raises InvalidCastException.
                Return CType(Getter("EffectiveDate"), Date)
            End Get
            Set(ByVal value As Date)
                Setter("EffectiveDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MinimumGpa() As Decimal
            Get
                ' A Nothing from Getter becomes 0 here, so an unset minimum reads the same as a
                ' minimum of zero.
                Return CType(Getter("MinimumGpa"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Setter("MinimumGpa", value)
            End Set
        End Property

        ''' <summary>
        ''' This audit field has no setter, so callers can read it but cannot assign it through this
        ''' property. It still carries Bindable(True), so PropertyDescriptors includes it.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CType(Getter("AddedOn"), Date)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Getter("ChangedOn"), Date)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' A read-only Long; a Nothing from Getter comes back as 0.
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CompletionOptionMonths() As Integer
            Get
                ' Integer conversion turns Nothing into 0. A stored value with a fraction is
                ' rounded to the nearest integer, with halves going to the even neighbour, so 2.5
                ' becomes 2.
                Return CType(Getter("CompletionOptionMonths"), Integer)
            End Get
            Set(ByVal value As Integer)
                Setter("CompletionOptionMonths", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ExpirationOptionMonths() As Integer
            Get
                Return CType(Getter("ExpirationOptionMonths"), Integer)
            End Get
            Set(ByVal value As Integer)
                Setter("ExpirationOptionMonths", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ExpirationCutoffMonthDay() As String
            Get
                ' Kept as plain text. This property applies no month-day format check before
                ' passing the value to Setter.
                Return CType(Getter("ExpirationCutoffMonthDay"), String)
            End Get
            Set(ByVal value As String)
                Setter("ExpirationCutoffMonthDay", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ExpirationOptionDate() As Date
            Get
                Return CType(Getter("ExpirationOptionDate"), Date)
            End Get
            Set(ByVal value As Date)
                Setter("ExpirationOptionDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CreateRecertProgramFlag() As Boolean
            Get
                ' Boolean conversion turns Nothing into False, so an unset flag reads as off, as
                ' with every flag property in this class.
                Return CType(Getter("CreateRecertProgramFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("CreateRecertProgramFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MarkCompletionManuallyFlag() As Boolean
            Get
                Return CType(Getter("MarkCompletionManuallyFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("MarkCompletionManuallyFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProductRequiredFlag() As Boolean
            Get
                Return CType(Getter("ProductRequiredFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("ProductRequiredFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ApplicationProcessFlag() As Boolean
            Get
                Return CType(Getter("ApplicationProcessFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("ApplicationProcessFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RequiredParentProduct() As String
            Get
                Return CType(Getter("RequiredParentProduct"), String)
            End Get
            Set(ByVal value As String)
                Setter("RequiredParentProduct", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RequiredProductCode() As String
            Get
                Return CType(Getter("RequiredProductCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("RequiredProductCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property GraceMonths() As Integer
            Get
                Return CType(Getter("GraceMonths"), Integer)
            End Get
            Set(ByVal value As Integer)
                Setter("GraceMonths", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property EnrollmentExpirationDate() As Date
            Get
                Return CType(Getter("EnrollmentExpirationDate"), Date)
            End Get
            Set(ByVal value As Date)
                Setter("EnrollmentExpirationDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property UpdateCredentialsFlag() As Boolean
            Get
                Return CType(Getter("UpdateCredentialsFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("UpdateCredentialsFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property AllowWebRegistrationFlag() As Boolean
            Get
                Return CType(Getter("AllowWebRegistrationFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("AllowWebRegistrationFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MembersOnlyFlag() As Boolean
            Get
                Return CType(Getter("MembersOnlyFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("MembersOnlyFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property WebStartDate() As Date
            Get
                Return CType(Getter("WebStartDate"), Date)
            End Get
            Set(ByVal value As Date)
                Setter("WebStartDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property WebEndDate() As Date
            Get
                Return CType(Getter("WebEndDate"), Date)
            End Get
            Set(ByVal value As Date)
                Setter("WebEndDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SmallImageFile() As String
            Get
                Return CType(Getter("SmallImageFile"), String)
            End Get
            Set(ByVal value As String)
                Setter("SmallImageFile", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property LargeImageFile() As String
            Get
                Return CType(Getter("LargeImageFile"), String)
            End Get
            Set(ByVal value As String)
                Setter("LargeImageFile", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property WebText() As String
            Get
                Return CType(Getter("WebText"), String)
            End Get
            Set(ByVal value As String)
                Setter("WebText", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CertificationTypeCode() As String
            Get
                Return CType(Getter("CertificationTypeCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("CertificationTypeCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CustomerTypeCode() As String
            Get
                Return CType(Getter("CustomerTypeCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("CustomerTypeCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Credential() As String
            Get
                Return CType(Getter("Credential"), String)
            End Get
            Set(ByVal value As String)
                Setter("Credential", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CategoryCode() As String
            Get
                Return CType(Getter("CategoryCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("CategoryCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CompletionOptionCode() As String
            Get
                Return CType(Getter("CompletionOptionCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("CompletionOptionCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ExpirationOptionCode() As String
            Get
                Return CType(Getter("ExpirationOptionCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("ExpirationOptionCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ExpirationDateMask() As String
            Get
                ' Another free-form string; nothing in this class interprets the mask.
                Return CType(Getter("ExpirationDateMask"), String)
            End Get
            Set(ByVal value As String)
                Setter("ExpirationDateMask", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RecertificationProgram() As String
            Get
                Return CType(Getter("RecertificationProgram"), String)
            End Get
            Set(ByVal value As String)
                Setter("RecertificationProgram", value)
            End Set
        End Property

        ''' <summary>
        ''' Declared last, yet PropertyDescriptors puts it at index 32, between
        ''' UpdateCredentialsFlag and AllowWebRegistrationFlag. Declaration order does not decide
        ''' display order.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ReplacesCredential() As String
            Get
                Return CType(Getter("ReplacesCredential"), String)
            End Get
            Set(ByVal value As String)
                Setter("ReplacesCredential", value)
            End Set
        End Property

        ''' <summary>
        ''' Returns the bindable property descriptors in a fixed business order, not alphabetically
        ''' and not in declaration order.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            Dim LocalPropertyDescriptors As System.ComponentModel.PropertyDescriptorCollection
            ' The names in this array set the order of the result. A name left out or misspelled
            ' puts that property in the alphabetical tail that Sort appends after the listed
            ' names.
            Dim LocalSortOrder(40) As String
            ' A one-element filter that asks for descriptors carrying BindableAttribute(True).
            Dim LocalPropertyAttributes(0) As System.Attribute

            ' Identifying fields come first: organization, unit, then the certification code and
            ' description.
            LocalSortOrder(0) = "OrganizationId"
            LocalSortOrder(1) = "OrganizationUnitId"
            LocalSortOrder(2) = "CertificationCode"
            LocalSortOrder(3) = "Description"
            LocalSortOrder(4) = "CertificationTypeCode"
            LocalSortOrder(5) = "CustomerTypeCode"
            LocalSortOrder(6) = "EffectiveDate"
            LocalSortOrder(7) = "Credential"
            LocalSortOrder(8) = "MinimumGpa"
            ' The audit and concurrency fields sit in the middle of the order, at indexes 9 to 13,
            ' not at the end.
            LocalSortOrder(9) = "AddedBy"
            LocalSortOrder(10) = "AddedOn"
            LocalSortOrder(11) = "ChangedBy"
            LocalSortOrder(12) = "ChangedOn"
            LocalSortOrder(13) = "ConcurrencyId"
            LocalSortOrder(14) = "CategoryCode"
            LocalSortOrder(15) = "CompletionOptionCode"
            LocalSortOrder(16) = "CompletionOptionMonths"
            LocalSortOrder(17) = "ExpirationOptionCode"
            LocalSortOrder(18) = "ExpirationOptionMonths"
            LocalSortOrder(19) = "ExpirationCutoffMonthDay"
            LocalSortOrder(20) = "ExpirationDateMask"
            LocalSortOrder(21) = "ExpirationOptionDate"
            LocalSortOrder(22) = "RecertificationProgram"
            LocalSortOrder(23) = "CreateRecertProgramFlag"
            LocalSortOrder(24) = "MarkCompletionManuallyFlag"
            LocalSortOrder(25) = "ProductRequiredFlag"
            LocalSortOrder(26) = "ApplicationProcessFlag"
            LocalSortOrder(27) = "RequiredParentProduct"
            LocalSortOrder(28) = "RequiredProductCode"
            LocalSortOrder(29) = "GraceMonths"
            LocalSortOrder(30) = "EnrollmentExpirationDate"
            LocalSortOrder(31) = "UpdateCredentialsFlag"
            LocalSortOrder(32) = "ReplacesCredential"
            LocalSortOrder(33) = "AllowWebRegistrationFlag"
            LocalSortOrder(34) = "MembersOnlyFlag"
            LocalSortOrder(35) = "WebStartDate"
            LocalSortOrder(36) = "WebEndDate"
            LocalSortOrder(37) = "SmallImageFile"
            LocalSortOrder(38) = "LargeImageFile"
            LocalSortOrder(39) = "WebText"

            LocalPropertyAttributes(0) = New System.ComponentModel.BindableAttribute(True)

            ' The type comes from App.GetAPITypeForInterface before App.TypeCache is asked for its
            ' properties. The result therefore describes whatever type that mapping returns for
            ' Certification, which may not be this class itself.
            LocalPropertyDescriptors = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(Certification)), LocalPropertyAttributes)
            ' Sort returns a new collection: the names in LocalSortOrder come first in array
            ' order, then any remaining descriptors alphabetically. For example,
            ' CertificationTypeCode is declared late in the class but has index 4, so it comes
            ' fifth, right after Description.
            Return LocalPropertyDescriptors.Sort(LocalSortOrder)

        End Function
#End Region

    End Class

End Namespace
