' Exposes one application event customer record as a bindable business object: every property is a
' keyed read or write through the base Getter and Setter, with CType converting to the declared
' type. The record pairs an event code and subsystem with a customer, identified by
' MasterCustomerId and the Integer SubCustomerId, and with an organization and unit. The
' constructors only forward to the base, and AddedBy and AddedOn are read-only.
' PropertyDescriptors returns the bindable properties in alphabetical order.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace ApplicationInfo
    <Serializable, System.ComponentModel.Description("Application Event Customer")>
    Public Class ApplicationEventCustomer
        Inherits BusinessObject

        ''' <summary>
        ''' One logger for the class, shared by all instances and written only from the
        ''' serialization hooks.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(
            ByVal Container As BusinessObjectCollection)
            ' The container is kept, and Nothing stands in for the row argument the base expects.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(
            ByVal Container As BusinessObjectCollection,
            ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(
            ByVal Schema As Schema)

            MyBase.New(Schema)
        End Sub

        Public Sub New(
            ByVal info As SerializationInfo,
            ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType() as System.Type
            get
                ' Names ApplicationEventCustomers as the collection class for these objects.
                Return GetType(ApplicationEventCustomers)
            end get
        End Property
        
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs, then hands off to the base, which does the serialization work for this hook.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub
        
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
        
        
        <Bindable(true)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property
        
        <Bindable(true)>
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CType(Getter("AddedOn"), Date)
            End Get
        End Property
        
        <Bindable(true)>
        Public Overridable Property MasterCustomerId() As String
            Get
                Return CType(Getter("MasterCustomerId"), String)
            End Get
            Set
                Setter("MasterCustomerId", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property OrganizationId() As String
            Get
                Return CType(Getter("OrganizationId"), String)
            End Get
            Set
                Setter("OrganizationId", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
            Set
                Setter("OrganizationUnitId", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property SubCustomerId() As Integer
            Get
                ' CType turns a Nothing from Getter into 0. A stored Long above Integer.MaxValue,
                ' such as 3000000000, throws OverflowException.
                Return CType(Getter("SubCustomerId"), Integer)
            End Get
            Set
                Setter("SubCustomerId", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property Subsystem() As String
            Get
                Return CType(Getter("Subsystem"), String)
            End Get
            Set
                Setter("Subsystem", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property EventCode() As String
            Get
                Return CType(Getter("EventCode"), String)
            End Get
            Set
                Setter("EventCode", Value)
            End Set
        End Property
        
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        
            ' The eight names, in alphabetical order, set the order Sort applies before appending
            ' any other properties in default order. EventCode is third here although it is
            ' declared last.
            Dim props As String() = new String(8){}
            Dim attributes As Attribute() = new Attribute(0){}
            props(0) = "AddedBy"
            props(1) = "AddedOn"
            props(2) = "EventCode"
            props(3) = "MasterCustomerId"
            props(4) = "OrganizationId"
            props(5) = "OrganizationUnitId"
            props(6) = "SubCustomerId"
            props(7) = "Subsystem"
            attributes(0) = new BindableAttribute(true)
            
            ' The class type is mapped through GetAPITypeForInterface, and its properties are read
            ' with the BindableAttribute(true) filter that matches each property's mark.
            Dim coll As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationEventCustomer)), attributes)
            
            ' Returns a newly sorted collection; coll itself keeps its original order.
            Return coll.Sort(props)
        End Function
    End Class
    
End Namespace
