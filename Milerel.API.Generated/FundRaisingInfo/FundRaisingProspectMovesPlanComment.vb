Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract.FiltersSorts

Namespace FundRaisingInfo
    ''' <summary>
    ''' Comment entity attached to a moves plan. Values live in the base BusinessObject, and the
    ''' Shared logger is the only field declared here.
    ''' </summary>
    <Serializable()> _
    <Description("Fundraising Prospect Moves Plan Comment")> _
    Public Class FundRaisingProspectMovesPlanComment
        Inherits BusinessObject

        ''' <summary>
        ''' One shared logger for all instances. Only the two transient-serialization overrides
        ''' below use it, writing Debug entries tagged with the instance's BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger

#Region "Constructors"

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Starts in Container with no row, because Nothing is passed.
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Passes the collection and row straight to the base with no checks of its own, so calling
        ''' this with a Nothing row does exactly what the Container-only constructor above does.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' Builds the object from a Schema rather than from a container and row.
        ''' </summary>
        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

#End Region

#Region "Serialization methods"

        ''' <summary>
        ''' The result is fixed: every instance reports the same collection type, whichever
        ''' container it was built with.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' FundRaisingProspectMovesPlanComments is reported as the collection type.
                Return GetType(FundRaisingProspectMovesPlanComments)
            End Get
        End Property

        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' The base class restores all state; this class declares none.
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' The base call must remain, or base transient state is not added.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' The log entry is written before the base call, so it appears even if the base method
            ' then throws.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' This is the restoring half of the hook above. Dropping the base call would leave the
        ''' base class's transient state unrestored after deserialization.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

#End Region

#Region "Property Setters and Getters"

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As System.String
            Get
                ' The audit fields AddedBy, AddedOn, ChangedBy and ChangedOn have no setters, so
                ' callers can read them through this class but not change them.
                Return CStr(MyBase.Getter("AddedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As System.DateTime
            Get
                ' If Getter returns Nothing, CDate yields DateTime.MinValue rather than failing.
                ' The other date getters behave the same way.
                Return CDate(MyBase.Getter("AddedOn"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As System.String
            Get
                Return CStr(MyBase.Getter("ChangedBy"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As System.DateTime
            Get
                Return CDate(MyBase.Getter("ChangedOn"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CommentDate() As System.DateTime
            Get
                Return CDate(MyBase.Getter("CommentDate"))
            End Get
            Set(Value As System.DateTime)
                ' The column key is a literal string. It must match the Getter key above and the
                ' entry in the PropertyDescriptors sort list, or the value and its ordering drift
                ' apart.
                MyBase.Setter("CommentDate", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Comments() As System.String
            Get
                Return CStr(MyBase.Getter("Comments"))
            End Get
            Set(Value As System.String)
                MyBase.Setter("Comments", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CommentSeq() As System.Int64
            Get
                ' Int64 sequence number, set by callers. Nothing here assigns or checks it.
                Return CLng(MyBase.Getter("CommentSeq"))
            End Get
            Set(Value As System.Int64)
                MyBase.Setter("CommentSeq", Value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As System.Int64
            Get
                ' Like CDate above, CLng turns a Nothing result into 0, so an unset ConcurrencyId
                ' reads as 0.
                Return CLng(MyBase.Getter("ConcurrencyId"))
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property FundRaisingProspectMovesPlanId() As System.Int64
            Get
                ' Same Int64 type as the plan's FundRaisingProspectMovesPlanId, so the two values
                ' compare without conversion.
                Return CLng(MyBase.Getter("FundRaisingProspectMovesPlanId"))
            End Get
            Set(Value As System.Int64)
                MyBase.Setter("FundRaisingProspectMovesPlanId", Value)
            End Set
        End Property


#End Region

#Region "Helper methods"

        ''' <summary>
        ''' Shadows hides the base class's shared method of the same name. It returns this entity's
        ''' bindable properties in a fixed name order, for callers that build bound columns or
        ''' grids.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim pdc As System.ComponentModel.PropertyDescriptorCollection
            Dim sort(9) As String
            Dim attr(0) As System.Attribute
            ' The names are in case-insensitive alphabetical order. A new property must be added
            ' here, in position, to get a defined place in the result.
            sort(0) = "AddedBy"
            sort(1) = "AddedOn"
            sort(2) = "ChangedBy"
            sort(3) = "ChangedOn"
            sort(4) = "CommentDate"
            ' Comments comes before CommentSeq because the order ignores case; a case-sensitive
            ' order would put the capital S first.
            sort(5) = "Comments"
            sort(6) = "CommentSeq"
            sort(7) = "ConcurrencyId"
            sort(8) = "FundRaisingProspectMovesPlanId"
            ' All nine properties above carry Bindable(True), so this filter keeps each of them.
            attr(0) = New System.ComponentModel.BindableAttribute(True)
            ' Properties are read from the type that GetAPITypeForInterface returns for this
            ' class, and TypeCache does the lookup.
            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(FundRaisingProspectMovesPlanComment)), attr)
            ' PropertyDescriptorCollection.Sort returns a new sorted collection and leaves the
            ' original unchanged, so pdc has to be reassigned.
            pdc = pdc.Sort(sort)
            Return pdc
        End Function

#End Region

    End Class

End Namespace
