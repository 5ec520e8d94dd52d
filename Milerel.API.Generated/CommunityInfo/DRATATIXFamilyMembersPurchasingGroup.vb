' Maps one family-member purchasing-group record onto the BusinessObject base. Every public
' property here, including the organisation ids, is a typed view over a named value: the getter
' casts what the base Getter returns for that name, and the setter passes the new value to Setter.
' The constructors forward to the base, and the serialization hooks log and then delegate. The
' shared PropertyDescriptors orders the Bindable(True) properties of the mapped type for binding.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace CommunityInfo
<Serializable()> _
   <System.ComponentModel.Description("Cmt View Y Family Members Purchasing Group")> _
       Public Class DRATATIXFamilyMembersPurchasingGroup
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' One logger is shared by all instances, and each debug call passes the instance's
        ''' BusinessContext.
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
        ''' Builds the record over an existing row that belongs to the given container, and the
        ''' properties then read that row's values by name through Getter.
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' This is the serialization constructor; it adds nothing of its own, so a deserialized
        ''' record holds only what the base restores.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' The paired collection type. Keep it in step with DRATATIXFamilyMembersPurchasingGroups.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(DRATATIXFamilyMembersPurchasingGroups)
            End Get
        End Property

        ''' <summary>
        ''' Only logs, then lets the base gather whatever it serializes.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Mirrors the write hook: it logs, then lets the base restore its state.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' Unlike the field-backed DRATATIXOrgId on DRATATIXFacilityVisit, this organisation id is read and
        ''' written through Getter and Setter.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property OrganizationId() As String
            Get
                Return CType(Me.Getter("OrganizationId"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("OrganizationId", value)
            End Set
        End Property

        ''' <summary>
        ''' Is stored under its own name, apart from OrganizationId, and nothing here checks that
        ''' the unit belongs to that organisation.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType(Me.Getter("OrganizationUnitId"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("OrganizationUnitId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property MasterCustomerId() As String
            Get
                Return CType(Me.Getter("MasterCustomerId"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("MasterCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' If Getter returns Nothing, CType to Integer yields 0, and a value that cannot be
        ''' converted throws InvalidCastException.
        ''' </summary>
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
        ''' RelatedMasterCustomerId and RelatedSubCustomerId use the same String and Integer types
        ''' as MasterCustomerId and SubCustomerId.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property RelatedMasterCustomerId() As String
            Get
                Return CType(Me.Getter("RelatedMasterCustomerId"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("RelatedMasterCustomerId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property RelatedSubCustomerId() As Integer
            Get
                Return CType(Me.Getter("RelatedSubCustomerId"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me.Setter("RelatedSubCustomerId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property RelatedName() As String
            Get
                Return CType(Me.Getter("RelatedName"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("RelatedName", value)
            End Set
        End Property

        ''' <summary>
        ''' Age is held as a String, so any ordering by it is textual: "9" sorts after "10".
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property Age() As String
            Get
                Return CType(Me.Getter("Age"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("Age", value)
            End Set
        End Property

        ''' <summary>
        ''' ActiveFlag and Active are separate String values under separate names, so setting one
        ''' here does not change the other.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property ActiveFlag() As String
            Get
                Return CType(Me.Getter("ActiveFlag"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("ActiveFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property Active() As String
            Get
                Return CType(Me.Getter("Active"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("Active", value)
            End Set
        End Property

        ''' <summary>
        ''' If Getter returns Nothing, CType to Date yields the default Date value rather than
        ''' signalling that no date is set.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property EffectiveBeginDate() As Date
            Get
                Return CType(Me.Getter("EffectiveBeginDate"), Date)
            End Get
            Set(ByVal value As Date)
                Me.Setter("EffectiveBeginDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property ReciprocalCode() As String
            Get
                Return CType(Me.Getter("ReciprocalCode"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("ReciprocalCode", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property PurchasingGroup() As String
            Get
                Return CType(Me.Getter("PurchasingGroup"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("PurchasingGroup", value)
            End Set
        End Property

        ''' <summary>
        ''' Shadows the base class's shared PropertyDescriptors, so a call made through the
        ''' BusinessObject type still reaches the base version.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Names come back in this order, so ReciprocalCode follows RelatedName and
            ' PurchasingGroup follows Age even though both are declared later. Any Bindable(True)
            ' property missing from this array goes after the listed ones, and so does a property
            ' renamed without updating the array.
            Dim propertyList() As String = {"OrganizationId", "OrganizationUnitId", "MasterCustomerId", "SubCustomerId", _
              "RelatedMasterCustomerId", "RelatedSubCustomerId", "RelatedName", "ReciprocalCode", "Age", "PurchasingGroup", "ActiveFlag", "Active", "EffectiveBeginDate", Nothing}

            ' Reads properties from the type the application maps to this class and keeps only
            ' those marked Bindable(True), so a property without that attribute is absent from the
            ' result.
            Dim availableProperties As System.ComponentModel.PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DRATATIXFamilyMembersPurchasingGroup)), New System.Attribute() {New System.ComponentModel.BindableAttribute(True)})

            'perform the sort, specifying which properties to sort, and in what order.
            Return availableProperties.Sort(propertyList)
        End Function

    End Class
End Namespace
