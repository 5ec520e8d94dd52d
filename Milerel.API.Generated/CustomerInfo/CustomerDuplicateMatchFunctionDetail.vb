' Defines a serializable business object for one detail record of a duplicate match function: a
' sequence number, a table and column name, a match length, the match function name and audit
' values. Most values go by name through the base Getter and Setter. Application is instead held
' in this class's own field and is copied into TransientPropertyList on serialization and back out
' on deserialization. PropertyDescriptors orders the properties for binding.
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace CustomerInfo
    <Description("Customer Duplicate Match Function Detail")> _
    <System.SerializableAttribute()> _
    Public Class CustomerDuplicateMatchFunctionDetail
        Inherits BusinessObject
#Region "Declarations"

        ''' <summary>
        ''' One logger shared by all instances, used by both serialization overrides.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        ''' <summary>
        ''' Backing field for Application, starting as an empty string. Friend, so other code in the
        ''' assembly can set it directly without going through the property.
        ''' </summary>
        Friend _Application As String = String.Empty

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Each constructor only forwards to the base; _Application keeps its initial empty string
        ''' until set.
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

        ' Serialization ctor
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Required Overrides"

        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                ' Returns the Type of CustomerDuplicateMatchFunctionDetails, the collection that
                ' CustomerDuplicateMatchFunction.Details is typed as.
                Return GetType(CustomerDuplicateMatchFunctionDetails)
            End Get
        End Property

#End Region

#Region "Serialization"

        ''' <summary>
        ''' Override to implement serialization  of transient properties held in Me.TransientPropertyList
        ''' </summary>
        ''' <remarks>Transient properties hold values that should be sent to child objects BEFORE the object has been Inserted/Updated/Deleted in the DB</remarks>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' The base runs first, and then the Application entry is written, so this class's
            ' value is the one left under that key.
            MyBase.AddTransientPropertiesForSerialization()
            ' The ContainsKey check lets this run more than once on the same object: a repeat call
            ' overwrites the existing entry instead of adding a second "Application" key.
            If TransientPropertyList.ContainsKey("Application") Then
                TransientPropertyList("Application") = Me.Application
            Else
                TransientPropertyList.Add("Application", Me.Application)
            End If
        End Sub

        ''' <summary>
        ''' Override to implement deserialization  of transient properties held in Me.TransientPropertyList
        ''' </summary>
        ''' <remarks>Transient properties hold values that should be sent to child objects BEFORE the object has been Inserted/Updated/Deleted in the DB</remarks>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            ' The base restores the list first, so the "Application" entry can be read right
            ' after.
            MyBase.DeserializeTransientProperties()
            ' If the stored entry is Nothing, Application becomes Nothing rather than the field's
            ' initial empty string.
            Me.Application = CType(TransientPropertyList("Application"), String)
        End Sub

#End Region

        <Bindable(True)> _
        Public Overridable Property Application() As String
            Get
                ' Reads the field, not Getter, so this value is not part of the base storage that
                ' the other properties use.
                Return _Application
            End Get
            Set(ByVal value As String)
                _Application = value
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MatchSeq() As Integer
            Get
                ' Integer cast: an unset MatchSeq reads as 0.
                Return CType(Getter("MatchSeq"), Integer)
            End Get
            Set(ByVal Value As Integer)
                Setter("MatchSeq", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property TableName() As String
            Get
                Return CType(Getter("TableName"), String)
            End Get
            Set(ByVal Value As String)
                Setter("TableName", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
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
                ' Read-only, like the other audit values; this class never calls Setter for them.
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable Property MatchLength() As Decimal
            Get
                ' Decimal cast: an unset MatchLength reads as 0.
                Return CType(Getter("MatchLength"), Decimal)
            End Get
            Set(ByVal Value As Decimal)
                Setter("MatchLength", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MatchFunction() As String
            Get
                ' Listed first in PropertyDescriptors even though it is declared near the end.
                Return CType(Getter("MatchFunction"), String)
            End Get
            Set(ByVal Value As String)
                Setter("MatchFunction", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ColumnName() As String
            Get
                Return CType(Getter("ColumnName"), String)
            End Get
            Set(ByVal Value As String)
                Setter("ColumnName", Value)
            End Set
        End Property

        ''' <summary>
        ''' Shared and Shadows: a call through BusinessObject reaches the base version instead.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection

            Dim pdc As PropertyDescriptorCollection
            Dim Attrs(0) As Attribute
            Dim sa(10) As String

            ' These ten names come first, in this order. Application is Bindable but unlisted, so
            ' it is placed after MatchLength.
            sa(0) = "MatchFunction"
            sa(1) = "MatchSeq"
            sa(2) = "TableName"
            sa(3) = "ColumnName"
            sa(4) = "AddedBy"
            sa(5) = "AddedOn"
            sa(6) = "ChangedBy"
            sa(7) = "ChangedOn"
            sa(8) = "ConcurrencyId"
            sa(9) = "MatchLength"

            Attrs(0) = New BindableAttribute(True)
            pdc = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerDuplicateMatchFunctionDetail)), Attrs)
            ' Returns the new sorted collection from Sort.
            Return pdc.Sort(sa)
        End Function


    End Class
End Namespace
