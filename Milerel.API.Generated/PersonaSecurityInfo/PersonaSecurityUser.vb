' Wraps one persona security user record as a serializable business object. Most typed properties
' read and write named values through the inherited Getter and Setter, so each property name
' string also serves as the key into the underlying store. DRATATIXOrgId and DRATATIXOrgUnitId
' differ: they are kept in Friend fields, and only code in the same assembly can assign them. The
' serialization hooks only log and defer to BusinessObject, and ContainerType names the collection
' type for restored instances. PropertyDescriptors gives data-binding consumers the Bindable
' properties in a fixed order, with the remaining ones sorted after them.
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports Milerel.Logging.LogManager
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace PersonaSecurityInfo
<Serializable()>
<System.ComponentModel.Description("Persona Security User")>
Public Class PersonaSecurityUser
	Inherits BusinessObject

	''' <summary>
	''' One logger is shared by every instance of this class and is created once when the type
	''' initializes. Each Debug call also passes the calling instance's BusinessContext.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Each constructor only forwards to the matching BusinessObject constructor. VB runs field
    ''' initializers after MyBase.New returns, so the two Friend fields are set to String.Empty only
    ''' after the base constructor has finished.
    ''' </summary>
    Public Sub New()
		MyBase.New()
	End Sub

    Public Sub New(Container As BusinessObjectCollection)
		MyBase.New(Container)
	End Sub

    ''' <summary>
    ''' Passes both the owning collection and the DataRow to BusinessObject; this class does no
    ''' handling of the row itself.
    ''' </summary>
    Public Sub New(Container As BusinessObjectCollection, Row As System.Data.DataRow)
		MyBase.New(Container, Row)
	End Sub

	''' <summary>
	''' Schema-only form, with no container or row passed to the base.
	''' </summary>
	Public Sub New(Schema As Schema)
		MyBase.New(Schema)
	End Sub

    ' *****************************************************************
	''' <summary>
	''' constructor for serlialize, 
	''' </summary>
	''' <remarks>exist mostly for serialization, but some UI/report may need it when no context avaiable </remarks>
    ' *****************************************************************
	Public Sub New(info As SerializationInfo, context As StreamingContext)
		' Field initializers also run after this base call, so DRATATIXOrgId and DRATATIXOrgUnitId
		' come back as String.Empty after deserialization. The transient hooks below do not
		' restore them, and nothing else in this class does either.
		MyBase.New(info, context)
	End Sub

    ' *****************************************************************
	''' <summary>
	''' Tell FW, what collection type used to cobntain this object, so FW can "put back" to correct collection after object
	''' be deserialized by FW
	''' </summary>
    ' *****************************************************************
    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            ' The type is fixed, so every PersonaSecurityUser reports PersonaSecurityUsers,
            ' whichever collection instance it was actually placed in.
            Return GetType(PersonaSecurityUsers)
        End Get
    End Property

    ' *****************************************************************
    ''' <summary>
    ''' Put back the transient properites that removed by GetObjectData()  when en-serialized
    ''' </summary>
    ' *****************************************************************
    Protected Overrides Sub AddTransientPropertiesForSerialization()
		' Logs first and then runs the base step. This override adds no transient values of its
		' own, so dropping the MyBase call would leave the base class's work undone.
		_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        'currently none, for future consideration
		MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ' *****************************************************************
    ''' <summary>
    ''' Copy de-serialized properites to its properties.
    ''' </summary>
    ' *****************************************************************
    Protected Overrides Sub DeserializeTransientProperties()
		' Same pattern on the restore side: a log entry, then the base restore, with nothing extra
		' copied back here.
		_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

        'currently none
		MyBase.DeserializeTransientProperties()
    End Sub


#Region "Helper Methods for concrete property"

    '' need to duplicate get/set method for bindable attributes to be place on
	<System.ComponentModel.Bindable(True)>
	Public Overridable ReadOnly Property DRATATIXOrgId as String
		Get
			' Returns the Friend field directly instead of going through Getter, so the value
			' never passes through the named store and Setter cannot change it. Outside the
			' assembly it reads as String.Empty unless assembly code assigned _DRATATIXOrgId.
			Return _DRATATIXOrgId
		End Get
	End Property
    Friend _DRATATIXOrgId as String = String.Empty

    '' need to duplicate get/set method for bindable attributes to be place on
	<System.ComponentModel.Bindable(True)>
	Public Overridable ReadOnly Property DRATATIXOrgUnitId as String
		Get
			Return _DRATATIXOrgUnitId
		End Get
	End Property
    ''' <summary>
    ''' Same rules as _DRATATIXOrgId: Friend, empty by default, and set only from inside the assembly.
    ''' </summary>
    Friend _DRATATIXOrgUnitId as String = String.Empty


	<System.ComponentModel.Bindable(True)>
	Public Overridable Property UserId() As System.String
		Get
			' The literal "UserId" must match both the key used by the base store and the entry in
			' Names below. A typo still compiles, so it would surface only at run time.
			Return CType(Getter("UserId"),System.String)
		End Get
		Set(Value As System.String) 
			' Setter receives the value as Object; whatever checks or tracking apply come from
			' BusinessObject, not from this class.
			Setter("UserId", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property UserName() As System.String
		Get
			Return CType(Getter("UserName"),System.String)
		End Get
		Set(Value As System.String) 
			Setter("UserName", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property Description() As System.String
		Get
			Return CType(Getter("Description"),System.String)
		End Get
		Set(Value As System.String) 
			Setter("Description", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property ActiveFlag() As System.Boolean
		Get
			' CType to Boolean turns a Nothing from Getter into False, so an unset flag reads as
			' False rather than raising. A DBNull value would still raise InvalidCastException.
			Return CType(Getter("ActiveFlag"),System.Boolean)
		End Get
		Set(Value As System.Boolean) 
			Setter("ActiveFlag", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property SegmentControlFlag() As System.Boolean
		Get
			Return CType(Getter("SegmentControlFlag"),System.Boolean)
		End Get
		Set(Value As System.Boolean) 
			Setter("SegmentControlFlag", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property LanguageCode() As System.String
		Get
			Return CType(Getter("LanguageCode"),System.String)
		End Get
		Set(Value As System.String) 
			Setter("LanguageCode", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property SuperUserFlag() As System.Boolean
		Get
			Return CType(Getter("SuperUserFlag"),System.Boolean)
		End Get
		Set(Value As System.Boolean) 
			Setter("SuperUserFlag", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property BroadcastUserId() As System.String
		Get
			Return CType(Getter("BroadcastUserId"),System.String)
		End Get
		Set(Value As System.String) 
			Setter("BroadcastUserId", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property BroadcastPassword() As System.String
		Get
			Return CType(Getter("BroadcastPassword"),System.String)
		End Get
		Set(Value As System.String) 
			Setter("BroadcastPassword", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property EmailAddress() As System.String
		Get
			Return CType(Getter("EmailAddress"),System.String)
		End Get
		Set(Value As System.String) 
			Setter("EmailAddress", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property ReplyToEmailAddress() As System.String
		Get
			Return CType(Getter("ReplyToEmailAddress"),System.String)
		End Get
		Set(Value As System.String) 
			Setter("ReplyToEmailAddress", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property FaxEmailAddress() As System.String
		Get
			Return CType(Getter("FaxEmailAddress"),System.String)
		End Get
		Set(Value As System.String) 
			Setter("FaxEmailAddress", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property FaxName() As System.String
		Get
			Return CType(Getter("FaxName"),System.String)
		End Get
		Set(Value As System.String) 
			Setter("FaxName", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property PasswordChangeReqFlag() As System.Boolean
		Get
			Return CType(Getter("PasswordChangeReqFlag"),System.Boolean)
		End Get
		Set(Value As System.Boolean) 
			Setter("PasswordChangeReqFlag", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property LastPasswordChangeDate() As System.DateTime
		Get
			' For DateTime, a Nothing from Getter becomes DateTime.MinValue, so a caller cannot
			' tell an unset date from that minimum value.
			Return CType(Getter("LastPasswordChangeDate"),System.DateTime)
		End Get
		Set(Value As System.DateTime) 
			Setter("LastPasswordChangeDate", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable ReadOnly Property AddedBy() As System.String
		Get
			' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have only getters here, so
			' none of them can be assigned through this class's properties.
			Return CType(Getter("AddedBy"),System.String)
		End Get
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable ReadOnly Property AddedOn() As System.DateTime
		Get
			Return CType(Getter("AddedOn"),System.DateTime)
		End Get
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable ReadOnly Property ChangedBy() As System.String
		Get
			Return CType(Getter("ChangedBy"),System.String)
		End Get
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable ReadOnly Property ChangedOn() As System.DateTime
		Get
			Return CType(Getter("ChangedOn"),System.DateTime)
		End Get
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable ReadOnly Property ConcurrencyId() As System.Int64
		Get
			' Int64 conversion; a Nothing from Getter reads as 0.
			Return CType(Getter("ConcurrencyId"),System.Int64)
		End Get
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property NetworkAccountFlag() As System.Boolean
		Get
			Return CType(Getter("NetworkAccountFlag"),System.Boolean)
		End Get
		Set(Value As System.Boolean) 
			Setter("NetworkAccountFlag", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property AccountExpirationDate() As System.DateTime
		Get
			Return CType(Getter("AccountExpirationDate"),System.DateTime)
		End Get
		Set(Value As System.DateTime) 
			Setter("AccountExpirationDate", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property LockedFlag() As System.Boolean
		Get
			Return CType(Getter("LockedFlag"),System.Boolean)
		End Get
		Set(Value As System.Boolean) 
			Setter("LockedFlag", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property LockedoutTime() As System.DateTime
		Get
			Return CType(Getter("LockedoutTime"),System.DateTime)
		End Get
		Set(Value As System.DateTime) 
			Setter("LockedoutTime", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property MasterCustomerId() As System.String
		Get
			Return CType(Getter("MasterCustomerId"),System.String)
		End Get
		Set(Value As System.String) 
			Setter("MasterCustomerId", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property SubcustomerId() As System.Int32
		Get
			' SubcustomerId is Int32 while ConcurrencyId is Int64. If the stored value is a wider
			' number outside the Int32 range, CType raises OverflowException.
			Return CType(Getter("SubcustomerId"),System.Int32)
		End Get
		Set(Value As System.Int32) 
			Setter("SubcustomerId", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property PrimarySearchGroup() As System.String
		Get
			Return CType(Getter("PrimarySearchGroup"),System.String)
		End Get
		Set(Value As System.String) 
			Setter("PrimarySearchGroup", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property NetworkId() As System.String
		Get
			Return CType(Getter("NetworkId"),System.String)
		End Get
		Set(Value As System.String) 
			Setter("NetworkId", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property AllowEmailAlertFlag() As System.Boolean
		Get
			Return CType(Getter("AllowEmailAlertFlag"),System.Boolean)
		End Get
		Set(Value As System.Boolean) 
			Setter("AllowEmailAlertFlag", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property ManagedByUserId() As System.String
		Get
			Return CType(Getter("ManagedByUserId"),System.String)
		End Get
		Set(Value As System.String) 
			Setter("ManagedByUserId", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property ContactTrackingStaffFlag() As System.Boolean
		Get
			Return CType(Getter("ContactTrackingStaffFlag"),System.Boolean)
		End Get
		Set(Value As System.Boolean) 
			Setter("ContactTrackingStaffFlag", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property AutoCreateBatchFlag() As System.Boolean
		Get
			Return CType(Getter("AutoCreateBatchFlag"),System.Boolean)
		End Get
		Set(Value As System.Boolean) 
			Setter("AutoCreateBatchFlag", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property DRATATIXBranchCode() As System.String
		Get
			' Unlike the two DRATATIXOrg values above, the branch code goes through Getter and
			' Setter. It is therefore read and assigned like the other named values.
			Return CType(Getter("DRATATIXBranchCode"),System.String)
		End Get
		Set(Value As System.String) 
			Setter("DRATATIXBranchCode", Value)
		End Set
	End Property
#End Region

    ''' <summary>
    ''' Builds a new collection on every call and caches nothing in this class. Because it is
    ''' Shared, it needs no instance.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection 
	    Dim descriptors as System.ComponentModel.PropertyDescriptorCollection
		' Each entry must match a property name exactly. A renamed property drops out of this
		' order and moves to the alphabetical tail without any error. DRATATIXBranchCode is listed
		' first although it is declared last, so declaration order does not decide the result.
		Dim Names() As String = {"DRATATIXBranchCode", "UserId", "UserName", "Description", "ActiveFlag", "SegmentControlFlag", "LanguageCode", "SuperUserFlag", "BroadcastUserId", "BroadcastPassword", "EmailAddress", "ReplyToEmailAddress", "FaxEmailAddress", "FaxName", "PasswordChangeReqFlag", "LastPasswordChangeDate", "AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", "NetworkAccountFlag", "AccountExpirationDate", "LockedFlag", "LockedoutTime", "MasterCustomerId", "SubcustomerId", "PrimarySearchGroup", "NetworkId", "AllowEmailAlertFlag", "ManagedByUserId", "ContactTrackingStaffFlag", "AutoCreateBatchFlag", Nothing}
		' Bindable(True) is the filter passed to the type cache, and every property in this class
		' carries that attribute.
		Dim attrs() As Attribute = {New System.ComponentModel.BindableAttribute(True)}
		' Asks the application's type cache for the descriptors of the type that App maps
		' PersonaSecurityUser to, keeping those that match attrs. That set includes the two
		' read-only Friend-backed properties.
		descriptors = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(PersonaSecurityUser)), attrs)
        ' PropertyDescriptorCollection.Sort returns a new collection with the names in Names
        ' first, in that order, and every other descriptor after them alphabetically. DRATATIXOrgId
        ' and DRATATIXOrgUnitId are not listed, so they come after all the listed properties.
        Return descriptors.Sort(Names)
    End Function

End Class
End Namespace
