' Wraps one membership dues schedule detail associate record as a bindable business object. Every
' typed property reads a named value through the inherited Getter; unless it is read-only, it
' writes the value through Setter under the same name. The base BusinessObject handles
' construction, storage and serialization. This class adds the typed accessors, the collection
' type returned by ContainerType, and a shared PropertyDescriptors function that orders the
' Bindable descriptors alphabetically. Audit fields and ConcurrencyId have getters only, while the
' class code, allowance count, basis and the CAC product, parent, rate and order-line values can
' be set.
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization

Imports Milerel.Contract
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Imports TIMSS.Shared

Namespace MembershipInfo
    ''' <summary>
    '''     Membership Dues Schedule Detail Associate
    ''' </summary>
    <System.Serializable> _
    <System.ComponentModel.Description("Membership Dues Schedule Detail Associate")> _
    Public Class MembershipDuesScheduleDetailAssociate
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' Created once at type initialization because it is Shared ReadOnly, and every instance
        ''' logs through it.
        ''' </summary>
        Private Shared ReadOnly _logger as Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        #Region " Constructors "
        ''' <summary>
        ''' Default constructor.
        ''' </summary>
        Public Sub New()
            ' No container, row or schema is supplied, so the base alone decides the initial
            ' state.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Constructor that specifies the BusinessObjectContainer.  This constructor should be used when the 
        ''' object is being added to the list
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            ' CType(Nothing, DataRow) gives the null second argument a DataRow type. The call then
            ' binds to the same base overload as the row constructor below, but with no row.
            MyBase.New(Container, CType(Nothing, DataRow))
        End Sub

        ''' <summary>
        ''' Constructor that configures the object using the specified DataRow
        ''' </summary>
        ''' <param name="Row">DataRow</param>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
            ' The container and row pass straight to the base, and the class stores neither
            ' itself.
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Constructor that accepts a schema
        ''' </summary>
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            ' The Schema passes to the base unchanged; this class adds no setup.
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Constructor used for Serialization
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Serialization entry point with the (SerializationInfo, StreamingContext) signature.
            ' Nothing is read here; any restored state comes from the base.
            MyBase.New(info, context)
        End Sub


        #End Region


        ''' <summary>
        ''' The indicated class type must inherit from the BusinessObjectContainer base class
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Names MembershipDuesScheduleDetailAssociates as this object's collection type.
                ' Any replacement type must still inherit the container base class.
                Return GetType(MembershipDuesScheduleDetailAssociates)
            End Get
        End Property

        #Region " Transient Property Serialization "
        ''' <summary>
        ''' This method overrides AddTransientPropertiesForSerialization() to add transient
        ''' properties to the serialization info.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' The Debug entry is written before the base runs, so it appears in the log even if
            ' the base call fails. No class-specific transient values are added.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' This method overrides DeserializeTransientProperties() to preserve any transient properties
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            ' Only logs and delegates, because this class has no transient fields of its own to
            ' restore.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
        #End Region

        ''' <summary>
        ''' Added By
        ''' </summary>
        ''' <value>String</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' Getter only: callers of this class cannot assign AddedBy.
                Return CType((Me.Getter("AddedBy")), String)
            End Get
        End Property

        ''' <summary>
        ''' Added On
        ''' </summary>
        ''' <value>Date</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                ' Read-only Date; a Nothing result becomes Date's default value through CType.
                Return CType((Me.Getter("AddedOn")), Date)
            End Get
        End Property

        ''' <summary>
        ''' Associate Class Code
        ''' </summary>
        ''' <value>String</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property AssociateClassCode() As String
            Get
                ' A String read through Getter. CType leaves a Nothing result as Nothing rather
                ' than turning it into an empty string.
                Return CType((Me.Getter("AssociateClassCode")), String)
            End Get
            Set
                Me.Setter("AssociateClassCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' Associates Allowed
        ''' </summary>
        ''' <value>Integer</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property AssociatesAllowed() As Integer
            Get
                ' A Nothing from Getter converts to 0 through the Integer cast, so an unset count
                ' reads as zero.
                Return CType((Me.Getter("AssociatesAllowed")), Integer)
            End Get
            Set
                Me.Setter("AssociatesAllowed", Value)
            End Set
        End Property

        ''' <summary>
        ''' Basis From
        ''' </summary>
        ''' <value>Decimal</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property BasisFrom() As Decimal
            Get
                ' Only BasisFrom is exposed on this class. It has no BasisTo or amount properties,
                ' so this object carries no basis upper bound of its own.
                Return CType((Me.Getter("BasisFrom")), Decimal)
            End Get
            Set
                Me.Setter("BasisFrom", Value)
            End Set
        End Property

        ''' <summary>
        ''' CAC Parent Product
        ''' </summary>
        ''' <value>String</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CACParentProduct() As String
            Get
                ' The three CAC properties are independent strings. Nothing in this class checks
                ' that CACParentProduct, CACProductCode and CACRateStructure agree with each
                ' other.
                Return CType((Me.Getter("CACParentProduct")), String)
            End Get
            Set
                Me.Setter("CACParentProduct", Value)
            End Set
        End Property

        ''' <summary>
        ''' CAC Product Code
        ''' </summary>
        ''' <value>String</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CACProductCode() As String
            Get
                Return CType((Me.Getter("CACProductCode")), String)
            End Get
            Set
                Me.Setter("CACProductCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' CAC Rate Structure
        ''' </summary>
        ''' <value>String</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CACRateStructure() As String
            Get
                Return CType((Me.Getter("CACRateStructure")), String)
            End Get
            Set
                Me.Setter("CACRateStructure", Value)
            End Set
        End Property

        ''' <summary>
        ''' Changed By
        ''' </summary>
        ''' <value>String</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType((Me.Getter("ChangedBy")), String)
            End Get
        End Property

        ''' <summary>
        ''' Changed On
        ''' </summary>
        ''' <value>Date</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType((Me.Getter("ChangedOn")), Date)
            End Get
        End Property

        ''' <summary>
        ''' Concurrency Id
        ''' </summary>
        ''' <value>Long</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' Read-only Long with no Setter; a Nothing result reads as 0.
                Return CType((Me.Getter("ConcurrencyId")), Long)
            End Get
        End Property

        ''' <summary>
        ''' Create CAC Order Line Flag
        ''' </summary>
        ''' <value>Boolean</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CreateCACOrderLineFlag() As Boolean
            Get
                ' Boolean cast: a Nothing from Getter reads as False, so an unset flag looks the
                ' same as an explicit False.
                Return CType((Me.Getter("CreateCACOrderLineFlag")), Boolean)
            End Get
            Set
                Me.Setter("CreateCACOrderLineFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' Organization Id
        ''' </summary>
        ''' <value>String</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                Return CType((Me.Getter("OrganizationId")), String)
            End Get
            Set
                Me.Setter("OrganizationId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Organization Unit Id
        ''' </summary>
        ''' <value>String</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType((Me.Getter("OrganizationUnitId")), String)
            End Get
            Set
                Me.Setter("OrganizationUnitId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Schedule Id
        ''' </summary>
        ''' <value>String</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ScheduleId() As String
            Get
                Return CType((Me.Getter("ScheduleId")), String)
            End Get
            Set
                Me.Setter("ScheduleId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Business object property descriptors
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Fetches descriptors for the API type that GetAPITypeForInterface maps this class to,
            ' keeping only those marked Bindable(true). Each property above carries that mark.
            Dim ret_val As System.ComponentModel.PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(MembershipDuesScheduleDetailAssociate)), New Attribute() {New System.ComponentModel.BindableAttribute(true)})
            ' Holds the explicit descriptor order. Here it matches both alphabetical and
            ' declaration order, for example CACParentProduct, CACProductCode and CACRateStructure
            ' between BasisFrom and ChangedBy.
            Dim sort_order As String() = New String(15){}
            sort_order(0) = "AddedBy"
            sort_order(1) = "AddedOn"
            sort_order(2) = "AssociateClassCode"
            sort_order(3) = "AssociatesAllowed"
            sort_order(4) = "BasisFrom"
            sort_order(5) = "CACParentProduct"
            sort_order(6) = "CACProductCode"
            sort_order(7) = "CACRateStructure"
            sort_order(8) = "ChangedBy"
            sort_order(9) = "ChangedOn"
            sort_order(10) = "ConcurrencyId"
            sort_order(11) = "CreateCACOrderLineFlag"
            sort_order(12) = "OrganizationId"
            sort_order(13) = "OrganizationUnitId"
            sort_order(14) = "ScheduleId"
            ' Sort returns a new collection. Descriptors named in sort_order come first, in array
            ' order, and any returned descriptor without an entry follows in default order.
            Return ret_val.Sort(sort_order)
        End Function

    End Class
End Namespace
