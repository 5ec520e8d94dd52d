' Exposes one membership dues schedule detail record as a bindable business object. Each typed
' property reads a named value through the inherited Getter and casts it with CType; writable
' properties store the value through Setter under the same name. Construction, storage and
' serialization belong to the base BusinessObject. This class adds the typed accessors, reports
' its collection type through ContainerType, and provides a shared PropertyDescriptors function
' that returns the Bindable properties in a fixed alphabetical order. Audit and concurrency values
' are read-only, while amounts, basis values, percentage, flag, tolerance and identifiers can be
' set.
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
    '''     Membership Dues Schedule Detail
    ''' </summary>
    <System.Serializable> _
    <System.ComponentModel.Description("Membership Dues Schedule Detail")> _
    Public Class MembershipDuesScheduleDetail
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' Because the field is Shared ReadOnly, the logger is created once when the type
        ''' initializes, and every instance uses it. The two serialization hooks below pass
        ''' Me.BusinessContext with each Debug call.
        ''' </summary>
        Private Shared ReadOnly _logger as Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        #Region " Constructors "
        ''' <summary>
        ''' Default constructor.
        ''' </summary>
        Public Sub New()
            ' Builds a bare object with no container, row or schema, and leaves all initial state
            ' to the base class.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Constructor that specifies the BusinessObjectContainer.  This constructor should be used when the 
        ''' object is being added to the list
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            ' The explicit CType(Nothing, DataRow) gives the empty second argument a DataRow type.
            ' The call then binds to the same base overload the row constructor below uses, only
            ' without a row.
            MyBase.New(Container, CType(Nothing, DataRow))
        End Sub

        ''' <summary>
        ''' Constructor that configures the object using the specified DataRow
        ''' </summary>
        ''' <param name="Row">DataRow</param>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
            ' Passes the container and row straight to the base; this class keeps no copy of
            ' either, since its only field is the shared logger.
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Constructor that accepts a schema
        ''' </summary>
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            ' Schema-driven creation: the Schema goes to the base unchanged, and this class adds
            ' nothing to it.
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Constructor used for Serialization
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Matches the (SerializationInfo, StreamingContext) signature that .NET serialization
            ' uses to rebuild an object. Restoring state is left entirely to the base.
            MyBase.New(info, context)
        End Sub


        #End Region


        ''' <summary>
        ''' The indicated class type must inherit from the BusinessObjectContainer base class
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' Pairs this object with the MembershipDuesScheduleDetails type. Changing it
                ' changes the collection type reported to any code that asks this object where it
                ' belongs.
                Return GetType(MembershipDuesScheduleDetails)
            End Get
        End Property

        #Region " Transient Property Serialization "
        ''' <summary>
        ''' This method overrides AddTransientPropertiesForSerialization() to add transient
        ''' properties to the serialization info.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs before delegating, so the Debug entry is written even if the base call then
            ' throws. This class adds no transient properties of its own beyond what the base
            ' adds.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' This method overrides DeserializeTransientProperties() to preserve any transient properties
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            ' Follows the same pattern as the serialization hook: it logs first, then lets the
            ' base restore transient state. This type has no transient fields of its own.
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
                ' Read-only audit value with no Setter, so code using this class can only read it.
                ' If Getter returns Nothing, CType to String leaves it as Nothing.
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
                ' CType from Nothing to Date yields Date's default value rather than an error, so
                ' an unset value reads as that default.
                Return CType((Me.Getter("AddedOn")), Date)
            End Get
        End Property

        ''' <summary>
        ''' Associates Allowed
        ''' </summary>
        ''' <value>Integer</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property AssociatesAllowed() As Integer
            Get
                ' The Integer count is read back with CType. A Nothing from Getter becomes 0, so
                ' an unset value looks the same as an explicit zero.
                Return CType((Me.Getter("AssociatesAllowed")), Integer)
            End Get
            Set
                ' Uses the same "AssociatesAllowed" key as the getter. Renaming one string without
                ' the other would make reads and writes address different names.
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
                ' Nothing in this class compares BasisFrom with BasisTo. For example, BasisFrom
                ' 500 with BasisTo 100 is passed to Setter unchanged.
                Return CType((Me.Getter("BasisFrom")), Decimal)
            End Get
            Set
                Me.Setter("BasisFrom", Value)
            End Set
        End Property

        ''' <summary>
        ''' Basis To
        ''' </summary>
        ''' <value>Decimal</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property BasisTo() As Decimal
            Get
                Return CType((Me.Getter("BasisTo")), Decimal)
            End Get
            Set
                Me.Setter("BasisTo", Value)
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
                ' Read-only Long: the class offers no way to change it, and a Nothing from Getter
                ' reads as 0.
                Return CType((Me.Getter("ConcurrencyId")), Long)
            End Get
        End Property

        ''' <summary>
        ''' Cumulative Flag
        ''' </summary>
        ''' <value>Boolean</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CumulativeFlag() As Boolean
            Get
                ' For a Boolean cast, a Nothing from Getter reads as False, so an unset flag
                ' equals an explicit False.
                Return CType((Me.Getter("CumulativeFlag")), Boolean)
            End Get
            Set
                Me.Setter("CumulativeFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' Dues Amount
        ''' </summary>
        ''' <value>Decimal</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DuesAmount() As Decimal
            Get
                ' Each amount property stands alone. Nothing here relates DuesAmount to MinAmount,
                ' MaxAmount or Percentage, so any calculation that combines them happens outside
                ' this class.
                Return CType((Me.Getter("DuesAmount")), Decimal)
            End Get
            Set
                Me.Setter("DuesAmount", Value)
            End Set
        End Property

        ''' <summary>
        ''' Max Amount
        ''' </summary>
        ''' <value>Decimal</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MaxAmount() As Decimal
            Get
                Return CType((Me.Getter("MaxAmount")), Decimal)
            End Get
            Set
                Me.Setter("MaxAmount", Value)
            End Set
        End Property

        ''' <summary>
        ''' Min Amount
        ''' </summary>
        ''' <value>Decimal</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property MinAmount() As Decimal
            Get
                Return CType((Me.Getter("MinAmount")), Decimal)
            End Get
            Set
                Me.Setter("MinAmount", Value)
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
        ''' Percentage
        ''' </summary>
        ''' <value>Decimal</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Percentage() As Decimal
            Get
                Return CType((Me.Getter("Percentage")), Decimal)
            End Get
            Set
                Me.Setter("Percentage", Value)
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
        ''' Writeoff Tolerance
        ''' </summary>
        ''' <value>Decimal</value>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property WriteoffTolerance() As Decimal
            Get
                ' Stored and read like the other Decimal amounts, with no range or sign check in
                ' this class.
                Return CType((Me.Getter("WriteoffTolerance")), Decimal)
            End Get
            Set
                Me.Setter("WriteoffTolerance", Value)
            End Set
        End Property

        ''' <summary>
        ''' Business object property descriptors
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Asks the type cache for the descriptors of the API type mapped from this class,
            ' filtered by BindableAttribute(true). Every property declared here carries
            ' Bindable(True), so all of them match that filter.
            Dim ret_val As System.ComponentModel.PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(MembershipDuesScheduleDetail)), New Attribute() {New System.ComponentModel.BindableAttribute(true)})
            ' Fixes the order of the returned descriptors. The names follow alphabetical order,
            ' which is also their declaration order here, so a new property needs an entry here to
            ' get a fixed position.
            Dim sort_order As String() = New String(17){}
            sort_order(0) = "AddedBy"
            sort_order(1) = "AddedOn"
            sort_order(2) = "AssociatesAllowed"
            sort_order(3) = "BasisFrom"
            sort_order(4) = "BasisTo"
            sort_order(5) = "ChangedBy"
            sort_order(6) = "ChangedOn"
            sort_order(7) = "ConcurrencyId"
            sort_order(8) = "CumulativeFlag"
            sort_order(9) = "DuesAmount"
            sort_order(10) = "MaxAmount"
            sort_order(11) = "MinAmount"
            sort_order(12) = "OrganizationId"
            sort_order(13) = "OrganizationUnitId"
            sort_order(14) = "Percentage"
            sort_order(15) = "ScheduleId"
            sort_order(16) = "WriteoffTolerance"
            ' PropertyDescriptorCollection.Sort returns a new collection. Descriptors named in
            ' sort_order come first, in array order, and any others follow in default order. For
            ' example, AddedBy is first and WriteoffTolerance is last among the named ones.
            Return ret_val.Sort(sort_order)
        End Function

    End Class
End Namespace
