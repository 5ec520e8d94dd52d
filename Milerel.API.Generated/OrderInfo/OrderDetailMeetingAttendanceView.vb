' Exposes one row of order-detail meeting-attendance data as a business object with 37 bindable
' properties, none of which has a setter. Each property reads a named column through the inherited
' Getter and converts it with a Visual Basic conversion function. The five constructors pass the
' container, row, schema or serialization data straight to BusinessObject. The two serialization
' hooks only log and then defer to the base, so this class adds no transient state of its own. The
' shared PropertyDescriptors method returns the bindable properties in a fixed order for
' data-binding consumers.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports Milerel.API.Generated.common
Imports Milerel.Contract

Namespace OrderInfo
    ''' <summary>
    ''' Serializable lets instances go through .NET serialization, and the SerializationInfo
    ''' constructor below is the matching entry point. TypeDescriptor-based tools show the
    ''' DescriptionAttribute text for the class.
    ''' </summary>
    <Serializable, _
    DescriptionAttribute("Order Detail Meeting Attendance View")> _
     Public Class OrderDetailMeetingAttendanceView

        Inherits Milerel.API.Core.BusinessObject
        'use the _logger for logging
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes Nothing as the row, so this call attaches the object to the container without
        ''' giving it row data.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Binds the object to an existing DataRow, and the property getters then read its columns
        ''' by name through Getter.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' .NET deserialization calls a constructor with this signature for types that control
        ''' their own serialization. This one leaves all restoring of state to BusinessObject.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Overrides the base ContainerType so the base class sees
        ''' OrderDetailMeetingAttendanceViewList as the collection type for these objects.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(OrderDetailMeetingAttendanceViewList)
            End Get
        End Property

        ''' <summary>
        ''' Logs at debug level and then runs the base implementation. The base call has to stay,
        ''' because this class has no transient state of its own and relies on the base for whatever
        ''' must be added.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(MyBase.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Counterpart of AddTransientPropertiesForSerialization on the way back in. It also only
        ''' logs and leaves all the work to the base.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(MyBase.BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub
#Region " Schema Properties "

        ''' <summary>
        ''' CBool maps a numeric 0 to False and any other number to True, and a Nothing value also
        ''' gives False. A value the conversion cannot handle, such as DBNull, raises
        ''' InvalidCastException.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AttendanceFlag() As Boolean
             Get
                Return CBool(Getter("AttendanceFlag"))
            End Get
        End Property

        ''' <summary>
        ''' Balancedue is exposed as a String, not a number. CStr passes a Nothing value through as
        ''' Nothing, so callers must allow for a null reference.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Balancedue() As String
             Get
                Return CStr(Getter("Balancedue"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CourseCode() As String
             Get
                Return CStr(Getter("CourseCode"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Employer() As String
             Get
                Return CStr(Getter("Employer"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Employerid() As String
             Get
                Return CStr(Getter("Employerid"))
            End Get
        End Property

        ''' <summary>
        ''' CDate turns a Nothing value into the default Date (midnight, 1 January of year 1)
        ''' instead of failing, so a missing date reads as that value. String values are parsed with
        ''' the current culture.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property EndDate() As Date
             Get
                Return CDate(Getter("EndDate"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ExamCode() As String
             Get
                Return CStr(Getter("ExamCode"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ExamID() As String
             Get
                Return CStr(Getter("ExamID"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property FirstName() As String
             Get
                Return CStr(Getter("FirstName"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property GradeCode() As String
             Get
                Return CStr(Getter("GradeCode"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property LastFirstName() As String
             Get
                Return CStr(Getter("LastFirstName"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property LastName() As String
             Get
                Return CStr(Getter("LastName"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property LocationName() As String
             Get
                Return CStr(Getter("LocationName"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property MtgEndDate() As Date
             Get
                Return CDate(Getter("MtgEndDate"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property MtgStartDate() As Date
             Get
                Return CDate(Getter("MtgStartDate"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Orderdate() As Date
             Get
                Return CDate(Getter("Orderdate"))
            End Get
        End Property

        ''' <summary>
        ''' CDec keeps the full decimal value, so a stored 2.5 comes back as 2.5 and is not rounded.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property OrderLineNumber() As Decimal
             Get
                Return CDec(Getter("OrderLineNumber"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OrderNumber() As String
             Get
                Return CStr(Getter("OrderNumber"))
            End Get
        End Property

        ''' <summary>
        ''' Ordernumber_lineno is a column of its own. It is read as stored, and nothing here builds
        ''' it from OrderNumber and OrderLineNumber.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Ordernumber_lineno() As String
             Get
                Return CStr(Getter("Ordernumber_lineno"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OrganizationId() As String
             Get
                Return CStr(Getter("OrganizationId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OrganizationUnitId() As String
             Get
                Return CStr(Getter("OrganizationUnitId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ParentProduct() As String
             Get
                Return CStr(Getter("ParentProduct"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Parentshortname() As String
             Get
                Return CStr(Getter("Parentshortname"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ProductCode() As String
             Get
                Return CStr(Getter("ProductCode"))
            End Get
        End Property

        ''' <summary>
        ''' CLng rounds fractions to the nearest even whole number, so 7.5 gives 8 and 6.5 gives 6.
        ''' A value outside the Long range raises OverflowException.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ProductId() As Long
             Get
                Return CLng(Getter("ProductId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Productshortname() As String
             Get
                Return CStr(Getter("Productshortname"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ProductTypeCode() As String
             Get
                Return CStr(Getter("ProductTypeCode"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ProgramID() As String
             Get
                Return CStr(Getter("ProgramID"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ProgramTitle() As String
             Get
                Return CStr(Getter("ProgramTitle"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property RateCode() As String
             Get
                Return CStr(Getter("RateCode"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property RateStructure() As String
             Get
                Return CStr(Getter("RateStructure"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Registrantid() As String
             Get
                Return CStr(Getter("Registrantid"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ShipMasterCustomerId() As String
             Get
                Return CStr(Getter("ShipMasterCustomerId"))
            End Get
        End Property

        ''' <summary>
        ''' CInt uses the same rounding but within the Integer range, so a stored 2147483648 raises
        ''' OverflowException here.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ShipSubCustomerId() As Integer
             Get
                Return CInt(Getter("ShipSubCustomerId"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property StartDate() As Date
             Get
                Return CDate(Getter("StartDate"))
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property TestCode() As String
             Get
                Return CStr(Getter("TestCode"))
            End Get
        End Property

        ''' <summary>
        ''' Like every property in this class, TranscriptCreatedFlag has no setter, and the class
        ''' makes no Setter calls, so changing these values must go through other code.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property TranscriptCreatedFlag() As Boolean
             Get
                Return CBool(Getter("TranscriptCreatedFlag"))
            End Get
        End Property
#End Region

#Region " Table Schema "
        ''' <summary>
        ''' Shadows hides the base class's shared PropertyDescriptors. A call through
        ''' OrderDetailMeetingAttendanceView gets this list, while a call through BusinessObject
        ''' does not.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Asks the type cache for the properties of whatever type App.GetAPITypeForInterface
            ' maps this class to, keeping only those marked Bindable(True). A new property without
            ' that attribute will not appear.
            Dim pdc As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderDetailMeetingAttendanceView)), _
                New Attribute() {New BindableAttribute(True)})
            ' Sort returns a new collection with the listed names first, in the given order, and
            ' any other descriptors after them in default order. A new bindable property left out
            ' of this array still appears, but at the end.
            Return pdc.Sort(New String() {"AttendanceFlag", "Balancedue", "CourseCode", "Employer", "Employerid", "EndDate", "ExamCode", "ExamID", "FirstName", "GradeCode", "LastFirstName", "LastName", "LocationName", "MtgEndDate", "MtgStartDate", "Orderdate", "OrderLineNumber", "OrderNumber", "Ordernumber_lineno", "OrganizationId", "OrganizationUnitId", "ParentProduct", "Parentshortname", "ProductCode", "ProductId", "Productshortname", "ProductTypeCode", "ProgramID", "ProgramTitle", "RateCode", "RateStructure", "Registrantid", "ShipMasterCustomerId", "ShipSubCustomerId", "StartDate", "TestCode", "TranscriptCreatedFlag", Nothing})
        End Function
#End Region

    End Class
End Namespace
