' Wraps one household member record as a bindable business object. Most values are stored by
' column name and reached through the base Getter and Setter. A few others (Age, MemberName, the
' two code properties and so on) live in Friend fields, which code in the same assembly can set
' directly. Only the two writable field-backed codes are copied into TransientPropertyList before
' serialization and read back afterwards. PropertyDescriptors gives data-binding callers the
' column properties in a fixed order that differs from declaration order.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.API.Generated.CustomerInfo
Imports TIMSS.Shared
Imports Milerel.Logging

Namespace CustomerInfo
<Serializable> _
<Description("Customer Household Member")> _
Public Class CustomerHouseholdMember
    Inherits BusinessObject

    ''' <summary>
    ''' Shared by all instances; each log call passes the instance's BusinessContext.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Class Data Members"

    ''' <summary>
    ''' These fields are not read or written through Getter and Setter. Of them, only ReciprocalCode
    ''' and RelationshipToHOHCode are placed in TransientPropertyList by the overrides below. The
    ''' read-only ones have no setter and can be written only from within the assembly.
    ''' </summary>
    Friend _Age as String = String.Empty
    Friend _AgeYear as Integer 
    Friend _CustomerInactiveStatusCodeDesc as String = String.Empty
    Friend _MemberName as String = String.Empty
    Friend _MemberRoleDisplayOrder as Integer 
    Friend _ReciprocalCode as String = String.Empty
    Friend _RelationshipToHOHCode as String = String.Empty
#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal Container As BusinessObjectCollection)
        ' Same as the row-bound constructor, but with Nothing passed as the DataRow.
        MyBase.New(Container, Nothing)
    End Sub
    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub
    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub
    ''' <summary>
    ''' Deserialization constructor that .NET serialization calls for ISerializable types; it hands
    ''' the data to the base unchanged.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub


    ''' <summary>
    ''' Reports the concrete collection class paired with this object type.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As System.Type    
        Get
            Return GetType(CustomerHouseholdMembers)
        End Get
    End Property

#End Region

#Region "Serialization"

    ''' <summary>
    ''' Base entries are added first, then the two writable field-backed codes. The ContainsKey
    ''' check means a second call, or a list that already holds these keys, updates the values
    ''' instead of adding the same key twice.
    ''' </summary>
    Protected Overloads Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
        If TransientPropertyList.ContainsKey("ReciprocalCode") Then
            TransientPropertyList("ReciprocalCode") = Me.ReciprocalCode
        Else
            TransientPropertyList.Add("ReciprocalCode", Me.ReciprocalCode)
        End If
        If TransientPropertyList.ContainsKey("RelationshipToHOHCode") Then
            TransientPropertyList("RelationshipToHOHCode") = Me.RelationshipToHOHCode
        Else
            TransientPropertyList.Add("RelationshipToHOHCode", Me.RelationshipToHOHCode)
        End If

    End Sub

    ''' <summary>
    ''' Reads back under the same key strings used in AddTransientPropertiesForSerialization, so
    ''' renaming a key in one place but not the other breaks the round trip. Age, AgeYear,
    ''' MemberName, MemberRoleDisplayOrder and CustomerInactiveStatusCodeDesc are not restored here.
    ''' </summary>
    Protected Overloads Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()        
        Me.ReciprocalCode = CStr(Me.TransientPropertyList("ReciprocalCode"))
        Me.RelationshipToHOHCode = CStr(Me.TransientPropertyList("RelationshipToHOHCode"))

    End Sub

#End Region

#Region "Class Properties"
	''' <summary>
	''' The read-only field-backed properties carry Bindable(True) but are absent from the name list
	''' in PropertyDescriptors.
	''' </summary>
	<Bindable(True)> _
		Public Overridable ReadOnly Property Age() As String
		Get
			Return (Me._Age)
		End Get
	End Property

    <Bindable(True)> _
        Public Overridable ReadOnly Property AgeYear() As Integer
        Get
            Return (Me._AgeYear)
        End Get
    End Property

    <Bindable(True)> _
        Public Overridable ReadOnly Property CustomerInactiveStatusCodeDesc() As String
        Get
            Return (Me._CustomerInactiveStatusCodeDesc)
        End Get
    End Property

    <Bindable(True)> _
        Public Overridable ReadOnly Property MemberName() As String
        Get
            Return (Me._MemberName)
        End Get
    End Property

    <Bindable(True)> _
        Public Overridable ReadOnly Property MemberRoleDisplayOrder() As Integer
        Get
            Return (Me._MemberRoleDisplayOrder)
        End Get
    End Property

    ''' <summary>
    ''' The setter only stores into the Friend field and bypasses Setter, which is why the
    ''' serialization overrides carry this value and RelationshipToHOHCode separately.
    ''' </summary>
    <Bindable(True)> _
        Public Overridable Property ReciprocalCode() As String
        Get
            Return (Me._ReciprocalCode)
        End Get
        Set(ByVal Value As String)
            Me._ReciprocalCode = Value
        End Set
    End Property

    <Bindable(True)> _
        Public Overridable Property RelationshipToHOHCode() As String
        Get
            Return (Me._RelationshipToHOHCode)
        End Get
        Set(ByVal Value As String)
            Me._RelationshipToHOHCode = Value
        End Set
    End Property

	''' <summary>
	''' From here on, each property reads and writes a named column through Getter and Setter. The
	''' CLng, CStr, CDate or CBool conversion turns the returned Object into the declared type, so a
	''' stored value that cannot convert throws on read.
	''' </summary>
	<Bindable(True)> _
	Public Overridable Property CustomerHouseholdMemberId() As Long
		Get
			Return CLng(Me.Getter("CustomerHouseholdMemberId"))
		End Get
		Set(ByVal Value As Long)
			Me.Setter("CustomerHouseholdMemberId", Value)
		End Set
	End Property

	''' <summary>
	''' Unlike the Long member id, the household id is kept as a String.
	''' </summary>
	<Bindable(True)> _
	Public Overridable Property CustomerHouseholdId() As String
		Get
			Return CStr(Me.Getter("CustomerHouseholdId"))
		End Get
		Set(ByVal Value As String)
			Me.Setter("CustomerHouseholdId", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property MasterCustomerId() As String
		Get
			Return CStr(Me.Getter("MasterCustomerId"))
		End Get
		Set(ByVal Value As String)
			Me.Setter("MasterCustomerId", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property SubCustomerId() As Integer
		Get
			Return CInt(Me.Getter("SubCustomerId"))
		End Get
		Set(ByVal Value As Integer)
			Me.Setter("SubCustomerId", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property BeginDate() As Date
		Get
			Return CDate(Me.Getter("BeginDate"))
		End Get
		Set(ByVal Value As Date)
			Me.Setter("BeginDate", Value)
		End Set
	End Property

	<Bindable(True)> _
	Public Overridable Property EndDate() As Date
		Get
			Return CDate(Me.Getter("EndDate"))
		End Get
		Set(ByVal Value As Date)
			Me.Setter("EndDate", Value)
		End Set
	End Property

	''' <summary>
	''' From ActiveFlag through ConcurrencyId the columns are read-only here; this class offers no
	''' way to set them.
	''' </summary>
	<Bindable(True)> _
	Public Overridable ReadOnly Property ActiveFlag() As Boolean
		Get
			Return CBool(Me.Getter("ActiveFlag"))
		End Get
	End Property

	<Bindable(True)> _
	Public Overridable ReadOnly Property AddedBy() As String
		Get
			Return CStr(Me.Getter("AddedBy"))
		End Get
	End Property

	<Bindable(True)> _
	Public Overridable ReadOnly Property AddedOn() As Date
		Get
			Return CDate(Me.Getter("AddedOn"))
		End Get
	End Property

	<Bindable(True)> _
	Public Overridable ReadOnly Property ChangedBy() As String
		Get
			Return CStr(Me.Getter("ChangedBy"))
		End Get
	End Property

	<Bindable(True)> _
	Public Overridable ReadOnly Property ChangedOn() As Date
		Get
			Return CDate(Me.Getter("ChangedOn"))
		End Get
	End Property

	<Bindable(True)> _
	Public Overridable ReadOnly Property ConcurrencyId() As Long
		Get
			Return CLng(Me.Getter("ConcurrencyId"))
		End Get
	End Property

	<Bindable(True)> _
	Public Overridable Property HouseholdRoleCode() As String
		Get
			Return CStr(Me.Getter("HouseholdRoleCode"))
		End Get
		Set(ByVal Value As String)
			Me.Setter("HouseholdRoleCode", Value)
		End Set
	End Property

	''' <summary>
	''' Returns the related Customer through the same name-keyed Getter, cast with CType.
	''' </summary>
	<Bindable(True)> _
	Public Overridable ReadOnly Property CustomerInfo() As Customer
		Get
			Return CType(Me.Getter("CustomerInfo"), Customer)
		End Get
	End Property

#End Region

#Region "Collections"

#End Region

#Region "PropertyDescriptor Attribute Overrides"

    ''' <summary>
    ''' Builds descriptors for properties marked Bindable(True) and orders them by this list.
    ''' PropertyDescriptorCollection.Sort places listed names first, in list order, so
    ''' HouseholdRoleCode appears right after SubCustomerId even though it is declared later. The
    ''' list covers every Getter-backed property except CustomerInfo.
    ''' </summary>
    Public Shared Overloads Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim propertyNames() As String = {"CustomerHouseholdMemberId", "CustomerHouseholdId", "MasterCustomerId", "SubCustomerId", "HouseholdRoleCode", "BeginDate", "EndDate", "ActiveFlag", "AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", Nothing}
        Dim attributes() As Attribute = {New BindableAttribute(True)}
        Return [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerHouseholdMember)), attributes).Sort(propertyNames)
    End Function

#End Region

End Class
End Namespace
