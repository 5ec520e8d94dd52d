' Defines a data-bound object with three editable values (a table name, a merge order and an
' active flag), plus read-only audit fields and a concurrency id. Every value is stored in the
' BusinessObject base class and reached by name through Getter and Setter, so the class keeps no
' field of its own. PropertyDescriptors returns the bindable properties in a fixed order, and the
' two serialization overrides only log and defer to the base class.
Option Strict On
Option Explicit On
Option Compare Binary

Imports System.ComponentModel
Imports System.Linq
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace CustomerInfo
    <System.Serializable(), _
     Description("Customer Duplicate Merge Table")> _
    Public Class CustomerDuplicateMergeTable
        Inherits BusinessObject

        'local variables generated from class attributes
        'local variables generated for references


        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"
        ''' <summary>
        ''' Each constructor only forwards to the matching BusinessObject constructor, so any
        ''' initial values come from the container, row, schema or serialization info given to the
        ''' base class.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region "Type"
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Reports CustomerDuplicateMergeTables as the collection type that holds this
                ' object.
                Return GetType(CustomerDuplicateMergeTables)
            End Get
        End Property
#End Region

#Region "Serialization code will be moved to Framework"
        'add fields to be serialized to both versions of this method
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' No value here lives outside the base store, so this override adds no entries; it
            ' only logs and delegates.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()

        End Sub

        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()

        End Sub
#End Region

        <Bindable(True)> _
         Public Overridable Property TableName() As String
            Get
                ' Getter returns Object, and Option Strict requires the explicit CType. A Nothing
                ' in the store reads back as Nothing for strings and as the type's default for
                ' value types, for example 0 for MergeOrder and False for ActiveFlag.
                Return CType(Getter("TableName"), String)
            End Get

            Set(ByVal value As String)
                Setter("TableName", value)
            End Set

        End Property

        <Bindable(True)> _
         Public Overridable Property MergeOrder() As Integer
            Get
                Return CType(Getter("MergeOrder"), Integer)
            End Get

            Set(ByVal value As Integer)
                Setter("MergeOrder", value)
            End Set

        End Property

        <Bindable(True)> _
         Public Overridable Property ActiveFlag() As Boolean
            Get
                Return CType(Getter("ActiveFlag"), Boolean)
            End Get

            Set(ByVal value As Boolean)
                Setter("ActiveFlag", value)
            End Set

        End Property

        <Bindable(True)> _
         Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' Audit values have no setter, so they can only be read through this object, never
                ' changed.
                Return CType(Getter("AddedBy"), String)
            End Get

        End Property

        <Bindable(True)> _
         Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CType(Getter("AddedOn"), Date)
            End Get

        End Property

        <Bindable(True)> _
         Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get

        End Property

        <Bindable(True)> _
         Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Getter("ChangedOn"), Date)
            End Get

        End Property

        <Bindable(True)> _
         Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CType(Getter("ConcurrencyId"), Long)
            End Get

        End Property


        '''<Summary>
        ''' This method simply adds different property names to the collection so that they may be sorted using your own
        ''' custom sort order. 
        ''' - this is optional.  Otherwise the properties will be returned based upon the
        ''' order they appear in the XML configuration file.
        '''</Summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Names listed here come first in the returned collection, in this order; a bindable
            ' property not named would follow them in the collection's default order.
            Dim sortOrder(8) As String
            Dim attributes(0) As Attribute

            sortOrder(0) = "TableName"
            sortOrder(1) = "MergeOrder"
            sortOrder(2) = "ActiveFlag"
            sortOrder(3) = "AddedBy"
            sortOrder(4) = "AddedOn"
            sortOrder(5) = "ChangedBy"
            sortOrder(6) = "ChangedOn"
            sortOrder(7) = "ConcurrencyId"

            ' The attribute filter keeps only properties marked Bindable(True), which is why each
            ' property above carries that attribute.
            attributes(0) = New BindableAttribute(True)

            ' Descriptors are read from whatever type App.GetAPITypeForInterface returns for this
            ' class, rather than from this class directly, and are then filtered by attribute and
            ' reordered by sortOrder.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerDuplicateMergeTable)), attributes).Sort(sortOrder)

        End Function

    End Class

End Namespace
