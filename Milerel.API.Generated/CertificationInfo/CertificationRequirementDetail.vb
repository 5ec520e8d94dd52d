' Represents one certification requirement record as a bindable business object. Its field values
' live in the BusinessObject base and are read and written through Getter and Setter by string
' key. The constructors pass the owning collection, a data row, a schema or serialization data
' straight to the base. ContainerType ties each instance to the CertificationRequirementDetails
' collection. The serialization hooks only log and then defer to the base, and PropertyDescriptors
' returns the bindable properties in a fixed order.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.ComponentModel
Imports System.Runtime.Serialization

Namespace CertificationInfo
''' <Summary>
''' Certification Requirement Detail
''' </Summary>
<Serializable()>
<Description("Certification Requirement Detail")>
Public Class CertificationRequirementDetail
    
    Inherits BusinessObject

    ''' <summary>
    ''' One logger is shared by all instances of the class. The serialization hooks use it, tagging
    ''' each entry with the instance's BusinessContext.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"
    ''' <Summary>
    ''' Initializes a new instance of CertificationRequirementDetail
    ''' </Summary>
    ''' 
    Public Sub New()
        MyBase.New
    End Sub


    ''' <Summary>
    ''' Initializes a new instance of CertificationRequirementDetail
    ''' </Summary>
    ''' 
    Public Sub New(ByVal Container As BusinessObjectCollection)
        ' CType gives the Nothing argument the DataRow type, so the call binds to the base
        ' constructor that takes a collection and a DataRow instead of some other two-argument
        ' overload. The object starts attached to its container with no backing row.
        MyBase.New(Container, CType(Nothing, System.Data.DataRow))

    End Sub

    ''' <Summary>
    ''' Initializes a new instance of CertificationRequirementDetail
    ''' </Summary>
    ''' 
    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)

    End Sub

    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)

    End Sub
#End Region

#Region "Custom Serialization"
    ''' <Summary>
    ''' Initializes a new instance of CertificationRequirementDetail
    ''' </Summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' This signature is the one the .NET runtime calls when it rebuilds an object that uses
        ' custom serialization. Removing it would stop instances from being deserialized.
        MyBase.New(info, context)
    End Sub
#End Region

#Region "Public Properties"
    ''' <Summary>
    '''     Gets the container type for this base type.
    ''' </Summary>
    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            ' Reports the collection type that holds these objects. The base class can use it to
            ' pair an item with its CertificationRequirementDetails container.
            Return GetType(CertificationRequirementDetails)
        End Get
    End Property

#End Region

#Region "Custom Serialization"
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' The entry is logged before the base call, so the trace shows the hook was reached even
        ' if the base then throws.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()

    End Sub

    Protected Overrides Sub DeserializeTransientProperties()
        ' This mirrors AddTransientPropertiesForSerialization. It logs and then restores whatever
        ' the base adds, and adds nothing of its own.
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()

    End Sub
#End Region


#Region "Public Properties"

		''' <Summary>
		''' Organization Id
		''' </Summary>
		<Bindable(True)>
		Public Overridable Property OrganizationId() As String
		Get
			' Every property passes a key string to Getter and Setter, and that string must match
			' the stored field name exactly. For string properties, CStr turns Nothing into
			' Nothing, but it throws InvalidCastException if the stored value is DBNull.Value.
			Return CStr(Getter("OrganizationId"))
		End Get
		Set
			Setter("OrganizationId", Value)
		End Set
		End Property

		''' <Summary>
		''' Organization Unit Id
		''' </Summary>
		<Bindable(True)>
		Public Overridable Property OrganizationUnitId() As String
		Get
			Return CStr(Getter("OrganizationUnitId"))
		End Get
		Set
			Setter("OrganizationUnitId", Value)
		End Set
		End Property

		''' <Summary>
		''' Certification Code
		''' </Summary>
		<Bindable(True)>
		Public Overridable Property CertificationCode() As String
		Get
			Return CStr(Getter("CertificationCode"))
		End Get
		Set
			Setter("CertificationCode", Value)
		End Set
		End Property

		''' <Summary>
		''' Requirement Id
		''' </Summary>
		<Bindable(True)>
		Public Overridable Property RequirementId() As String
		Get
			Return CStr(Getter("RequirementId"))
		End Get
		Set
			Setter("RequirementId", Value)
		End Set
		End Property

		''' <Summary>
		''' Option Number
		''' </Summary>
		<Bindable(True)>
		Public Overridable Property OptionNumber() As Decimal
		Get
			' CDec turns Nothing into 0, so an unset OptionNumber reads the same as a stored 0.
			Return CDec(Getter("OptionNumber"))
		End Get
		Set
			Setter("OptionNumber", Value)
		End Set
		End Property

		''' <Summary>
		''' Course Code
		''' </Summary>
		<Bindable(True)>
		Public Overridable Property CourseCode() As String
		Get
			Return CStr(Getter("CourseCode"))
		End Get
		Set
			Setter("CourseCode", Value)
		End Set
		End Property

		''' <Summary>
		''' Exam Code
		''' </Summary>
		<Bindable(True)>
		Public Overridable Property ExamCode() As String
		Get
			Return CStr(Getter("ExamCode"))
		End Get
		Set
			Setter("ExamCode", Value)
		End Set
		End Property

		''' <Summary>
		''' Program Id
		''' </Summary>
		<Bindable(True)>
		Public Overridable Property ProgramId() As String
		Get
			Return CStr(Getter("ProgramId"))
		End Get
		Set
			Setter("ProgramId", Value)
		End Set
		End Property

		''' <Summary>
		''' Product Id
		''' </Summary>
		<Bindable(True)>
		Public Overridable Property ProductId() As Long
		Get
			' If the stored value is a Decimal or Double, CLng rounds it to the nearest even
			' integer: 2.5 becomes 2 and 3.5 becomes 4.
			Return CLng(Getter("ProductId"))
		End Get
		Set
			Setter("ProductId", Value)
		End Set
		End Property

		''' <Summary>
		''' Parent Product
		''' </Summary>
		<Bindable(True)>
		Public Overridable Property ParentProduct() As String
		Get
			Return CStr(Getter("ParentProduct"))
		End Get
		Set
			Setter("ParentProduct", Value)
		End Set
		End Property

		''' <Summary>
		''' Product Code
		''' </Summary>
		<Bindable(True)>
		Public Overridable Property ProductCode() As String
		Get
			Return CStr(Getter("ProductCode"))
		End Get
		Set
			Setter("ProductCode", Value)
		End Set
		End Property

		''' <Summary>
		''' Subsystem
		''' </Summary>
		<Bindable(True)>
		Public Overridable Property Subsystem() As String
		Get
			Return CStr(Getter("Subsystem"))
		End Get
		Set
			Setter("Subsystem", Value)
		End Set
		End Property

		''' <Summary>
		''' C E Credits
		''' </Summary>
		<Bindable(True)>
		Public Overridable Property CECredits() As Decimal
		Get
			' The CDec conversion means an unset credit value reads as 0 rather than failing.
			Return CDec(Getter("CECredits"))
		End Get
		Set
			Setter("CECredits", Value)
		End Set
		End Property

		''' <Summary>
		''' Description
		''' </Summary>
		<Bindable(True)>
		Public Overridable Property Description() As String
		Get
			Return CStr(Getter("Description"))
		End Get
		Set
			Setter("Description", Value)
		End Set
		End Property

		''' <Summary>
		''' Added By
		''' </Summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property AddedBy() As String
		Get
			' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter, so callers
			' cannot change them through this class. Only code that writes the base storage
			' directly can set them.
			Return CStr(Getter("AddedBy"))
		End Get
		End Property

		''' <Summary>
		''' Added On
		''' </Summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property AddedOn() As DateTime
		Get
			' CDate turns Nothing into DateTime.MinValue, so an unset AddedOn reads as that value
			' instead of throwing.
			Return CDate(Getter("AddedOn"))
		End Get
		End Property

		''' <Summary>
		''' Changed By
		''' </Summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property ChangedBy() As String
		Get
			Return CStr(Getter("ChangedBy"))
		End Get
		End Property

		''' <Summary>
		''' Changed On
		''' </Summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property ChangedOn() As DateTime
		Get
			Return CDate(Getter("ChangedOn"))
		End Get
		End Property

		''' <Summary>
		''' Concurrency Id
		''' </Summary>
		<Bindable(True)>
		Public Overridable ReadOnly Property ConcurrencyId() As Long
		Get
			' The value comes back as a Long through CLng. Like the other audit fields it can only
			' be read here.
			Return CLng(Getter("ConcurrencyId"))
		End Get
		End Property

		''' <Summary>
		''' Comments 
		''' </Summary>
		<Bindable(True)>
		Public Overridable Property Comments() As String
		Get
			Return CStr(Getter("Comments"))
		End Get
		Set
			Setter("Comments", Value)
		End Set
		End Property

		''' <Summary>
		''' Requirement Type Code
		''' </Summary>
		<Bindable(True)>
		Public Overridable Property RequirementTypeCode() As String
		Get
			Return CStr(Getter("RequirementTypeCode"))
		End Get
		Set
			Setter("RequirementTypeCode", Value)
		End Set
		End Property

		''' <Summary>
		''' Course Type Code
		''' </Summary>
		<Bindable(True)>
		Public Overridable Property CourseTypeCode() As String
		Get
			Return CStr(Getter("CourseTypeCode"))
		End Get
		Set
			Setter("CourseTypeCode", Value)
		End Set
		End Property

		''' <Summary>
		''' C E Credit Type Code
		''' </Summary>
		<Bindable(True)>
		Public Overridable Property CECreditTypeCode() As String
		Get
			Return CStr(Getter("CECreditTypeCode"))
		End Get
		Set
			Setter("CECreditTypeCode", Value)
		End Set
		End Property

		''' <Summary>
		''' Requirement Met Code
		''' </Summary>
		<Bindable(True)>
		Public Overridable Property RequirementMetCode() As String
		Get
			Return CStr(Getter("RequirementMetCode"))
		End Get
		Set
			Setter("RequirementMetCode", Value)
		End Set
		End Property

		''' <Summary>
		''' Previous Certification
		''' </Summary>
		<Bindable(True)>
		Public Overridable Property PreviousCertification() As String
		Get
			Return CStr(Getter("PreviousCertification"))
		End Get
		Set
			Setter("PreviousCertification", Value)
		End Set
		End Property

		''' <Summary>
		''' Pass Grade Code
		''' </Summary>
		<Bindable(True)>
		Public Overridable Property PassGradeCode() As String
		Get
			Return CStr(Getter("PassGradeCode"))
		End Get
		Set
			Setter("PassGradeCode", Value)
		End Set
		End Property


#End Region

    ''' <summary>
    ''' Shadows hides the base class's shared PropertyDescriptors function. A call made through
    ''' CertificationRequirementDetail gets this list, while a call made through BusinessObject
    ''' still reaches the base version.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

        Dim propertyNames(26) As String
        Dim attributes(0) As System.Attribute

        ' The order of this list sets the order in which the properties are returned, and it
        ' differs from the declaration order. For example, RequirementTypeCode sits at index 5,
        ' straight after OptionNumber, and Comments comes last.
        propertyNames(0) = "OrganizationId"
        propertyNames(1) = "OrganizationUnitId"
        propertyNames(2) = "CertificationCode"
        propertyNames(3) = "RequirementId"
        propertyNames(4) = "OptionNumber"
        propertyNames(5) = "RequirementTypeCode"
        propertyNames(6) = "CourseCode"
        propertyNames(7) = "CourseTypeCode"
        propertyNames(8) = "ExamCode"
        propertyNames(9) = "ProgramId"
        propertyNames(10) = "ProductId"
        propertyNames(11) = "ParentProduct"
        propertyNames(12) = "ProductCode"
        propertyNames(13) = "Subsystem"
        propertyNames(14) = "CECreditTypeCode"
        propertyNames(15) = "CECredits"
        propertyNames(16) = "Description"
        propertyNames(17) = "RequirementMetCode"
        propertyNames(18) = "AddedBy"
        propertyNames(19) = "AddedOn"
        propertyNames(20) = "ChangedBy"
        propertyNames(21) = "ChangedOn"
        propertyNames(22) = "ConcurrencyId"
        propertyNames(23) = "PreviousCertification"
        propertyNames(24) = "PassGradeCode"
        propertyNames(25) = "Comments"
        ' The single attribute BindableAttribute(True) is passed as the filter to GetProperties,
        ' matching the Bindable(True) attribute that every property above carries.
        attributes(0) = New System.ComponentModel.BindableAttribute(True)

        ' PropertyDescriptorCollection.Sort with a name array returns a new collection in which
        ' the named properties come first, in the array's order. Any property not in the array
        ' follows in alphabetical order.
        Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CertificationRequirementDetail)), attributes).Sort(propertyNames)


    End Function

End Class
End Namespace
