' Defines a bindable business object for one organization unit's address record, and compiles only
' when the CONFIG constant is not "PostBuild". Each public property reads through the inherited
' Getter and writes through the inherited Setter, keyed by a column-name string, so storage and
' change handling belong to BusinessObject. There are two parallel contact sets, a plain one and a
' Pay-prefixed one, each with the same fifteen fields. The shared PropertyDescriptors function
' returns the Bindable properties in a fixed alphabetical order, and ContainerType links each
' instance to its collection class.
#If CONFIG <> "PostBuild" Then
Imports System.ComponentModel

Namespace ApplicationInfo

#Region "API Application Organization Unit Address"

    ''' <summary>
    ''' Serializable marks the type for .NET serialization. The (info, context) constructor and the
    ''' two transient-property overrides below are the hooks that process goes through.
    ''' </summary>
    <Serializable()>
    <Description("Application Organization Unit Address")>
    Public Class ApplicationOrganizationUnitAddress
        Inherits Milerel.API.Core.BusinessObject


        ''' <summary>
        ''' One logger is shared by every instance of this class. Only the two serialization
        ''' overrides use it, logging at debug level with the instance's BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' All setup is left to BusinessObject, with no container, row or schema supplied.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes Nothing for the row argument, so any row handling depends on what the base
        ''' constructor does when it gets no row.
        ''' </summary>
        Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection, Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

    ' Deserialization
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        ' .NET serialization calls this constructor with the saved data. Keep it even though
        ' nothing in this file calls it.
        MyBase.New(info, context)
    End Sub

        ''' <summary>
        ''' Names the collection class that holds objects of this type. Renaming either class means
        ''' updating this GetType.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(ApplicationOrganizationUnitAddresses)
            End Get
        End Property

        '*** Instance Properties ***

#Region "Extending BO Instances"


    ''' <summary>
    ''' Runs during serialization. It adds nothing itself; it only logs and then delegates. Extra
    ''' non-column values would be added here, and the base call must stay so the base behavior
    ''' still runs.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' Counterpart that runs on deserialization. Anything added to
    ''' AddTransientPropertiesForSerialization needs matching restore code here, placed after the
    ''' base call.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub


#End Region

        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have getters only, so callers
        ''' cannot change them through this class.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Me.Getter("AddedBy"))
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                ' CDate turns a Nothing result into the default Date (midnight, 1 January of year
                ' 1) rather than throwing.
                Return CDate(Me.Getter("AddedOn"))
            End Get
        End Property
        ''' <summary>
        ''' The compiler does not check the key string. Renaming a property means changing the
        ''' literal in both Getter and Setter, and the matching entry in propertyNames.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property Address1() As String
            Get
                Return CStr(Me.Getter("Address1"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("Address1", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property Address2() As String
            Get
                Return CStr(Me.Getter("Address2"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("Address2", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property Address3() As String
            Get
                Return CStr(Me.Getter("Address3"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("Address3", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property Address4() As String
            Get
                Return CStr(Me.Getter("Address4"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("Address4", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Me.Getter("ChangedBy"))
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CDate(Me.Getter("ChangedOn"))
            End Get
        End Property
        <Bindable(True)>
        Public Overridable Property City() As String
            Get
                Return CStr(Me.Getter("City"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("City", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' CLng widens integer results to Long and rounds fractional ones to the nearest
                ' even value, so a stored 2.5 reads as 2. Nothing reads as 0.
                Return CLng(Me.Getter("ConcurrencyId"))
            End Get
        End Property
        <Bindable(True)>
        Public Overridable Property Email1() As String
            Get
                Return CStr(Me.Getter("Email1"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("Email1", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property Email2() As String
            Get
                Return CStr(Me.Getter("Email2"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("Email2", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property Fax1() As String
            Get
                Return CStr(Me.Getter("Fax1"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("Fax1", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property Fax2() As String
            Get
                Return CStr(Me.Getter("Fax2"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("Fax2", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property LabelName() As String
            Get
                Return CStr(Me.Getter("LabelName"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("LabelName", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property OrganizationId() As String
            Get
                ' OrganizationId and OrganizationUnitId are plain String properties with setters,
                ' and they are the only settable fields outside the two contact sets.
                Return CStr(Me.Getter("OrganizationId"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("OrganizationId", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CStr(Me.Getter("OrganizationUnitId"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("OrganizationUnitId", Value)
            End Set
        End Property
        ''' <summary>
        ''' Starts the Pay-prefixed set, which mirrors the plain fields one for one: Address1-4,
        ''' City, Email1-2, Fax1-2, LabelName, Phone1-2, PostalCode, State and CountryCode. Each
        ''' property uses its own key, so writing one set never touches the other.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property PayAddress1() As String
            Get
                Return CStr(Me.Getter("PayAddress1"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PayAddress1", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PayAddress2() As String
            Get
                Return CStr(Me.Getter("PayAddress2"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PayAddress2", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PayAddress3() As String
            Get
                Return CStr(Me.Getter("PayAddress3"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PayAddress3", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PayAddress4() As String
            Get
                Return CStr(Me.Getter("PayAddress4"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PayAddress4", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PayCity() As String
            Get
                Return CStr(Me.Getter("PayCity"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PayCity", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PayEmail1() As String
            Get
                Return CStr(Me.Getter("PayEmail1"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PayEmail1", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PayEmail2() As String
            Get
                Return CStr(Me.Getter("PayEmail2"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PayEmail2", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PayFax1() As String
            Get
                Return CStr(Me.Getter("PayFax1"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PayFax1", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PayFax2() As String
            Get
                Return CStr(Me.Getter("PayFax2"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PayFax2", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PayLabelName() As String
            Get
                Return CStr(Me.Getter("PayLabelName"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PayLabelName", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PayPhone1() As String
            Get
                Return CStr(Me.Getter("PayPhone1"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PayPhone1", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PayPhone2() As String
            Get
                Return CStr(Me.Getter("PayPhone2"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PayPhone2", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PayPostalCode() As String
            Get
                Return CStr(Me.Getter("PayPostalCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PayPostalCode", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PayState() As String
            Get
                Return CStr(Me.Getter("PayState"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PayState", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property Phone1() As String
            Get
                Return CStr(Me.Getter("Phone1"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("Phone1", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property Phone2() As String
            Get
                Return CStr(Me.Getter("Phone2"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("Phone2", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PostalCode() As String
            Get
                Return CStr(Me.Getter("PostalCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PostalCode", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property State() As String
            Get
                Return CStr(Me.Getter("State"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("State", Value)
            End Set
        End Property
        ''' <summary>
        ''' CountryCode and PayCountryCode are declared last. PropertyDescriptors still puts them in
        ''' alphabetical place: CountryCode eleventh, between ConcurrencyId and Email1, and
        ''' PayCountryCode twenty-fourth.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property CountryCode() As String
            Get
                Return CStr(Me.Getter("CountryCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("CountryCode", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PayCountryCode() As String
            Get
                Return CStr(Me.Getter("PayCountryCode"))
            End Get
            Set(ByVal Value As String)
                Me.Setter("PayCountryCode", Value)
            End Set
        End Property


        ''' <summary>
        ''' Shared, so no instance is needed. It fetches the Bindable(True) properties of the API
        ''' type for this class, then reorders them by the name list.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            ' Sets the output order. Listed names come first in exactly this order, and any
            ' property left out falls after them in alphabetical order. A new property should
            ' therefore be added here in its alphabetical place. All thirty-seven properties are
            ' listed alphabetically, so declaration order has no effect on the result.
            Dim propertyNames() As String = {"AddedBy", "AddedOn", "Address1", "Address2", "Address3", "Address4", "ChangedBy", "ChangedOn", "City", "ConcurrencyId", "CountryCode", "Email1", "Email2", "Fax1", "Fax2", "LabelName", "OrganizationId", "OrganizationUnitId", "PayAddress1", "PayAddress2", "PayAddress3", "PayAddress4", "PayCity", "PayCountryCode", "PayEmail1", "PayEmail2", "PayFax1", "PayFax2", "PayLabelName", "PayPhone1", "PayPhone2", "PayPostalCode", "PayState", "Phone1", "Phone2", "PostalCode", "State", Nothing}
            ' Every property in this class carries Bindable(True), matching this filter array.
            Dim attributes() As Attribute = {New BindableAttribute(True)}

            ' Resolves the type through App.GetAPITypeForInterface rather than using GetType
            ' directly, then reads its properties from App.TypeCache using the attribute filter.
            Dim props As System.ComponentModel.PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(Milerel.API.Generated.ApplicationInfo.ApplicationOrganizationUnitAddress)), attributes)
            ' PropertyDescriptorCollection.Sort returns a new sorted collection and leaves props
            ' in its original order.
            Return props.Sort(propertyNames)
        End Function

    End Class

#End Region

End Namespace
#End If
