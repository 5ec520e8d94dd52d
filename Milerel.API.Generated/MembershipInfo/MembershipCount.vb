' Holds one membership count record as typed properties over the base BusinessObject's named-field
' storage, where each property reads through Getter and writes through Setter under a string that
' matches its own name. The five constructors each hand their arguments straight to the matching
' base constructor: empty, in a collection with or without a DataRow, from a Schema, or from
' serialization data. Every property carries Bindable(True), which is the filter
' PropertyDescriptors uses before it fixes the order in which those properties are listed.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Shared

Namespace MembershipInfo
    <Serializable()>
    <Description("Membership Count")>
    Public Class MembershipCount
        Inherits BusinessObject
        ''' <summary>
        ''' One logger shared by every instance and created once, when the type is first used; only
        ''' the two serialization overrides write to it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#Region "Constructors"
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Passes Nothing as the row, so the base receives a container but no backing DataRow.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub
        ''' <summary>
        ''' Takes the SerializationInfo and StreamingContext and leaves all restoring of state to
        ''' the base class.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region
        ''' <summary>
        ''' Overrides the base member with the MembershipCounts type; nothing else in this class
        ''' reads it.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                Return GetType(MembershipCounts)
            End Get
        End Property
        ''' <summary>
        ''' Adds no transient properties of its own. It logs against the current BusinessContext and
        ''' then defers to the base, so the log entry is written before any base work and is kept
        ''' even if the base call throws.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub
        ''' <summary>
        ''' The restore-side counterpart of the method above. Neither override adds fields, so what
        ''' is saved and what is restored stay matched by the base class alone.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
#Region "Properties"
        ''' <summary>
        ''' Every property below follows this pattern: the getter fetches the field by its exact
        ''' name string and converts it with CType, and the setter stores under that same string.
        ''' Renaming a property without its string therefore breaks the link. A stored value that
        ''' CType cannot convert raises InvalidCastException on read. If Getter yields Nothing, a
        ''' Long property reads as 0.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property ActiveCount() As Long
            Get
                Return CType(Getter("ActiveCount"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("ActiveCount", value)
            End Set
        End Property

        ''' <summary>
        ''' AddedBy, AddedOn, ChangedBy, ChangedOn, ConcurrencyId and Description have no setter, so
        ''' they can be read but never assigned through this class. They still carry Bindable(True),
        ''' so PropertyDescriptors lists them.
        ''' </summary>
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
        Public Overridable Property CancelledCount() As Long
            Get
                Return CType(Getter("CancelledCount"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("CancelledCount", value)
            End Set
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
        ''' Converted to Long here, while the two directory setup classes in this namespace convert
        ''' ConcurrencyId to String, so code shared across these types cannot assume one type for
        ''' it.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property

        <Bindable(True)>
        Public Overridable Property ContinuingCount() As Long
            Get
                Return CType(Getter("ContinuingCount"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("ContinuingCount", value)
            End Set
        End Property

        ''' <summary>
        ''' The only Date property with a setter; AddedOn and ChangedOn are read-only.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property CountDate() As Date
            Get
                Return CType(Getter("CountDate"), Date)
            End Get
            Set(ByVal value As Date)
                Setter("CountDate", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property Description() As String
            Get
                Return CType(Getter("Description"), String)
            End Get
        End Property

        <Bindable(True)>
        Public Overridable Property Level1() As String
            Get
                Return CType(Getter("Level1"), String)
            End Get
            Set(ByVal value As String)
                Setter("Level1", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property Level2() As String
            Get
                Return CType(Getter("Level2"), String)
            End Get
            Set(ByVal value As String)
                Setter("Level2", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property Level3() As String
            Get
                Return CType(Getter("Level3"), String)
            End Get
            Set(ByVal value As String)
                Setter("Level3", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property NewCount() As Long
            Get
                Return CType(Getter("NewCount"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("NewCount", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property OrganizationId() As String
            Get
                Return CType(Getter("OrganizationId"), String)
            End Get
            Set(ByVal value As String)
                Setter("OrganizationId", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
            Set(ByVal value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property ParentProduct() As String
            Get
                Return CType(Getter("ParentProduct"), String)
            End Get
            Set(ByVal value As String)
                Setter("ParentProduct", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property ProductCode() As String
            Get
                Return CType(Getter("ProductCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("ProductCode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property ProductId() As Long
            Get
                Return CType(Getter("ProductId"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("ProductId", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property ProformaCount() As Long
            Get
                Return CType(Getter("ProformaCount"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("ProformaCount", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property RenewedCount() As Long
            Get
                Return CType(Getter("RenewedCount"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("RenewedCount", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property SubgroupMasterCustomer() As String
            Get
                Return CType(Getter("SubgroupMasterCustomer"), String)
            End Get
            Set(ByVal value As String)
                Setter("SubgroupMasterCustomer", value)
            End Set
        End Property

        ''' <summary>
        ''' Converted to Integer, unlike the Long counts around it. A stored whole number above
        ''' 2,147,483,647 makes CType throw OverflowException when this property is read.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property SubgroupSubCustomer() As Integer
            Get
                Return CType(Getter("SubgroupSubCustomer"), Integer)
            End Get
            Set(ByVal value As Integer)
                Setter("SubgroupSubCustomer", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property TransferredInCount() As Long
            Get
                Return CType(Getter("TransferredInCount"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("TransferredInCount", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property TransferredOutCount() As Long
            Get
                Return CType(Getter("TransferredOutCount"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("TransferredOutCount", value)
            End Set
        End Property

        ''' <summary>
        ''' Declared last among the properties, but PropertyDescriptors places it between Level3 and
        ''' NewCount, because the name array, not declaration order, decides the listing order.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property MemberGroup() As String
            Get
                Return CType(Getter("MemberGroup"), String)
            End Get
            Set(ByVal value As String)
                Setter("MemberGroup", value)
            End Set
        End Property

#End Region
#Region "Property Descriptors"
        ''' <summary>
        ''' Looks up the Bindable(True) properties through App.TypeCache, for the type that
        ''' App.GetAPITypeForInterface returns for this class. It then returns a copy ordered by the
        ''' name array. PropertyDescriptorCollection.Sort puts the named properties first, in array
        ''' order, and any others after them in the collection's default order. A new Bindable
        ''' property left out of the array therefore still appears, but only at the end.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim pdc As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(MembershipCount)), New Attribute() {New BindableAttribute(True)})
            ' The 26 names run alphabetically, for example Level3, MemberGroup, NewCount. A
            ' misspelled entry leaves its property in the trailing default-ordered group instead
            ' of its intended place.
            Return pdc.Sort(New String() {"ActiveCount",
                                          "AddedBy",
                                          "AddedOn",
                                          "CancelledCount",
                                          "ChangedBy",
                                          "ChangedOn",
                                          "ConcurrencyId",
                                          "ContinuingCount",
                                          "CountDate",
                                          "Description",
                                          "Level1",
                                          "Level2",
                                          "Level3",
                                          "MemberGroup",
                                          "NewCount",
                                          "OrganizationId",
                                          "OrganizationUnitId",
                                          "ParentProduct",
                                          "ProductCode",
                                          "ProductId",
                                          "ProformaCount",
                                          "RenewedCount",
                                          "SubgroupMasterCustomer",
                                          "SubgroupSubCustomer",
                                          "TransferredInCount",
                                          "TransferredOutCount"})
        End Function
#End Region
    End Class
End Namespace
