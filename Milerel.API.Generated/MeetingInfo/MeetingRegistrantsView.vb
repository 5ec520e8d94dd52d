' Presents one row of meeting registrant data as a BusinessObject. Each typed, bindable property
' reads and writes a value kept by the base class under a string key, through Getter and Setter,
' and converts it with CStr, CLng, CDec, CBool, CDate or CInt. An instance can be built empty,
' from a container with or without a DataRow, from a Schema, or from serialized data.
' ContainerType names the list type used when deserialization has no collection to hand, and the
' two serialization hooks only log before calling the base versions. PropertyDescriptors gathers
' the properties marked Bindable(True) and returns them in an order set by a name array, not by
' the order they are declared in.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.ComponentModel
Imports System.Runtime.Serialization

Namespace MeetingInfo
    ''' <summary>
    ''' Serializable works with the constructor that takes SerializationInfo and StreamingContext so
    ''' the runtime can rebuild the object, and Description supplies the text that designers and
    ''' property grids show for the type.
    ''' </summary>
    <Serializable>
    <Description("Meeting Registrants View")>
    Public Class MeetingRegistrantsView
        Inherits BusinessObject

        ''' <summary>
        ''' This logger is shared by every instance. Its only calls are the Debug traces in the
        ''' serialization hooks, which pass BusinessContext so each message carries the object's
        ''' context.
        ''' </summary>
        Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"
        ''' <summary>
        ''' Nothing is passed to the base class here, so no container, row or schema is attached.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' This calls the same base constructor as the two-argument form, with Nothing as the row,
        ''' so the object gets its container but no DataRow.
        ''' </summary>
        Public Sub New(Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub
        ''' <summary>
        ''' Used to wrap an existing DataRow; the base class receives both the owning collection and
        ''' the row.
        ''' </summary>
        Public Sub New(Container As BusinessObjectCollection, Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub
        ''' <summary>
        ''' Builds the object from a Schema alone, with no container.
        ''' </summary>
        Public Sub New(Schema As Schema)
            MyBase.New(Schema)
        End Sub

        'Serialization Constructor
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            ' The runtime calls this during deserialization, and all state restoration is left to
            ' BusinessObject.
            MyBase.New(info, context)
        End Sub
#End Region
        'This property used to return the Collection type of this object. It is used in the case if while deserializing there is no collection object handle the de-serialization
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                ' Only the Type object is returned; no list instance is created here.
                Return GetType(MeetingRegistrantsViewList)
            End Get
        End Property
#Region " Serialization Methods "
        ''' <summary>
        ''' This adds nothing of its own: it writes a Debug trace and then defers to the base
        ''' implementation, so any handling of transient state lives in BusinessObject.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' This is the reading-side partner of the hook above. Logging happens before the base
        ''' call, so the trace appears even if the base call throws.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
#End Region

        ''' <summary>
        ''' Every property below follows one pattern: the getter converts Getter's result for a key,
        ''' and the setter hands the value to Setter under the same key. Bindable(True) is what lets
        ''' PropertyDescriptors find the property.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property LastFirstName() As String
            Get
                ' CStr passes Nothing through as Nothing, so an unset value reads back as Nothing
                ' rather than as an empty string; a non-string value is converted to its string
                ' form.
                Return CStr(MyBase.Getter("LastFirstName"))
            End Get
            Set(value As String)
                ' This key must match the getter's key and the entry in the names array in
                ' PropertyDescriptors exactly. Changing one without the others splits reads from
                ' writes, or moves the property out of its set position in the ordered list.
                MyBase.Setter("LastFirstName", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property RateStructure() As String
            Get
                Return CStr(MyBase.Getter("RateStructure"))
            End Get
            Set(value As String)
                MyBase.Setter("RateStructure", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property RateCode() As String
            Get
                Return CStr(MyBase.Getter("RateCode"))
            End Get
            Set(value As String)
                MyBase.Setter("RateCode", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property FirstName() As String
            Get
                Return CStr(MyBase.Getter("FirstName"))
            End Get
            Set(value As String)
                MyBase.Setter("FirstName", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property MiddleName() As String
            Get
                Return CStr(MyBase.Getter("MiddleName"))
            End Get
            Set(value As String)
                MyBase.Setter("MiddleName", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property LastName() As String
            Get
                Return CStr(MyBase.Getter("LastName"))
            End Get
            Set(value As String)
                MyBase.Setter("LastName", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property NamePrefix() As String
            Get
                Return CStr(MyBase.Getter("NamePrefix"))
            End Get
            Set(value As String)
                MyBase.Setter("NamePrefix", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property NameSuffix() As String
            Get
                Return CStr(MyBase.Getter("NameSuffix"))
            End Get
            Set(value As String)
                MyBase.Setter("NameSuffix", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property Address1() As String
            Get
                Return CStr(MyBase.Getter("Address1"))
            End Get
            Set(value As String)
                MyBase.Setter("Address1", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property Address2() As String
            Get
                Return CStr(MyBase.Getter("Address2"))
            End Get
            Set(value As String)
                MyBase.Setter("Address2", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property City() As String
            Get
                Return CStr(MyBase.Getter("City"))
            End Get
            Set(value As String)
                MyBase.Setter("City", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property State() As String
            Get
                Return CStr(MyBase.Getter("State"))
            End Get
            Set(value As String)
                MyBase.Setter("State", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PostalCode() As String
            Get
                Return CStr(MyBase.Getter("PostalCode"))
            End Get
            Set(value As String)
                MyBase.Setter("PostalCode", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property CountryCode() As String
            Get
                Return CStr(MyBase.Getter("CountryCode"))
            End Get
            Set(value As String)
                MyBase.Setter("CountryCode", value)
            End Set
        End Property
        ''' <summary>
        ''' BadgeSeq is the first numeric property, and the same conversion notes apply to the Long,
        ''' Integer and Decimal properties further down.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property BadgeSeq() As Long
            Get
                ' CLng turns Nothing into 0, so an unset sequence and a real 0 look the same. A
                ' Decimal or Double source is rounded to the nearest whole number, with halves
                ' going to the even neighbour, so 2.5 reads as 2 and 3.5 as 4.
                Return CLng(MyBase.Getter("BadgeSeq"))
            End Get
            Set(value As Long)
                MyBase.Setter("BadgeSeq", value)
            End Set
        End Property
        ''' <summary>
        ''' The key keeps the spelling Badgetypedescr, lower-case after the first letter, and is
        ''' used in exactly that form in Getter, Setter and names(16).
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property Badgetypedescr() As String
            Get
                Return CStr(MyBase.Getter("Badgetypedescr"))
            End Get
            Set(value As String)
                MyBase.Setter("Badgetypedescr", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property BadgeFirstName() As String
            Get
                Return CStr(MyBase.Getter("BadgeFirstName"))
            End Get
            Set(value As String)
                MyBase.Setter("BadgeFirstName", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property BadgeLastName() As String
            Get
                Return CStr(MyBase.Getter("BadgeLastName"))
            End Get
            Set(value As String)
                MyBase.Setter("BadgeLastName", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property BadgeNickname() As String
            Get
                Return CStr(MyBase.Getter("BadgeNickname"))
            End Get
            Set(value As String)
                MyBase.Setter("BadgeNickname", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property BadgeFullName() As String
            Get
                Return CStr(MyBase.Getter("BadgeFullName"))
            End Get
            Set(value As String)
                MyBase.Setter("BadgeFullName", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property BadgeCompanyName() As String
            Get
                Return CStr(MyBase.Getter("BadgeCompanyName"))
            End Get
            Set(value As String)
                MyBase.Setter("BadgeCompanyName", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property BadgeBoothNumber() As String
            Get
                Return CStr(MyBase.Getter("BadgeBoothNumber"))
            End Get
            Set(value As String)
                MyBase.Setter("BadgeBoothNumber", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property BadgePaidFlag() As Boolean
            Get
                ' CBool gives False for Nothing and for zero, and True for any other number. It
                ' also accepts the strings True and False in any letter case, while a string that
                ' is neither of those nor a number throws InvalidCastException.
                Return CBool(MyBase.Getter("BadgePaidFlag"))
            End Get
            Set(value As Boolean)
                MyBase.Setter("BadgePaidFlag", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property BadgeCity() As String
            Get
                Return CStr(MyBase.Getter("BadgeCity"))
            End Get
            Set(value As String)
                MyBase.Setter("BadgeCity", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property BadgeState() As String
            Get
                Return CStr(MyBase.Getter("BadgeState"))
            End Get
            Set(value As String)
                MyBase.Setter("BadgeState", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property BadgeCountryCode() As String
            Get
                Return CStr(MyBase.Getter("BadgeCountryCode"))
            End Get
            Set(value As String)
                MyBase.Setter("BadgeCountryCode", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property BadgePrimaryJobTitle() As String
            Get
                Return CStr(MyBase.Getter("BadgePrimaryJobTitle"))
            End Get
            Set(value As String)
                MyBase.Setter("BadgePrimaryJobTitle", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property OrderNumber() As String
            Get
                Return CStr(MyBase.Getter("OrderNumber"))
            End Get
            Set(value As String)
                MyBase.Setter("OrderNumber", value)
            End Set
        End Property
        ''' <summary>
        ''' This property is held as Decimal, unlike the whole-number Long quantity below, so a
        ''' value such as 1.5 keeps its fraction.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property OrderLineNumber() As Decimal
            Get
                ' CDec of Nothing yields 0.
                Return CDec(MyBase.Getter("OrderLineNumber"))
            End Get
            Set(value As Decimal)
                MyBase.Setter("OrderLineNumber", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property OrderQuantity() As Long
            Get
                Return CLng(MyBase.Getter("OrderQuantity"))
            End Get
            Set(value As Long)
                MyBase.Setter("OrderQuantity", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property ProductId() As Long
            Get
                Return CLng(MyBase.Getter("ProductId"))
            End Get
            Set(value As Long)
                MyBase.Setter("ProductId", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PrimaryPhone() As String
            Get
                Return CStr(MyBase.Getter("PrimaryPhone"))
            End Get
            Set(value As String)
                MyBase.Setter("PrimaryPhone", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PrimaryEmailAddress() As String
            Get
                Return CStr(MyBase.Getter("PrimaryEmailAddress"))
            End Get
            Set(value As String)
                MyBase.Setter("PrimaryEmailAddress", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property OrderDate() As Date
            Get
                ' CDate of Nothing yields Date.MinValue rather than failing, so callers cannot
                ' tell an unset date from that value. A string source is parsed using the current
                ' culture.
                Return CDate(MyBase.Getter("OrderDate"))
            End Get
            Set(value As Date)
                MyBase.Setter("OrderDate", value)
            End Set
        End Property
        ''' <summary>
        ''' This is stored as a String, while the matching SubCustomerId below is an Integer; the
        ''' Emp pair further down has the same shapes.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property MasterCustomerId() As String
            Get
                Return CStr(MyBase.Getter("MasterCustomerId"))
            End Get
            Set(value As String)
                MyBase.Setter("MasterCustomerId", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property SubCustomerId() As Integer
            Get
                ' CInt throws OverflowException for a value outside the Integer range, and it
                ' rounds fractions to the even neighbour, so 4.5 becomes 4.
                Return CInt(MyBase.Getter("SubCustomerId"))
            End Get
            Set(value As Integer)
                MyBase.Setter("SubCustomerId", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property RecordType() As String
            Get
                Return CStr(MyBase.Getter("RecordType"))
            End Get
            Set(value As String)
                MyBase.Setter("RecordType", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property PrimaryEmployer() As String
            Get
                Return CStr(MyBase.Getter("PrimaryEmployer"))
            End Get
            Set(value As String)
                MyBase.Setter("PrimaryEmployer", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property EmpMasterCustomerId() As String
            Get
                Return CStr(MyBase.Getter("EmpMasterCustomerId"))
            End Get
            Set(value As String)
                MyBase.Setter("EmpMasterCustomerId", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property EmpSubCustomerId() As Integer
            Get
                Return CInt(MyBase.Getter("EmpSubCustomerId"))
            End Get
            Set(value As Integer)
                MyBase.Setter("EmpSubCustomerId", value)
            End Set
        End Property
        ''' <summary>
        ''' Bdgtype is declared near the end of the class but listed as names(15), right after
        ''' BadgeSeq. Where a property sits in this file therefore has no effect on the order
        ''' PropertyDescriptors returns.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property Bdgtype() As String
            Get
                Return CStr(MyBase.Getter("Bdgtype"))
            End Get
            Set(value As String)
                MyBase.Setter("Bdgtype", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property BadgeRateCode() As String
            Get
                Return CStr(MyBase.Getter("BadgeRateCode"))
            End Get
            Set(value As String)
                MyBase.Setter("BadgeRateCode", value)
            End Set
        End Property
        ''' <summary>
        ''' LineStatusCode is declared last, yet names(32) places it between OrderQuantity and
        ''' ProductId in the returned order.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property LineStatusCode() As String
            Get
                Return CStr(MyBase.Getter("LineStatusCode"))
            End Get
            Set(value As String)
                MyBase.Setter("LineStatusCode", value)
            End Set
        End Property


        ''' <summary>
        ''' Shadows hides the base class's shared PropertyDescriptors, so callers must name this
        ''' type to get this list. The function asks App.TypeCache for the Bindable(True) properties
        ''' of whatever type App.GetAPITypeForInterface maps this class to, then reorders them by
        ''' the names array.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim ret As PropertyDescriptorCollection
            Dim names As String() = New String(43) {}
            ' The array has a single slot because Bindable(True) is the only attribute passed as
            ' the filter.
            Dim attributes As Attribute() = New Attribute(0) {}
            ' A name's position in the array is its position in the result, so the returned
            ' collection starts with LastFirstName, RateStructure, RateCode and then FirstName.
            names(0) = "LastFirstName"
            names(1) = "RateStructure"
            names(2) = "RateCode"
            names(3) = "FirstName"
            names(4) = "MiddleName"
            names(5) = "LastName"
            names(6) = "NamePrefix"
            names(7) = "NameSuffix"
            names(8) = "Address1"
            names(9) = "Address2"
            names(10) = "City"
            names(11) = "State"
            names(12) = "PostalCode"
            names(13) = "CountryCode"
            names(14) = "BadgeSeq"
            names(15) = "Bdgtype"
            names(16) = "Badgetypedescr"
            names(17) = "BadgeFirstName"
            names(18) = "BadgeLastName"
            names(19) = "BadgeNickname"
            names(20) = "BadgeFullName"
            names(21) = "BadgeCompanyName"
            names(22) = "BadgeBoothNumber"
            names(23) = "BadgePaidFlag"
            names(24) = "BadgeCity"
            names(25) = "BadgeState"
            names(26) = "BadgeCountryCode"
            names(27) = "BadgePrimaryJobTitle"
            names(28) = "BadgeRateCode"
            names(29) = "OrderNumber"
            names(30) = "OrderLineNumber"
            names(31) = "OrderQuantity"
            names(32) = "LineStatusCode"
            names(33) = "ProductId"
            names(34) = "PrimaryPhone"
            names(35) = "PrimaryEmailAddress"
            names(36) = "OrderDate"
            names(37) = "MasterCustomerId"
            names(38) = "SubCustomerId"
            names(39) = "RecordType"
            names(40) = "PrimaryEmployer"
            names(41) = "EmpMasterCustomerId"
            names(42) = "EmpSubCustomerId"
            ' This BindableAttribute(True) matches the attribute on each property above, which is
            ' how those properties get into the result.
            attributes(0) = New BindableAttribute(True)
            ' The type that App.TypeCache inspects is the one GetAPITypeForInterface returns for
            ' this class, not GetType(MeetingRegistrantsView) directly.
            ret = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(MeetingRegistrantsView)), attributes)
            ' PropertyDescriptorCollection.Sort with a name array returns a new collection. The
            ' named properties come first in array order and any others follow alphabetically, and
            ' the collection returned by TypeCache is not reordered in place.
            Return ret.Sort(names)
        End Function

    End Class 'MeetingRegistrantsView
End Namespace
