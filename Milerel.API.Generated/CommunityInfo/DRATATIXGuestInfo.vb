' Exposes one guest-pass usage record as typed properties on the BusinessObject base. Each
' property is read through the base Getter and, where it is writable, written through Setter under
' its own name. The audit fields and the linked CustomerInfo object have getters only. The
' constructors forward to the base, and the serialization hooks log and delegate. The shared
' PropertyDescriptors sets the binding order and, because CustomerInfo is not listed, places it
' last.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace CommunityInfo
<Serializable()> _
   <System.ComponentModel.Description("Guest Info List")> _
       Public Class DRATATIXGuestInfo
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' One logger is shared by every instance of the class, and each message carries the
        ''' instance's BusinessContext.
        ''' </summary>
        Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' The empty body still runs the base class's parameterless constructor implicitly.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        ''' <summary>
        ''' Wraps an existing row from the given container, and the properties then read that row's
        ''' values by name through Getter.
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' This is the serialization constructor; it adds nothing, so a deserialized record holds
        ''' only what the base restores.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' The paired collection type is DRATATIXGuestInfoList.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(DRATATIXGuestInfoList)
            End Get
        End Property

        ''' <summary>
        ''' Logs, then leaves all serialization work to the base.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Logs, then lets the base restore what it serialized.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property MasterCustomerId() As String
            Get
                Return CType(Me.Getter("MasterCustomerId"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("MasterCustomerId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property SubCustomerId() As Integer
            Get
                Return CType(Me.Getter("SubCustomerId"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me.Setter("SubCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' The sequence id is stored by name like every other column, and this class does not
        ''' generate or check it.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXSequenceId() As Long
            Get
                Return CType(Me.Getter("DRATATIXSequenceId"), Long)
            End Get
            Set(ByVal value As Long)
                Me.Setter("DRATATIXSequenceId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXGuestName() As String
            Get
                Return CType(Me.Getter("DRATATIXGuestName"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("DRATATIXGuestName", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXDateUsed() As Date
            Get
                Return CType(Me.Getter("DRATATIXDateUsed"), Date)
            End Get
            Set(ByVal value As Date)
                Me.Setter("DRATATIXDateUsed", value)
            End Set
        End Property

        ''' <summary>
        ''' Is an Integer count, so if Getter returns Nothing, CType yields 0.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXGuestPassedUsed() As Integer
            Get
                Return CType(Me.Getter("DRATATIXGuestPassedUsed"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me.Setter("DRATATIXGuestPassedUsed", value)
            End Set
        End Property

        ''' <summary>
        ''' AddedBy through ConcurrencyId are read-only here, so nothing in this class can set them.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Me.Getter("AddedBy"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CType(Me.Getter("AddedOn"), Date)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Me.Getter("ChangedBy"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Me.Getter("ChangedOn"), Date)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CType(Me.Getter("ConcurrencyId"), Long)
            End Get
        End Property

        ''' <summary>
        ''' Returns the object that Getter holds under "CustomerInfo", cast to
        ''' Generated.CustomerInfo.Customer. Nothing comes back as Nothing, and an object of any
        ''' other type throws InvalidCastException.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable ReadOnly Property CustomerInfo() As Generated.CustomerInfo.Customer
            Get
                Return CType(Me.Getter("CustomerInfo"), Generated.CustomerInfo.Customer)
            End Get
        End Property

        ''' <summary>
        ''' Shadows the base class's shared PropertyDescriptors, so a call made through the
        ''' BusinessObject type still reaches the base version.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' CustomerInfo is bindable but is not named in this array, so the sort places it after
            ' ConcurrencyId.
            Dim propertyList() As String = {"MasterCustomerId", "SubCustomerId", "DRATATIXSequenceId", _
              "DRATATIXGuestName", "DRATATIXDateUsed", "DRATATIXGuestPassedUsed", "AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", Nothing}

            ' Reads properties from the type the application maps to this class and keeps only
            ' those marked Bindable(True).
            Dim availableProperties As System.ComponentModel.PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DRATATIXGuestInfo)), New System.Attribute() {New System.ComponentModel.BindableAttribute(True)})

            'perform the sort, specifying which properties to sort, and in what order.
            Return availableProperties.Sort(propertyList)
        End Function

    End Class
End Namespace
