' Presents one meeting requirement record as a BusinessObject, with typed properties that read and
' write base-class values by string key through Getter and Setter. The audit fields AddedBy,
' AddedOn, ChangedBy, ChangedOn and ConcurrencyId, along with the ProductInfo object, have getters
' only, so this class offers no way to assign them. Construction, ContainerType (naming
' MeetingRequirementActuals) and the logged serialization hooks follow the same pattern as
' MeetingRegistrantsView. PropertyDescriptors returns the Bindable(True) properties in the order
' of its name array, and SetEndDate throws unless a derived class overrides it.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports System.ComponentModel
Imports System.Runtime.Serialization

Namespace MeetingInfo
    <Serializable>
    <Description("Meeting Requirement Actual")>
    Public Class MeetingRequirementActual
        Inherits BusinessObject

        ''' <summary>
        ''' This logger is shared by all instances and is used only for the Debug traces in the two
        ''' serialization hooks.
        ''' </summary>
        Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Nothing is supplied as the row to the base constructor, so no DataRow is attached.
        ''' </summary>
        Public Sub New(Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub
        Public Sub New(Container As BusinessObjectCollection, Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub
        Public Sub New(Schema As Schema)
            MyBase.New(Schema)
        End Sub

        'Serialization Constructor
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            ' This is the runtime's entry point for deserialization, and restoring state is left
            ' entirely to the base class.
            MyBase.New(info, context)
        End Sub
#End Region
        'This property used to return the Collection type of this object. It is used in the case if while deserializing there is no collection object handle the de-serialization
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                ' Only the Type is returned. If either this class or the list class is renamed,
                ' this line must be kept in step.
                Return GetType(MeetingRequirementActuals)
            End Get
        End Property
#Region " Serialization Methods "
        ''' <summary>
        ''' This only traces and then delegates; the base call must stay so that BusinessObject
        ''' still performs its own serialization steps.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
#End Region

        ''' <summary>
        ''' There is no setter, so code using this class cannot assign this value, and a two-way
        ''' binding to it behaves as read-only.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(MyBase.Getter("AddedBy"))
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CDate(MyBase.Getter("AddedOn"))
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(MyBase.Getter("ChangedBy"))
            End Get
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CDate(MyBase.Getter("ChangedOn"))
            End Get
        End Property
        <Bindable(True)>
        Public Overridable Property Comments() As String
            Get
                Return CStr(MyBase.Getter("Comments"))
            End Get
            Set(value As String)
                MyBase.Setter("Comments", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' CLng turns Nothing into 0, so an object whose ConcurrencyId was never set reads
                ' as 0.
                Return CLng(MyBase.Getter("ConcurrencyId"))
            End Get
        End Property
        <Bindable(True)>
        Public Overridable Property Cost() As Decimal
            Get
                ' CDec yields 0 for Nothing. Cost carries no currency of its own; CurrencyCode is
                ' a separate property.
                Return CDec(MyBase.Getter("Cost"))
            End Get
            Set(value As Decimal)
                MyBase.Setter("Cost", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property EndDate() As Date
            Get
                ' The property setter writes EndDate straight through Setter; SetEndDate below is
                ' a separate method and does not go through this path.
                Return CDate(MyBase.Getter("EndDate"))
            End Get
            Set(value As Date)
                MyBase.Setter("EndDate", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property MeetingRequirementActualId() As Long
            Get
                ' Unlike the audit fields, the record's own id is writable here.
                Return CLng(MyBase.Getter("MeetingRequirementActualId"))
            End Get
            Set(value As Long)
                MyBase.Setter("MeetingRequirementActualId", value)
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
        Public Overridable Property StaffMasterCustomer() As String
            Get
                Return CStr(MyBase.Getter("StaffMasterCustomer"))
            End Get
            Set(value As String)
                MyBase.Setter("StaffMasterCustomer", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property StaffName() As String
            Get
                Return CStr(MyBase.Getter("StaffName"))
            End Get
            Set(value As String)
                MyBase.Setter("StaffName", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property StaffSubCustomer() As Integer
            Get
                ' CInt raises OverflowException for values outside the Integer range, and the
                ' VendorSubCustomer property behaves the same way.
                Return CInt(MyBase.Getter("StaffSubCustomer"))
            End Get
            Set(value As Integer)
                MyBase.Setter("StaffSubCustomer", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property StartDate() As Date
            Get
                Return CDate(MyBase.Getter("StartDate"))
            End Get
            Set(value As Date)
                MyBase.Setter("StartDate", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property UsedQuantity() As Long
            Get
                Return CLng(MyBase.Getter("UsedQuantity"))
            End Get
            Set(value As Long)
                MyBase.Setter("UsedQuantity", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property VendorMasterCustomer() As String
            Get
                Return CStr(MyBase.Getter("VendorMasterCustomer"))
            End Get
            Set(value As String)
                MyBase.Setter("VendorMasterCustomer", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property VendorSubCustomer() As Integer
            Get
                Return CInt(MyBase.Getter("VendorSubCustomer"))
            End Get
            Set(value As Integer)
                MyBase.Setter("VendorSubCustomer", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property CurrencyCode() As String
            Get
                Return CStr(MyBase.Getter("CurrencyCode"))
            End Get
            Set(value As String)
                MyBase.Setter("CurrencyCode", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property RequirementCode() As String
            Get
                Return CStr(MyBase.Getter("RequirementCode"))
            End Get
            Set(value As String)
                MyBase.Setter("RequirementCode", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property RequirementStatusCode() As String
            Get
                Return CStr(MyBase.Getter("RequirementStatusCode"))
            End Get
            Set(value As String)
                MyBase.Setter("RequirementStatusCode", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable Property RequirementSubcode() As String
            Get
                Return CStr(MyBase.Getter("RequirementSubcode"))
            End Get
            Set(value As String)
                MyBase.Setter("RequirementSubcode", value)
            End Set
        End Property
        <Bindable(True)>
        Public Overridable ReadOnly Property ProductInfo() As Milerel.API.Generated.ProductInfo.Product
            Get
                ' CType performs a reference conversion, so Nothing reads back as Nothing and a
                ' stored object that is not a Product throws InvalidCastException. The property is
                ' Bindable but absent from the names array, so Sort places it after
                ' VendorSubCustomer.
                Return CType(MyBase.Getter("ProductInfo"), Milerel.API.Generated.ProductInfo.Product)
            End Get
        End Property


        ''' <summary>
        ''' Shadows hides the base shared method, so callers must name this class to get this list.
        ''' The result comes from App.TypeCache for the type that App.GetAPITypeForInterface
        ''' returns, filtered by Bindable(True) and reordered by the names array.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim ret As PropertyDescriptorCollection
            Dim names As String() = New String(21) {}
            Dim attributes As Attribute() = New Attribute(0) {}
            ' The names here run in alphabetical order, so the listed properties come back
            ' alphabetically even though CurrencyCode and the Requirement properties are declared
            ' after VendorSubCustomer.
            names(0) = "AddedBy"
            names(1) = "AddedOn"
            names(2) = "ChangedBy"
            names(3) = "ChangedOn"
            names(4) = "Comments"
            names(5) = "ConcurrencyId"
            names(6) = "Cost"
            names(7) = "CurrencyCode"
            names(8) = "EndDate"
            names(9) = "MeetingRequirementActualId"
            names(10) = "ProductId"
            names(11) = "RequirementCode"
            names(12) = "RequirementStatusCode"
            names(13) = "RequirementSubcode"
            names(14) = "StaffMasterCustomer"
            names(15) = "StaffName"
            names(16) = "StaffSubCustomer"
            names(17) = "StartDate"
            names(18) = "UsedQuantity"
            names(19) = "VendorMasterCustomer"
            names(20) = "VendorSubCustomer"
            attributes(0) = New BindableAttribute(True)
            ret = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(MeetingRequirementActual)), attributes)
            ' Sort returns a new collection, with the named properties first in array order and
            ' any unnamed ones after them alphabetically.
            Return ret.Sort(names)
        End Function

        ''' <summary>
        ''' Every call raises NotImplementedException in this class, and the message directs callers
        ''' to the base layer. Because the method is Overridable, only a derived override can make
        ''' it do work.
        ''' </summary>
        Public Overridable Sub SetEndDate(ByVal value As Date)
            Throw (New NotImplementedException(" SetEndDate is not implemeted in the generated layer.  Please use the base layer method."))
        End Sub

    End Class 'MeetingRequirementActual
End Namespace
