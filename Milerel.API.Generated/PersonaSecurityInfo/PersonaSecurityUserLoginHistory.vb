' Wraps one login history record as a serializable business object: the user id, workstation
' address, login and logout times and a success flag. Every property goes through the inherited
' Getter and Setter under its own name. Unlike the user and favorite classes, it has no
' Friend-backed fields, so everything it exposes comes from that named store. The serialization
' hooks only log and defer to BusinessObject. PropertyDescriptors lists every declared property
' explicitly, so the returned order is the declaration order.
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports Milerel.Logging.LogManager
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace PersonaSecurityInfo
<Serializable()>
<System.ComponentModel.Description("Persona Security User Login History")>
Public Class PersonaSecurityUserLoginHistory
	Inherits BusinessObject

	''' <summary>
	''' One logger is shared by all instances and is passed each instance's BusinessContext on every
	''' Debug call.
	''' </summary>
	Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

    Public Sub New()
		MyBase.New()
	End Sub

    Public Sub New(Container As BusinessObjectCollection)
		MyBase.New(Container)
	End Sub

    Public Sub New(Container As BusinessObjectCollection, Row As System.Data.DataRow)
		MyBase.New(Container, Row)
	End Sub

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
		' With no Friend fields, the object's whole state is whatever the base class restores from
		' info.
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
            ' Fixed type, so every login history record reports PersonaSecurityUserLoginHistories
            ' as its container.
            Return GetType(PersonaSecurityUserLoginHistories)
        End Get
    End Property

    ' *****************************************************************
    ''' <summary>
    ''' Put back the transient properites that removed by GetObjectData()  when en-serialized
    ''' </summary>
    ' *****************************************************************
    Protected Overrides Sub AddTransientPropertiesForSerialization()
		' Log, then the base step; this class adds no transient values.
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
		' Restore side of the same pattern; the base restore does all the work.
		_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

        'currently none
		MyBase.DeserializeTransientProperties()
    End Sub


#Region "Helper Methods for concrete property"


	<System.ComponentModel.Bindable(True)>
	Public Overridable Property PersonaSecurityUserLoginHistoryId() As System.Int64
		Get
			' Unlike ConcurrencyId, the record id has a public setter, so callers can assign it. A
			' Nothing from Getter reads as 0.
			Return CType(Getter("PersonaSecurityUserLoginHistoryId"),System.Int64)
		End Get
		Set(Value As System.Int64) 
			Setter("PersonaSecurityUserLoginHistoryId", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property UserId() As System.String
		Get
			Return CType(Getter("UserId"),System.String)
		End Get
		Set(Value As System.String) 
			Setter("UserId", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property WorkStationIpAddress() As System.String
		Get
			Return CType(Getter("WorkStationIpAddress"),System.String)
		End Get
		Set(Value As System.String) 
			Setter("WorkStationIpAddress", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property LoginTimestamp() As System.DateTime
		Get
			Return CType(Getter("LoginTimestamp"),System.DateTime)
		End Get
		Set(Value As System.DateTime) 
			Setter("LoginTimestamp", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property LogoutTimestamp() As System.DateTime
		Get
			' An unset logout reads as DateTime.MinValue through CType. Nothing here checks that
			' the logout time falls after LoginTimestamp.
			Return CType(Getter("LogoutTimestamp"),System.DateTime)
		End Get
		Set(Value As System.DateTime) 
			Setter("LogoutTimestamp", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable Property SuccessfulFlag() As System.Boolean
		Get
			' A Nothing from Getter becomes False, so an unset outcome reads the same as an
			' unsuccessful login.
			Return CType(Getter("SuccessfulFlag"),System.Boolean)
		End Get
		Set(Value As System.Boolean) 
			Setter("SuccessfulFlag", Value)
		End Set
	End Property
    <System.ComponentModel.Bindable(True)>
    Public Overridable ReadOnly Property AddedBy() As System.String
		Get
			' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have only getters, so none
			' can be set through this class.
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
			Return CType(Getter("ConcurrencyId"),System.Int64)
		End Get
	End Property
#End Region

    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection 
	    Dim descriptors as System.ComponentModel.PropertyDescriptorCollection
		' All eleven properties appear in declaration order. A new Bindable property left out of
		' this list would be placed after ConcurrencyId, among any other unlisted names in
		' alphabetical order.
		Dim Names() As String = {"PersonaSecurityUserLoginHistoryId", "UserId", "WorkStationIpAddress", "LoginTimestamp", "LogoutTimestamp", "SuccessfulFlag", "AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", Nothing}
		Dim attrs() As Attribute = {New System.ComponentModel.BindableAttribute(True)}
		' Bindable(True) in attrs matches every property declared here, so the cache can return
		' all eleven for the type App maps PersonaSecurityUserLoginHistory to.
		descriptors = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(PersonaSecurityUserLoginHistory)), attrs)
        ' Returns a new sorted collection and leaves descriptors unchanged.
        Return descriptors.Sort(Names)
    End Function

End Class
End Namespace
