' Represents one subscription mapping record as a business object whose field values are held by
' the base class and read and written by name through its Getter and Setter. Five audit fields,
' which record who added and changed the record and when, plus a concurrency number, are exposed
' read-only and cast to their types. The organization, order method, qualification method and
' record type fields can be set. ContainerType reports the collection type the object belongs to,
' and PropertyDescriptors gives binding code the bindable properties in a fixed order.
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace SubscriptionInfo

	''' <summary>
	''' Contains Subscription Qual Method Mapping Details..
	''' </summary>
    <Serializable(), _
Description("Subscription Qual Method Mapping")> _
    Public Class SubscriptionQualMethodMapping
        Inherits BusinessObject

        ''' <summary>
        ''' Shared by every instance of the class and used only to trace the serialization hooks
        ''' below.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " Constructors "

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Attaches the object to a collection without a data row, passing Nothing for the row to
        ''' the base constructor.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Hands both the owning collection and an existing DataRow to the base class.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Serialization constructor that lets the Serializable object be rebuilt from a
        ''' SerializationInfo; the base class restores all state.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region " Container "

        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                ' Names the collection type that holds these objects, so it must stay in step with
                ' the SubscriptionQualMethodMappings class.
                Return GetType(SubscriptionQualMethodMappings)
            End Get
        End Property

#End Region

#Region " Serialization "

        ''' <summary>
        ''' Adds nothing of its own: it logs the call and lets the base class collect its transient
        ''' properties.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()

        End Sub

        ''' <summary>
        ''' Counterpart of AddTransientPropertiesForSerialization on the way back in; it too only
        ''' logs and delegates, so the two overrides stay symmetric.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()

        End Sub

#End Region

#Region " Property Getter Setter "

        ''' <summary>
        ''' Identifies the Login Id responsible adding the record to the database
        ''' </summary>
        ''' <value>Login Id responsible adding the record to the database</value>
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' The audit fields have no setter, and the string key passed to Getter must match
                ' the name the base class knows exactly, because a misspelled key is not caught at
                ' compile time.
                Return CType(MyBase.Getter("AddedBy"), String)
            End Get
        End Property

        ''' <summary>
        ''' Identifies when this record was added to the database
        ''' </summary>
        ''' <value>Date Time when this record was added to the database</value>
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CType(MyBase.Getter("AddedOn"), Date)
            End Get
        End Property

        ''' <summary>
        ''' Login Id of the user responsible for changing the record
        ''' </summary>
        ''' <value>Login Id of the user responsible for changing the record</value>
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(MyBase.Getter("ChangedBy"), String)
            End Get
        End Property

        ''' <summary>
        ''' Date Time when this record was last modified
        ''' </summary>
        ''' <value>Date and Time when this record was last modified</value>
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(MyBase.Getter("ChangedOn"), Date)
            End Get
        End Property

        ''' <summary>
        ''' Defines the Concurrency ID of the Business Entity
        ''' </summary>
        ''' <value>Concurrency ID of the Business Entity</value>
        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' ConcurrencyId is cast to Long and, like the other audit values, has no setter,
                ' so callers cannot change it through this class.
                Return CType(MyBase.Getter("ConcurrencyId"), Long)
            End Get
        End Property

        ''' <summary>
        ''' Identifies Organization Id.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property OrganizationId() As String
            Get
                ' Unlike the audit getters, the writable properties return the Getter result
                ' without an explicit CType and rely on implicit conversion to String.
                Return MyBase.Getter("OrganizationId")
            End Get
            Set
                ' Setter takes the same key as Getter, so both strings must change together if the
                ' field is renamed.
                MyBase.Setter("OrganizationId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Identifies Organization Unit Id.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return MyBase.Getter("OrganizationUnitId")
            End Get
            Set
                MyBase.Setter("OrganizationUnitId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Identifies Order Method Code.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property OrderMethodCode() As String
            Get
                Return MyBase.Getter("OrderMethodCode")
            End Get
            Set
                MyBase.Setter("OrderMethodCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' Identifies Qualification Method Code.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property QualificationMethodCode() As String
            Get
                Return MyBase.Getter("QualificationMethodCode")
            End Get
            Set
                MyBase.Setter("QualificationMethodCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' Identifies Record Type.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property RecordType() As String
            Get
                Return MyBase.Getter("RecordType")
            End Get
            Set
                MyBase.Setter("RecordType", Value)
            End Set
        End Property


#End Region

#Region " Class Properties "

        ''' <summary>
        ''' Shadows hides any shared PropertyDescriptors on BusinessObject, so callers that name
        ''' this class get this list.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection

            ' Looks up the API type that Global.App maps for this class and keeps only the
            ' properties marked Bindable(True), which includes the read-only audit fields. It then
            ' reorders them by the name array. Here the names run alphabetically, so
            ' OrderMethodCode comes before OrganizationId because "Ord" sorts before "Org". A
            ' bindable property missing from the array would still be returned, placed after the
            ' listed ones.
            Return CType([Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(SubscriptionQualMethodMapping)),
                                                     New Attribute() {New BindableAttribute(True)}),
                                                     PropertyDescriptorCollection).Sort(New String() {"AddedBy",
                                                                                                      "AddedOn",
                                                                                                      "ChangedBy",
                                                                                                      "ChangedOn",
                                                                                                      "ConcurrencyId",
                                                                                                      "OrderMethodCode",
                                                                                                      "OrganizationId",
                                                                                                      "OrganizationUnitId",
                                                                                                      "QualificationMethodCode",
                                                                                                      "RecordType",
                                                                                                      Nothing})

        End Function

#End Region

    End Class

End Namespace
