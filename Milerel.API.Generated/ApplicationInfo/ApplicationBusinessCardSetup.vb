Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Reflection
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace ApplicationInfo
    ''' <summary>
    ''' Sets the print layout of member business cards. There are three labels (Address, Message and
    ''' Phone), each with its own font, color, size, bold flag and italic flag. Three more flags
    ''' choose which members print.
    ''' </summary>
    <Serializable(), Description("Application Business Card Setup")> _
    Public Class ApplicationBusinessCardSetup
        Inherits BusinessObject

        ''' <summary>
        ''' One shared logger for the class, and each message carries the object's BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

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

        ''' <summary>
        ''' The formatter rebuilds instances through this signature, so its parameters must stay as
        ''' they are.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Type of the class that this business object expects as its container
        ''' for bulk inserts.
        ''' </summary>
        ''' <value>Data type</value>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Bulk inserts expect this list type as the container.
                Return GetType(ApplicationBusinessCardSetupList)
            End Get
        End Property

        ''' <summary>
        ''' Use this method to add any attributes that you need to serialize
        ''' in a buffer. Using a buffer is necessary when transporting this
        ''' data across physical tiers and when processing bulk inserts.
        ''' </summary>
        ''' <remarks>
        ''' IMPORTANT: Call the base class's method at the end ("MyBase.AddTransientPropertiesForSerialization()").
        ''' </remarks>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' The log line first and the base call last, as the remarks require. New transient
            ' values go between them.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Use this method to unpack the attributes that you serialized
        ''' using "AddTransientPropertiesForSerialization()". Using a buffer 
        ''' is necessary when transporting this data across physical tiers and 
        ''' processing bulk inserts.
        ''' </summary>
        ''' <remarks>
        ''' IMPORTANT: Call the base class's method at the end ("MyBase.DeserializeTransientProperties()").
        ''' </remarks>
        Protected Overrides Sub DeserializeTransientProperties()
            ' The base call stays last so that values unpacked above it are set before the base
            ' runs.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' Name of User who Added this object
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId only have getters, so
                ' this object cannot set them.
                Return Getter("AddedBy")
            End Get
        End Property

        ''' <summary>
        ''' Timestamp of when object was added
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return Getter("AddedOn")
            End Get
        End Property

        ''' <summary>
        ''' Indicates whether the Address Label is printed in Bold on the business card
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AddressBoldFlag() As Boolean
            Get
                ' Bold and italic are separate flags and can both be True: with AddressBoldFlag
                ' and AddressItalicFlag both set, the address prints in bold italic.
                Return Getter("AddressBoldFlag")
            End Get
            Set(ByVal value As Boolean)
                Setter("AddressBoldFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Indicates the font type used for the Address Label 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AddressFont() As String
            Get
                ' The font is stored by name as a string.
                Return Getter("AddressFont")
            End Get
            Set(ByVal value As String)
                Setter("AddressFont", value)
            End Set
        End Property

        ''' <summary>
        ''' Indicates the font color identifier that will be used for the Address Label 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AddressFontColor() As Long
            Get
                ' The color is a numeric identifier held in a Long, not a color name.
                Return Getter("AddressFontColor")
            End Get
            Set(ByVal value As Long)
                Setter("AddressFontColor", value)
            End Set
        End Property

        ''' <summary>
        ''' Indicates what font size (in pt.) will be used for the Address Label 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AddressFontSize() As Integer
            Get
                ' The size is a whole number of points: 10 means 10 pt. A fractional size such as
                ' 10.5 cannot be held in this Integer.
                Return Getter("AddressFontSize")
            End Get
            Set(ByVal value As Integer)
                Setter("AddressFontSize", value)
            End Set
        End Property

        ''' <summary>
        ''' Indicates whether the Address Label is printed in italics on the business card
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AddressItalicFlag() As Boolean
            Get
                Return Getter("AddressItalicFlag")
            End Get
            Set(ByVal value As Boolean)
                Setter("AddressItalicFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Name of User who made last change
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return Getter("ChangedBy")
            End Get
        End Property

        ''' <summary>
        ''' Timestamp of when object was last changed
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return Getter("ChangedOn")
            End Get
        End Property

        ''' <summary>
        ''' The last time stamp
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return Getter("ConcurrencyId")
            End Get
        End Property

        ''' <summary>
        ''' Indicates whether expired members should print
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ExpiredMemberFlag() As Boolean
            Get
                ' When this is True, expired members are printed as well.
                Return Getter("ExpiredMemberFlag")
            End Get
            Set(ByVal value As Boolean)
                Setter("ExpiredMemberFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Indicates whether Associate member information should be printed on business cards
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property IncludeAssociatesFlag() As Boolean
            Get
                ' Associates and subsidiaries each have their own flag, so either can be included
                ' without the other.
                Return Getter("IncludeAssociatesFlag")
            End Get
            Set(ByVal value As Boolean)
                Setter("IncludeAssociatesFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Indicates whether Subsidiary information should print
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property IncludeSubsidiariesFlag() As Boolean
            Get
                Return Getter("IncludeSubsidiariesFlag")
            End Get
            Set(ByVal value As Boolean)
                Setter("IncludeSubsidiariesFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Indicates whether the Message Label is printed in Bold on the business card
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property MessageBoldFlag() As Boolean
            Get
                ' The Message label has the same five settings as the Address label. Each label's
                ' settings are stored in separate columns, so changing one label leaves the others
                ' as they were.
                Return Getter("MessageBoldFlag")
            End Get
            Set(ByVal value As Boolean)
                Setter("MessageBoldFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Indicates the font type used for the Message Label 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property MessageFont() As String
            Get
                Return Getter("MessageFont")
            End Get
            Set(ByVal value As String)
                Setter("MessageFont", value)
            End Set
        End Property

        ''' <summary>
        ''' Indicates the font color identifier that will be used for the Message Label 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property MessageFontColor() As Long
            Get
                Return Getter("MessageFontColor")
            End Get
            Set(ByVal value As Long)
                Setter("MessageFontColor", value)
            End Set
        End Property

        ''' <summary>
        ''' Indicates what font size (in pt.) will be used for the Message Label 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property MessageFontSize() As Integer
            Get
                Return Getter("MessageFontSize")
            End Get
            Set(ByVal value As Integer)
                Setter("MessageFontSize", value)
            End Set
        End Property

        ''' <summary>
        ''' Indicates whether the Message Label is printed in italics on the business card
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property MessageItalicFlag() As Boolean
            Get
                Return Getter("MessageItalicFlag")
            End Get
            Set(ByVal value As Boolean)
                Setter("MessageItalicFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' An identifier which specifies a partitioned or segregated area within an organization.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                Return Getter("OrganizationId")
            End Get
            Set(ByVal value As String)
                Setter("OrganizationId", value)
            End Set
        End Property

        ''' <summary>
        ''' An identifier for a sub-division of the organization
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return Getter("OrganizationUnitId")
            End Get
            Set(ByVal value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property

        ''' <summary>
        ''' Indicates whether the Phone Label is printed in Bold on the business card
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property PhoneBoldFlag() As Boolean
            Get
                ' The Phone label follows the same pattern of bold flag, font, color, size in
                ' points and italic flag.
                Return Getter("PhoneBoldFlag")
            End Get
            Set(ByVal value As Boolean)
                Setter("PhoneBoldFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Indicates the font type used for the Phone Label 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property PhoneFont() As String
            Get
                Return Getter("PhoneFont")
            End Get
            Set(ByVal value As String)
                Setter("PhoneFont", value)
            End Set
        End Property

        ''' <summary>
        ''' Indicates the font color identifier that will be used for the Phone Label 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property PhoneFontColor() As Long
            Get
                Return Getter("PhoneFontColor")
            End Get
            Set(ByVal value As Long)
                Setter("PhoneFontColor", value)
            End Set
        End Property

        ''' <summary>
        ''' Indicates what font size (in pt.) will be used for the Phone Label 
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property PhoneFontSize() As Integer
            Get
                Return Getter("PhoneFontSize")
            End Get
            Set(ByVal value As Integer)
                Setter("PhoneFontSize", value)
            End Set
        End Property

        ''' <summary>
        ''' Indicates whether the Phone Label is printed in italics on the business card
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property PhoneItalicFlag() As Boolean
            Get
                Return Getter("PhoneItalicFlag")
            End Get
            Set(ByVal value As Boolean)
                Setter("PhoneItalicFlag", value)
            End Set
        End Property
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Only properties marked Bindable(True) on the type returned by
            ' Global.App.GetAPITypeForInterface are collected.
            Dim props As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationBusinessCardSetup)), New Attribute() {New BindableAttribute(True)})
            ' This list is alphabetical, which keeps each label's five settings together. Sort
            ' puts these names first and any unlisted bindable property after them in the default
            ' order.
            Dim propertyList As String() = {"AddedBy", "AddedOn", "AddressBoldFlag", "AddressFont", "AddressFontColor", "AddressFontSize", "AddressItalicFlag", "ChangedBy", "ChangedOn", "ConcurrencyId", "ExpiredMemberFlag", "IncludeAssociatesFlag", "IncludeSubsidiariesFlag", "MessageBoldFlag", "MessageFont", "MessageFontColor", "MessageFontSize", "MessageItalicFlag", "OrganizationId", "OrganizationUnitId", "PhoneBoldFlag", "PhoneFont", "PhoneFontColor", "PhoneFontSize", "PhoneItalicFlag"}
            ' Sort returns a new collection and leaves props as it was, so its result is returned.
            Return props.Sort(propertyList)
        End Function
    End Class
End Namespace
