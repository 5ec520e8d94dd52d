' Describes one address-layout entry as a business object: a country code and field name paired
' with a caption, line number, position, delimiter, several flags and a maximum length, plus
' read-only audit fields. Every property reads and writes through the inherited Getter and Setter
' under a key equal to its name, so the values stay in the base class. PropertyDescriptors gives
' data binding the bindable properties in a fixed order. ContainerType links instances to the
' CustomerAddressStructures collection.
Imports System.ComponentModel


Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.API.Core.BindingProvider
Imports Milerel.APIMappings
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Logging


Namespace CustomerInfo
    ''' <summary>
    ''' Serializable business object with the same constructors, logger and serialization hooks as
    ''' CustomerAddressHistory; only its properties and collection type differ.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.Description("Customer Address Structure")>
        Public Class CustomerAddressStructure
        Inherits Core.BusinessObject


        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Attaches to a collection with Nothing as the row; pass a DataRow through the next
        ''' overload to wrap existing data.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Deserialization constructor. All state is taken from SerializationInfo by the base,
        ''' since this class declares no instance fields of its own; the logger is shared, not per
        ''' instance.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

         ''' <summary>
         ''' Fixed collection type for this class: CustomerAddressStructures.
         ''' </summary>
         Public Overrides ReadOnly Property ContainerType() As Global.System.Type
            Get
                Return GetType(CustomerAddressStructures)
            End Get
        End Property

        ''' <summary>
        ''' Logs and delegates to the base; this class has no fields to add, because all of its
        ''' values sit behind Getter.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property CountryCode() As System.String
            Get
                Return CType(Getter("CountryCode"), System.String)
            End Get
            Set(value As System.String)
                Setter("CountryCode", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property FieldName() As System.String
            Get
                Return CType(Getter("FieldName"), System.String)
            End Get
            Set(value As System.String)
                Setter("FieldName", value)
            End Set
        End Property
        
        ''' <summary>
        ''' Boolean properties cast the stored Object with CType. A Nothing from Getter reads as
        ''' False, so callers cannot tell an unset flag from a false one.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property ActiveFlag() As System.Boolean
            Get
                Return CType(Getter("ActiveFlag"), System.Boolean)
            End Get
            Set(value As System.Boolean)
                Setter("ActiveFlag", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property Caption() As System.String
            Get
                Return CType(Getter("Caption"), System.String)
            End Get
            Set(value As System.String)
                Setter("Caption", value)
            End Set
        End Property
        
        ''' <summary>
        ''' LineNumber and Position are Decimal, not Integer, so a stored 2 reads back as 2D and a
        ''' fractional value survives unchanged; callers that need an index must convert it.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property LineNumber() As System.Decimal
            Get
                Return CType(Getter("LineNumber"), System.Decimal)
            End Get
            Set(value As System.Decimal)
                Setter("LineNumber", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property Position() As System.Decimal
            Get
                Return CType(Getter("Position"), System.Decimal)
            End Get
            Set(value As System.Decimal)
                Setter("Position", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property Delimiter() As System.String
            Get
                Return CType(Getter("Delimiter"), System.String)
            End Get
            Set(value As System.String)
                Setter("Delimiter", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property ScreenFlag() As System.Boolean
            Get
                Return CType(Getter("ScreenFlag"), System.Boolean)
            End Get
            Set(value As System.Boolean)
                Setter("ScreenFlag", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property LabelFlag() As System.Boolean
            Get
                Return CType(Getter("LabelFlag"), System.Boolean)
            End Get
            Set(value As System.Boolean)
                Setter("LabelFlag", value)
            End Set
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property RequiredFlag() As System.Boolean
            Get
                Return CType(Getter("RequiredFlag"), System.Boolean)
            End Get
            Set(value As System.Boolean)
                Setter("RequiredFlag", value)
            End Set
        End Property
        
        ''' <summary>
        ''' MaxLength is also Decimal; an unset value reads as 0 through CType.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable Property MaxLength() As System.Decimal
            Get
                Return CType(Getter("MaxLength"), System.Decimal)
            End Get
            Set(value As System.Decimal)
                Setter("MaxLength", value)
            End Set
        End Property
        
        ''' <summary>
        ''' The audit and concurrency values have no setter here. When Getter returns Nothing, the
        ''' DateTime ones read as DateTime.MinValue and ConcurrencyId reads as 0.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As System.String
            Get
                Return CType(Getter("AddedBy"), System.String)
            End Get
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As System.DateTime
            Get
                Return CType(Getter("AddedOn"), System.DateTime)
            End Get
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy() As System.String
            Get
                Return CType(Getter("ChangedBy"), System.String)
            End Get
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn() As System.DateTime
            Get
                Return CType(Getter("ChangedOn"), System.DateTime)
            End Get
        End Property
        
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As System.Int64
            Get
                Return CType(Getter("ConcurrencyId"), System.Int64)
            End Get
        End Property
        

        ''' <summary>
        ''' Collects the properties matching the Bindable(True) filter on the API type mapped to
        ''' this class from App.TypeCache, and returns them ordered by the name list below.
        ''' </summary>
        Public shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' The order follows the declaration order of the properties exactly, with the five
            ' audit fields last at indexes 11 to 15. A bindable property added without an entry
            ' here gets its place from the sort's handling of unlisted names.
            Dim sortOrder(16) As System.String
            Dim attributes(0) As System.Attribute
            sortOrder(0) = "CountryCode"
            sortOrder(1) = "FieldName"
            sortOrder(2) = "ActiveFlag"
            sortOrder(3) = "Caption"
            sortOrder(4) = "LineNumber"
            sortOrder(5) = "Position"
            sortOrder(6) = "Delimiter"
            sortOrder(7) = "ScreenFlag"
            sortOrder(8) = "LabelFlag"
            sortOrder(9) = "RequiredFlag"
            sortOrder(10) = "MaxLength"
            sortOrder(11) = "AddedBy"
            sortOrder(12) = "AddedOn"
            sortOrder(13) = "ChangedBy"
            sortOrder(14) = "ChangedOn"
            sortOrder(15) = "ConcurrencyId"
            ' Bindable(True) is the filter attribute, matching the attribute on every property
            ' above.
            attributes(0) = New System.ComponentModel.BindableAttribute(true)
            Dim propList = App.TypeCache.GetProperties(App.GetApiTypeForInterface(GetType(CustomerAddressStructure)), attributes)
            ' Sorting by the name array puts CountryCode first and ConcurrencyId last, whatever
            ' order the cache returns them in.
            Return propList.Sort(sortOrder)
        End Function
        
            
    End Class
    'class CustomerAddressStructure
End Namespace
