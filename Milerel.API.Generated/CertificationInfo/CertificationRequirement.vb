' Represents one certification requirement as a bindable business object. It keeps all field
' values in the BusinessObject base and reads or writes them by string key through Getter and
' Setter. Typed properties convert values with VB conversion functions when read and pass them
' straight through when written, with no validation. PropertyDescriptors returns the
' Bindable(True) properties in the order of a fixed list of all fifteen property names.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CertificationInfo

    ''' <summary>
    ''' Serializable enables persistence by the runtime formatter, and Description labels the type
    ''' for component-model consumers.
    ''' </summary>
    <Serializable, Description("Certification Requirement")>
    Public Class CertificationRequirement
        Inherits BusinessObject

        ''' <summary>
        ''' Shared by all instances and used only by the two serialization hooks.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

        ''' <summary>
        ''' Default constructor
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Specific constructor that re-hydrates from a repository
        ''' </summary>
        ''' <param name="Container">The container that mediates between this object and the repository</param>
        Public Sub New(Container As BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        ''' <summary>
        ''' Specific constructor that re-hydrates from a repository
        ''' </summary>
        ''' <param name="Container">The container that mediates between this object and the repository</param>
        ''' <param name="Row">The data row that initializes the object</param>
        Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
            ' Any mapping from Row columns to the keys used below happens inside the base
            ' constructor; this class adds none.
            MyBase.New(Container, Row)
        End Sub


        Public Sub New(Schema As Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Signature that .NET serialization uses to rebuild the object; it forwards everything to
        ''' the base.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region "Current object Methods"
        ''' <summary>
        ''' Fixed pairing with the CertificationRequirements collection type.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(CertificationRequirements)
            End Get
        End Property

        ''' <summary>
        ''' This method should include any transient properties that should be serialized to the client.
        ''' This method is executed before serialization of the business object occurs.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Debug trace tagged with the business context; transient properties specific to this
            ' class belong before the base call.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            'MyBase includes code for recursively adding properties for serialization on child objects
            MyBase.AddTransientPropertiesForSerialization()

        End Sub

        ''' <summary>
        ''' This method should include any transient properties that should be serialized in the client.
        ''' This method is executed after deserialization of the business object occurs.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            'MyBase includes code for recursively deserializing properties on child objects
            MyBase.DeserializeTransientProperties()
        End Sub

#End Region


#Region "Primary Key Getter/Setter Properties"

        <Bindable(True)>
        Public Overridable Property OrganizationId As String
            Get
                Return CStr(Getter("OrganizationId"))
            End Get
            Set(value As String)
                Setter("OrganizationId", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property OrganizationUnitId As String
            Get
                Return CStr(Getter("OrganizationUnitId"))
            End Get
            Set(value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property RequirementId As String
            Get
                Return CStr(Getter("RequirementId"))
            End Get
            Set(value As String)
                Setter("RequirementId", value)
            End Set
        End Property

        ''' <summary>
        ''' Read with CInt, so a stored fraction rounds to even on ties (2.5 becomes 2), and Nothing
        ''' reads as 0.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property NthWithinOption As Integer
            Get
                Return CInt(Getter("NthWithinOption"))
            End Get
            Set(value As Integer)
                Setter("NthWithinOption", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property Description As String
            Get
                Return CStr(Getter("Description"))
            End Get
            Set(value As String)
                Setter("Description", value)
            End Set
        End Property

        ''' <summary>
        ''' A Decimal field of the record itself; it takes no part in the descriptor ordering done
        ''' by PropertyDescriptors.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property SortOrder As Decimal
            Get
                Return CDec(Getter("SortOrder"))
            End Get
            Set(value As Decimal)
                Setter("SortOrder", value)
            End Set
        End Property

        ''' <summary>
        ''' This audit field and the four after it have no Set, so they change only through the
        ''' base's stored values.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property AddedOn As Date
            Get
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn As Date
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId As Long
            Get
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        <Bindable(True)>
        Public Overridable Property LongDescription As String
            Get
                Return CStr(Getter("LongDescription"))
            End Get
            Set(value As String)
                Setter("LongDescription", value)
            End Set
        End Property

        ''' <summary>
        ''' Each date setter stores its value independently, and nothing here checks that
        ''' ValidFromDate is earlier than ValidToDate. An unset date reads as the default Date
        ''' value.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property ValidFromDate As Date
            Get
                Return CDate(Getter("ValidFromDate"))
            End Get
            Set(value As Date)
                Setter("ValidFromDate", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property ValidToDate As Date
            Get
                Return CDate(Getter("ValidToDate"))
            End Get
            Set(value As Date)
                Setter("ValidToDate", value)
            End Set
        End Property

        ''' <summary>
        ''' Declared last, but listed third in PropertyDescriptors.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property CertificationCode As String
            Get
                Return CStr(Getter("CertificationCode"))
            End Get
            Set(value As String)
                Setter("CertificationCode", value)
            End Set
        End Property


#End Region

#Region "Public methods"
        ''' <summary>
        ''' Returns a collection of CertificationRequirement's property descriptors.
        ''' </summary>
        ''' <remarks>Generated.</remarks>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim collection As PropertyDescriptorCollection
            ' Fifteen names fill positions 0 through 14, one for each declared property, so no
            ' property is left to Sort's default order.
            Dim sortedProperties(15) As String
            Dim attributes(0) As Attribute

            sortedProperties(0) = "OrganizationId"
            sortedProperties(1) = "OrganizationUnitId"
            sortedProperties(2) = "CertificationCode"
            sortedProperties(3) = "RequirementId"
            sortedProperties(4) = "NthWithinOption"
            sortedProperties(5) = "Description"
            sortedProperties(6) = "SortOrder"
            sortedProperties(7) = "AddedBy"
            sortedProperties(8) = "AddedOn"
            sortedProperties(9) = "ChangedBy"
            sortedProperties(10) = "ChangedOn"
            sortedProperties(11) = "ConcurrencyId"
            sortedProperties(12) = "LongDescription"
            sortedProperties(13) = "ValidFromDate"
            sortedProperties(14) = "ValidToDate"

            ' Matches the Bindable(True) attribute on each property above.
            attributes(0) = New BindableAttribute(True)
            ' Descriptors come from the type that GetAPITypeForInterface maps this class to.
            collection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CertificationRequirement)), attributes)
            ' Returns a new collection in the order of sortedProperties: OrganizationId,
            ' OrganizationUnitId, CertificationCode, RequirementId, NthWithinOption and so on
            ' through ValidToDate.
            Return collection.Sort(sortedProperties)
        End Function
#End Region

    End Class
End Namespace
