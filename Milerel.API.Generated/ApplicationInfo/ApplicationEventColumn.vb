' Exposes one application event column record as a bindable business object whose values are held
' by the BusinessObject base and reached by string key through Getter and Setter. The constructors
' only forward their arguments to the base. An instance can therefore start empty, join a
' collection with or without a DataRow, be built from a Schema, or be rebuilt from serialized
' data. The shared PropertyDescriptors function returns the bindable properties in the order of a
' fixed name list.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace ApplicationInfo
    <Serializable, System.ComponentModel.Description("Application Event Column")>
    Public Class ApplicationEventColumn
        Inherits BusinessObject

        ''' <summary>
        ''' One logger per class, created once when the type is initialized and shared by every
        ''' instance; only the two serialization hooks below write to it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(
            ByVal Container As BusinessObjectCollection)
            ' Nothing goes to the base in place of a row, so the object is tied to the container
            ' with no DataRow supplied.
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
                ' Names the collection class that holds these objects; it has to stay in step with
                ' ApplicationEventColumns.
                Return GetType(ApplicationEventColumns)
            end get
        End Property
        
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs before delegating; the base call carries the hook's real work, so removing it
            ' would bypass the base implementation entirely.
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
                ' There is no setter, so the value can only come through Getter. If Getter yields
                ' Nothing, CType returns Date's default value; a value that cannot convert, such
                ' as DBNull, raises InvalidCastException.
                Return CType(Getter("AddedOn"), Date)
            End Get
        End Property
        
        <Bindable(true)>
        Public Overridable Property ColumnKey() As String
            Get
                Return CType(Getter("ColumnKey"), String)
            End Get
            Set
                ' Value goes to Setter under the same key string the getter reads, so both sides
                ' must use identical keys.
                Setter("ColumnKey", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property ColumnName() As String
            Get
                Return CType(Getter("ColumnName"), String)
            End Get
            Set
                Setter("ColumnName", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property TableName() As String
            Get
                Return CType(Getter("TableName"), String)
            End Get
            Set
                Setter("TableName", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property TestData() As String
            Get
                Return CType(Getter("TestData"), String)
            End Get
            Set
                Setter("TestData", Value)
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
        
        <Bindable(true)>
        Public Overridable Property Subsystem() As String
            Get
                Return CType(Getter("Subsystem"), String)
            End Get
            Set
                Setter("Subsystem", Value)
            End Set
        End Property
        
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        
            ' The name list sets the descriptor order: Sort puts these names first in this
            ' sequence and follows them with any other properties in the collection's default
            ' order. The list is alphabetical, so EventCode comes fifth although it is declared
            ' after TestData.
            Dim props As String() = new String(8){}
            Dim attributes As Attribute() = new Attribute(0){}
            props(0) = "AddedBy"
            props(1) = "AddedOn"
            props(2) = "ColumnKey"
            props(3) = "ColumnName"
            props(4) = "EventCode"
            props(5) = "Subsystem"
            props(6) = "TableName"
            props(7) = "TestData"
            attributes(0) = new BindableAttribute(true)
            
            ' Reads the properties of the API type mapped from this class, filtered with
            ' BindableAttribute(true), the attribute each property above carries.
            Dim coll As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationEventColumn)), attributes)
            
            Return coll.Sort(props)
        End Function
    End Class
    
End Namespace
