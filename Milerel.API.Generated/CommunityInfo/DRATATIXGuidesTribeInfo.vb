' Exposes one guide-tribe record as typed properties on the BusinessObject base. It pairs a
' customer (MasterCustomerId and SubCustomerId) with a child (ChildId and ChildSubId) and holds
' plain text for Child, Tribe, Dad and Dadsposition. Every property reads through the base Getter
' and writes through Setter under its own name. The constructors forward to the base, and the
' serialization hooks log and delegate. PropertyDescriptors lists the columns in declaration order
' for binding.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace CommunityInfo
<Serializable()> _
   <System.ComponentModel.Description("DRATATIX Guides Tribe Info")> _
       Public Class DRATATIXGuidesTribeInfo
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' One logger is shared by all instances, and each message carries the instance's
        ''' BusinessContext.
        ''' </summary>
        Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' The empty body still calls the base class's parameterless constructor implicitly.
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
        ''' The paired collection type is DRATATIXGuidesTribeInfoList.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(DRATATIXGuidesTribeInfoList)
            End Get
        End Property

        ''' <summary>
        ''' Logs, then leaves serialization entirely to the base.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Logs, then lets the base restore its serialized state.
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
        ''' ChildId and ChildSubId use the same String and Integer types as MasterCustomerId and
        ''' SubCustomerId.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property ChildId() As String
            Get
                Return CType(Me.Getter("ChildId"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("ChildId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property ChildSubId() As Integer
            Get
                Return CType(Me.Getter("ChildSubId"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me.Setter("ChildSubId", value)
            End Set
        End Property

        ''' <summary>
        ''' Child, Tribe, Dad and Dadsposition are free text, and this class does not check them
        ''' against each other or against the ids.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property Child() As String
            Get
                Return CType(Me.Getter("Child"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("Child", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property Tribe() As String
            Get
                Return CType(Me.Getter("Tribe"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("Tribe", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property Dad() As String
            Get
                Return CType(Me.Getter("Dad"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("Dad", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property Dadsposition() As String
            Get
                Return CType(Me.Getter("Dadsposition"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("Dadsposition", value)
            End Set
        End Property

        ''' <summary>
        ''' Shadows the base class's shared PropertyDescriptors, so a call made through the
        ''' BusinessObject type still reaches the base version.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Names every bindable property declared here, in declaration order. Only a bindable
            ' property that the mapped type adds, or one renamed without updating this array,
            ' would land after the listed ones.
            Dim propertyList() As String = {"MasterCustomerId", "SubCustomerId", "ChildId", _
              "ChildSubId", "Child", "Tribe", "Dad", "Dadsposition", Nothing}

            ' Reads properties from the type the application maps to this class and keeps only
            ' those marked Bindable(True) before the sort.
            Dim availableProperties As System.ComponentModel.PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DRATATIXGuidesTribeInfo)), New System.Attribute() {New System.ComponentModel.BindableAttribute(True)})

            'perform the sort, specifying which properties to sort, and in what order.
            Return availableProperties.Sort(propertyList)
        End Function

    End Class
End Namespace
