' Wraps one organization-settings record as a business object. It holds identity and name, fiscal
' year end, general-ledger account layout (length, mask, separator, fixed-length and
' segment-validation flags, close date), report base URL and several method and default codes.
' Every typed property reads or writes its column by name through the base Getter and Setter and
' converts the value with CStr, CInt, CBool or CDate. ContainerType links the object to the
' ApplicationOrganizations collection class. The serialization overrides only log and then call
' the base. PropertyDescriptors returns the Bindable properties in alphabetical order, even though
' they are not declared in that order.
Imports Milerel.Logging

Namespace ApplicationInfo

    ''' <summary>
    ''' The Description text gives a readable type name. Serializable together with the info/context
    ''' constructor lets the base class handle serialization.
    ''' </summary>
    <System.ComponentModel.Description("Application Organization")>
    <Serializable()> _
    Public Class ApplicationOrganization
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' Shared and initialized once, so all instances log through the same logger.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " Constructors "
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection)
            ' Forwards Nothing as the data row to the two-argument base constructor.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection, Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' This is the deserialization constructor used with Serializable. Restoring state is
            ' left entirely to the base class.
            MyBase.New(info, context)
        End Sub
#End Region

        ''' <summary>This property indicates what type of BusinessObjectCollection this BusinessObject belongs to</summary>
        ''' <value>A Type that is subclass of BusinessObjectCollection</value>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Names the collection Type without creating one. It must be kept in step with the
                ' collection class's name.
                Return GetType(ApplicationOrganizations)
            End Get
        End Property


        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs at debug level and then defers to the base. This class adds no transient values
            ' of its own.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            ' Mirrors the serialize hook. Only logging is added before the base restores transient
            ' values.
            MyBase.DeserializeTransientProperties()
        End Sub

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As System.String
            Get
                ' The read-only audit fields expose no setter, so this class cannot change them.
                ' If Getter returns DBNull, CStr throws InvalidCastException.
                Return CStr(Me.Getter("AddedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As System.DateTime
            Get
                Return CDate(Me.Getter("AddedOn"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As System.String
            Get
                Return CStr(Me.Getter("ChangedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As System.DateTime
            Get
                Return CDate(Me.Getter("ChangedOn"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As System.Int64
            Get
                ' CLng maps a Nothing from Getter to 0. The property is read-only, so callers
                ' cannot alter it here.
                Return CLng(Me.Getter("ConcurrencyId"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property FiscalYearEnd() As System.Int32
            Get
                ' CInt maps Nothing to 0. A fractional stored value is rounded to the nearest even
                ' integer, so 11.5 becomes 12 and 10.5 becomes 10.
                Return CInt(Me.Getter("FiscalYearEnd"))
            End Get
            Set(ByVal value As System.Int32)
                ' Any Int32 is accepted, because the setter hands the value to Setter with no
                ' range check.
                Me.Setter("FiscalYearEnd", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property FixedGLAcctLengthFlag() As System.Boolean
            Get
                ' CBool gives True for any nonzero number and False for 0 or Nothing. A string
                ' must read "True" or "False", or the conversion throws.
                Return CBool(Me.Getter("FixedGLAcctLengthFlag"))
            End Get
            Set(ByVal value As System.Boolean)
                Me.Setter("FixedGLAcctLengthFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property GLAccountLength() As System.Int32
            Get
                Return CInt(Me.Getter("GLAccountLength"))
            End Get
            Set(ByVal value As System.Int32)
                ' This class does not check that GLAccountLength agrees with GLAccountMask,
                ' GLAccountSeparator or FixedGLAcctLengthFlag, so each can be set on its own.
                Me.Setter("GLAccountLength", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property GLAccountMask() As System.String
            Get
                Return CStr(Me.Getter("GLAccountMask"))
            End Get
            Set(ByVal value As System.String)
                Me.Setter("GLAccountMask", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property GLAccountSeparator() As System.String
            Get
                Return CStr(Me.Getter("GLAccountSeparator"))
            End Get
            Set(ByVal value As System.String)
                Me.Setter("GLAccountSeparator", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property GLCloseDate() As System.DateTime
            Get
                ' CDate of Nothing gives DateTime.MinValue. A string value is parsed using the
                ' current culture.
                Return CDate(Me.Getter("GLCloseDate"))
            End Get
            Set(ByVal value As System.DateTime)
                Me.Setter("GLCloseDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationId() As System.String
            Get
                Return CStr(Me.Getter("OrganizationId"))
            End Get
            Set(ByVal value As System.String)
                Me.Setter("OrganizationId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationName() As System.String
            Get
                Return CStr(Me.Getter("OrganizationName"))
            End Get
            Set(ByVal value As System.String)
                Me.Setter("OrganizationName", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ReportBaseUrl() As System.String
            Get
                ' The value is returned exactly as stored, with no check that it forms a valid
                ' URL.
                Return CStr(Me.Getter("ReportBaseUrl"))
            End Get
            Set(ByVal value As System.String)
                Me.Setter("ReportBaseUrl", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ValidateGLSegmentFlag() As System.Boolean
            Get
                ' Converted in the same way as FixedGLAcctLengthFlag, so a stored 0 or Nothing
                ' reads as False.
                Return CBool(Me.Getter("ValidateGLSegmentFlag"))
            End Get
            Set(ByVal value As System.Boolean)
                Me.Setter("ValidateGLSegmentFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property AccountingMethodCode() As System.String
            Get
                ' The code properties from here on are declared after ValidateGLSegmentFlag and
                ' are not in alphabetical order. Their position in bound views comes from the
                ' sorted name list in PropertyDescriptors, not from this declaration order.
                Return CStr(Me.Getter("AccountingMethodCode"))
            End Get
            Set(ByVal value As System.String)
                Me.Setter("AccountingMethodCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property AckInvoiceMethodCode() As System.String
            Get
                Return CStr(Me.Getter("AckInvoiceMethodCode"))
            End Get
            Set(ByVal value As System.String)
                Me.Setter("AckInvoiceMethodCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CurrencyCode() As System.String
            Get
                Return CStr(Me.Getter("CurrencyCode"))
            End Get
            Set(ByVal value As System.String)
                Me.Setter("CurrencyCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DefaultCountryCode() As System.String
            Get
                Return CStr(Me.Getter("DefaultCountryCode"))
            End Get
            Set(ByVal value As System.String)
                Me.Setter("DefaultCountryCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DefaultCreditTerms() As System.String
            Get
                Return CStr(Me.Getter("DefaultCreditTerms"))
            End Get
            Set(ByVal value As System.String)
                Me.Setter("DefaultCreditTerms", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PackingSlipMethodCode() As System.String
            Get
                Return CStr(Me.Getter("PackingSlipMethodCode"))
            End Get
            Set(ByVal value As System.String)
                Me.Setter("PackingSlipMethodCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property TaxCalcLevelCode() As System.String
            Get
                Return CStr(Me.Getter("TaxCalcLevelCode"))
            End Get
            Set(ByVal value As System.String)
                ' Every code setter passes the string through unchanged. Any check against allowed
                ' codes would have to happen in the base Setter.
                Me.Setter("TaxCalcLevelCode", value)
            End Set
        End Property


        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim pdc As System.ComponentModel.PropertyDescriptorCollection
            ' The names are alphabetical, so AccountingMethodCode, though declared near the end,
            ' comes before AddedBy. Sort lists the named descriptors in exactly this order, so a
            ' new bindable property should be added to this array in its alphabetical place.
            Dim sortedColumnNames As String() = New String() {"AccountingMethodCode", "AckInvoiceMethodCode", "AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", "CurrencyCode", "DefaultCountryCode", "DefaultCreditTerms", "FiscalYearEnd", "FixedGLAcctLengthFlag", "GLAccountLength", "GLAccountMask", "GLAccountSeparator", "GLCloseDate", "OrganizationId", "OrganizationName", "PackingSlipMethodCode", "ReportBaseUrl", "TaxCalcLevelCode", "ValidateGLSegmentFlag", Nothing}
            Dim attributes As System.Attribute() = New System.Attribute() {New System.ComponentModel.BindableAttribute(True)}
            ' GetAPITypeForInterface picks the type the application maps to this class. The
            ' BindableAttribute(True) array acts as the filter, so a property without that
            ' attribute will not match.
            pdc = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationOrganization)), attributes)
            Return pdc.Sort(sortedColumnNames)
        End Function

    End Class

End Namespace
