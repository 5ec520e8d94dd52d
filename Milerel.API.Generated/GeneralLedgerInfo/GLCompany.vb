' Represents a GL company record as a BusinessObject: company name, company number and the
' organization ids can be set, while the audit fields and ConcurrencyId are read-only, and every
' value goes through the base Getter and Setter by field name. Instances belong to a GLCompanies
' collection and can be created empty, in a collection with or without a DataRow, from a Schema,
' or from serialized data. The serialization hooks log and defer to the base. PropertyDescriptors
' supplies the Bindable properties in alphabetical order for binding.
Imports System.Runtime.Serialization
Imports System.Data
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Contract

Namespace GeneralLedgerInfo
    <Serializable()> _
    <Description("GL Company")>
    Public Class GLCompany

        Inherits BusinessObject


        ''' <summary>
        ''' Shared by every GLCompany; each message carries the BusinessContext of the instance that
        ''' logs it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Collection only; the base gets Nothing in place of a DataRow.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            ' Builds the object from a Schema instead of from a collection or row.
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Points at GLCompanies, the collection type for this class.
                Return GetType(GLCompanies)
            End Get
        End Property

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            ' Logs, then lets the base restore the transient state; this class adds none of its
            ' own.
            MyBase.DeserializeTransientProperties()
        End Sub


        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CType(Getter("AddedOn"), Date)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Getter("ChangedOn"), Date)
            End Get
        End Property
        ''' <summary>
        ''' CompanyName and CompanyNumber are plain strings with no checks here; the value is passed
        ''' to Setter as given, including Nothing.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property CompanyName() As String
            Get
                Return CType(Getter("CompanyName"), String)
            End Get
            Set(Value As String)
                Setter("CompanyName", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property CompanyNumber() As String
            Get
                Return CType(Getter("CompanyNumber"), String)
            End Get
            Set(Value As String)
                Setter("CompanyNumber", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' Read-only Long; if Getter returns Nothing, CType yields 0.
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property
        <Bindable(True)>
        Public Overridable Property OrganizationId() As String
            Get
                Return CType(Getter("OrganizationId"), String)
            End Get
            Set(Value As String)
                Setter("OrganizationId", Value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
            Set(Value As String)
                Setter("OrganizationUnitId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Returns descriptors for data binding: the properties marked Bindable(True) on the
        ''' resolved API type, reordered to follow the names array.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim p As Integer = 9
            Dim names As String() = New String(p) {}
            Dim attributes As Attribute() = New Attribute(0) {}
            names(0) = "AddedBy"
            names(1) = "AddedOn"
            names(2) = "ChangedBy"
            names(3) = "ChangedOn"
            names(4) = "CompanyName"
            names(5) = "CompanyNumber"
            names(6) = "ConcurrencyId"
            names(7) = "OrganizationId"
            names(8) = "OrganizationUnitId"
            attributes(0) = New BindableAttribute(True)
            Dim pdc As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(GLCompany)), attributes)
            ' The names list is alphabetical, so CompanyName sits before CompanyNumber and
            ' OrganizationUnitId ends the order; unlisted Bindable properties would follow, sorted
            ' by name.
            Return pdc.Sort(names)
        End Function

    End Class
End Namespace
