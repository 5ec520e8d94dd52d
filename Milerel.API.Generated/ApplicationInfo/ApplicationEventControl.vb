' Exposes one application event control record as a bindable business object: each property reads
' or writes a keyed value held by the BusinessObject base through Getter and Setter, and CType
' converts the stored value to the declared type. The audit and concurrency values AddedBy,
' AddedOn, ChangedBy, ChangedOn and ConcurrencyId have getters only, while the text, flag and
' numeric settings are writable. The constructors just forward to the base. They cover a new
' object, a collection member with or without a DataRow, a Schema-based instance and
' deserialization. PropertyDescriptors returns the bindable properties in alphabetical name order.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace ApplicationInfo
    <Serializable, System.ComponentModel.Description("Application Event Control")>
    Public Class ApplicationEventControl
        Inherits BusinessObject

        ''' <summary>
        ''' Shared by all instances of this class and initialized once with the type.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(
            ByVal Container As BusinessObjectCollection)
            ' No DataRow is supplied, so Nothing is handed to the base in its place.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(
            ByVal Container As BusinessObjectCollection,
            ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(
            ByVal Schema As Schema)

            MyBase.New(Schema)
        End Sub

        Public Sub New(
            ByVal info As SerializationInfo,
            ByVal context As StreamingContext)
            ' Runtime serialization looks for the (SerializationInfo, StreamingContext) signature
            ' when it rebuilds an ISerializable object. Both arguments go straight to the base.
            MyBase.New(info, context)
        End Sub

        Public Overrides ReadOnly Property ContainerType() as System.Type
            get
                ' Returns ApplicationEventControls as the collection class that contains these
                ' objects.
                Return GetType(ApplicationEventControls)
            end get
        End Property
        
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Writes a debug entry tagged with this object's BusinessContext, then runs the base
            ' implementation, which does the hook's work.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub
        
        Protected Overrides Sub DeserializeTransientProperties()
            ' Follows the same order as the save-side hook: log first, then call the base.
            ' Dropping the base call would skip the base implementation.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub
        
        
        <Bindable(true)>
        Public Overridable Property ActivityText() As String
            Get
                Return CType(Getter("ActivityText"), String)
            End Get
            Set
                ' Value reaches Setter under the same key the getter reads; renaming one key
                ' without the other would make them address different entries.
                Setter("ActivityText", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property
        
        <Bindable(true)>
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CType(Getter("AddedOn"), Date)
            End Get
        End Property
        
        <Bindable(true)>
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property
        
        <Bindable(true)>
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                ' Like AddedOn this has no setter. A Nothing from Getter becomes Date's default
                ' value through CType.
                Return CType(Getter("ChangedOn"), Date)
            End Get
        End Property
        
        <Bindable(true)>
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' ConcurrencyId has no setter, so callers cannot change it through this class.
                ' CType to Long widens smaller integer values, and Nothing from Getter becomes 0,
                ' while DBNull throws InvalidCastException.
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property
        
        <Bindable(true)>
        Public Overridable Property CreateActivityFlag() As Boolean
            Get
                ' Boolean flags convert through CType: Nothing becomes False and the string "True"
                ' becomes True, while DBNull throws InvalidCastException.
                Return CType(Getter("CreateActivityFlag"), Boolean)
            End Get
            Set
                Setter("CreateActivityFlag", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property CreateContactTrackingFlag() As Boolean
            Get
                Return CType(Getter("CreateContactTrackingFlag"), Boolean)
            End Get
            Set
                Setter("CreateContactTrackingFlag", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property Description() As String
            Get
                Return CType(Getter("Description"), String)
            End Get
            Set
                Setter("Description", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property DetailDisplayFlag() As Boolean
            Get
                Return CType(Getter("DetailDisplayFlag"), Boolean)
            End Get
            Set
                Setter("DetailDisplayFlag", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property EmailBody() As String
            Get
                Return CType(Getter("EmailBody"), String)
            End Get
            Set
                Setter("EmailBody", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property EmailFromAddress() As String
            Get
                Return CType(Getter("EmailFromAddress"), String)
            End Get
            Set
                Setter("EmailFromAddress", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property EmailJobSubmitter() As Boolean
            Get
                Return CType(Getter("EmailJobSubmitter"), Boolean)
            End Get
            Set
                ' EmailJobSubmitter, OrganizationId and OrganizationUnitId are declared on this
                ' class but not on ApplicationEventControlBase, which otherwise carries the same
                ' properties.
                Setter("EmailJobSubmitter", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property EmailSubject() As String
            Get
                Return CType(Getter("EmailSubject"), String)
            End Get
            Set
                Setter("EmailSubject", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property FollowupDays() As Integer
            Get
                ' CType to Integer rounds a fractional stored value with banker's rounding, so 2.5
                ' becomes 2 and 3.5 becomes 4; a value outside Integer range throws
                ' OverflowException.
                Return CType(Getter("FollowupDays"), Integer)
            End Get
            Set
                Setter("FollowupDays", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property InternalEmailBody() As String
            Get
                Return CType(Getter("InternalEmailBody"), String)
            End Get
            Set
                Setter("InternalEmailBody", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property InternalEmailSubject() As String
            Get
                Return CType(Getter("InternalEmailSubject"), String)
            End Get
            Set
                Setter("InternalEmailSubject", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property InternalOnlyFlag() As Boolean
            Get
                Return CType(Getter("InternalOnlyFlag"), Boolean)
            End Get
            Set
                Setter("InternalOnlyFlag", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property OrganizationId() As String
            Get
                Return CType(Getter("OrganizationId"), String)
            End Get
            Set
                Setter("OrganizationId", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
            Set
                Setter("OrganizationUnitId", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property SendEmailFlag() As Boolean
            Get
                Return CType(Getter("SendEmailFlag"), Boolean)
            End Get
            Set
                Setter("SendEmailFlag", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property CallTopicCode() As String
            Get
                Return CType(Getter("CallTopicCode"), String)
            End Get
            Set
                Setter("CallTopicCode", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property EventCode() As String
            Get
                Return CType(Getter("EventCode"), String)
            End Get
            Set
                Setter("EventCode", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property StaffUserId() As String
            Get
                Return CType(Getter("StaffUserId"), String)
            End Get
            Set
                Setter("StaffUserId", Value)
            End Set
        End Property
        
        <Bindable(true)>
        Public Overridable Property Subsystem() As String
            Get
                Return CType(Getter("Subsystem"), String)
            End Get
            Set
                Setter("Subsystem", Value)
            End Set
        End Property
        
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        
            ' The twenty-five names below, in alphabetical order, decide the final ordering. Sort
            ' places them first in this sequence and appends any other properties in the
            ' collection's default order. As a result CallTopicCode comes fourth, though it is
            ' declared near the end of the class.
            Dim props As String() = new String(25){}
            Dim attributes As Attribute() = new Attribute(0){}
            props(0) = "ActivityText"
            props(1) = "AddedBy"
            props(2) = "AddedOn"
            props(3) = "CallTopicCode"
            props(4) = "ChangedBy"
            props(5) = "ChangedOn"
            props(6) = "ConcurrencyId"
            props(7) = "CreateActivityFlag"
            props(8) = "CreateContactTrackingFlag"
            props(9) = "Description"
            props(10) = "DetailDisplayFlag"
            props(11) = "EmailBody"
            props(12) = "EmailFromAddress"
            props(13) = "EmailJobSubmitter"
            props(14) = "EmailSubject"
            props(15) = "EventCode"
            props(16) = "FollowupDays"
            props(17) = "InternalEmailBody"
            props(18) = "InternalEmailSubject"
            props(19) = "InternalOnlyFlag"
            props(20) = "OrganizationId"
            props(21) = "OrganizationUnitId"
            props(22) = "SendEmailFlag"
            props(23) = "StaffUserId"
            props(24) = "Subsystem"
            attributes(0) = new BindableAttribute(true)
            
            ' The attribute filter holds only BindableAttribute(true), the mark every property
            ' above carries. The class type is first mapped through GetAPITypeForInterface, and
            ' then TypeCache reads the properties of the mapped type.
            Dim coll As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationEventControl)), attributes)
            
            ' Sort returns a new ordered PropertyDescriptorCollection; it does not reorder coll in
            ' place.
            Return coll.Sort(props)
        End Function
    End Class
    
End Namespace
