' Wraps one customer demographic record as a business object. It holds identifiers, a demographic
' code and subcode, two user dates, a user number, comments and read-only audit values, all kept
' by the base and accessed by name through Getter and Setter. It adds one value kept outside that
' store, SelectConnectionForWalker. The two transient-property overrides write that value to
' TransientPropertyList and read it back, so it survives serialization. PropertyDescriptors
' returns the Bindable properties in a fixed order.
Imports System.ComponentModel
Imports Milerel.Logging
Imports System.Runtime.Serialization

Namespace CustomerInfo
<Serializable(), Description("Customer Demographic")>  _
Public Class CustomerDemographic
	Inherits Milerel.API.Core.BusinessObject

    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' Plain field backing SelectConnectionForWalker; because it is Friend, code elsewhere in the
    ''' assembly can set it without going through the property. It is not in the Getter/Setter
    ''' store, so only the transient list carries it across serialization.
    ''' </summary>
    Friend _SelectConnectionForWalker As Boolean

    Public Sub New ()
		MyBase.New
	End Sub
	
    Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection) 
		MyBase.New(Container, Nothing)
	End Sub 

    Public Sub New(Container As Milerel.API.Core.BusinessObjectCollection,Row As System.Data.DataRow) 
		MyBase.New(Container, Row)
	End Sub

	Public Sub New(Schema As Milerel.API.Core.Schema)
		MyBase.New(Schema)
	End Sub

	Public Sub New(info As SerializationInfo, context As StreamingContext)
		MyBase.New(info, context)
	End Sub

	Public Overrides ReadOnly Property ContainerType() As Type
		Get
			Return GetType(CustomerDemographics)
		End Get
	End Property

    Protected Overrides Sub AddTransientPropertiesForSerialization()

        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

        MyBase.AddTransientPropertiesForSerialization()

        ' Upserts rather than calling Add on a key already present, so a repeated call overwrites
        ' the existing entry. It runs after the base call has done its own work.
        If TransientPropertyList.ContainsKey("SelectConnectionForWalker") Then
            TransientPropertyList.Item("SelectConnectionForWalker") = SelectConnectionForWalker
        Else
            TransientPropertyList.Add("SelectConnectionForWalker", SelectConnectionForWalker)
        End If
    End Sub

    Protected Overrides Sub DeserializeTransientProperties()

        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

        MyBase.DeserializeTransientProperties()

        ' Reads back the entry stored under the same key string as above, so the two keys must
        ' stay identical. CType converts the Object to Boolean, and a Nothing entry would give
        ' False.
        SelectConnectionForWalker = CType(TransientPropertyList.Item("SelectConnectionForWalker"),Boolean)
    End Sub

	''' <summary>
	''' Bindable, but not in the Unsorted list of PropertyDescriptors, so after sorting it follows
	''' all the listed names in default order.
	''' </summary>
	<Bindable(True)>
	Public Overridable Property SelectConnectionForWalker() As Boolean
		Get
			Return _SelectConnectionForWalker
		End Get
		Set
			_SelectConnectionForWalker = Value
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property CustomerDemographicId() As Long
		Get
			' If Getter returns Nothing, CType gives 0 here. The same holds for SubCustomerId and
			' UserN1, while unset UserD1 and UserD2 read as DateTime.MinValue.
			Return CType(Me.Getter("CustomerDemographicId"), Long)
		End Get
		Set

			Me.Setter("CustomerDemographicId", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property MasterCustomerId() As String
		Get
			Return CType(Me.Getter("MasterCustomerId"), String)
		End Get
		Set

			Me.Setter("MasterCustomerId", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property SubCustomerId() As Integer
		Get
			Return CType(Me.Getter("SubCustomerId"), Integer)
		End Get
		Set

			Me.Setter("SubCustomerId", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property UserD1() As DateTime
		Get
			Return CType(Me.Getter("UserD1"), DateTime)
		End Get
		Set

			Me.Setter("UserD1", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property UserD2() As DateTime
		Get
			Return CType(Me.Getter("UserD2"), DateTime)
		End Get
		Set

			Me.Setter("UserD2", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property UserN1() As Long
		Get
			Return CType(Me.Getter("UserN1"), Long)
		End Get
		Set

			Me.Setter("UserN1", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property Comments() As String
		Get
			Return CType(Me.Getter("Comments"), String)
		End Get
		Set

			Me.Setter("Comments", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable ReadOnly Property AddedBy() As String
		Get
			Return CType(Me.Getter("AddedBy"), String)
		End Get
	End Property
	<Bindable(True)>
	Public Overridable ReadOnly Property AddedOn() As DateTime
		Get
			Return CType(Me.Getter("AddedOn"), DateTime)
		End Get
	End Property
	<Bindable(True)>
	Public Overridable ReadOnly Property ChangedBy() As String
		Get
			Return CType(Me.Getter("ChangedBy"), String)
		End Get
	End Property
	<Bindable(True)>
	Public Overridable ReadOnly Property ChangedOn() As DateTime
		Get
			Return CType(Me.Getter("ChangedOn"), DateTime)
		End Get
	End Property
	<Bindable(True)>
	Public Overridable ReadOnly Property ConcurrencyId() As Long
		Get
			Return CType(Me.Getter("ConcurrencyId"), Long)
		End Get
	End Property
	''' <summary>
	''' Declared after the audit values but placed at indices 3 and 4 in PropertyDescriptors, so the
	''' binding order comes from the Unsorted list, not from declaration order.
	''' </summary>
	<Bindable(True)>
	Public Overridable Property DemographicCode() As String
		Get
			Return CType(Me.Getter("DemographicCode"), String)
		End Get
		Set

			Me.Setter("DemographicCode", Value)
		End Set
	End Property
	<Bindable(True)>
	Public Overridable Property DemographicSubcode() As String
		Get
			Return CType(Me.Getter("DemographicSubcode"), String)
		End Get
		Set

			Me.Setter("DemographicSubcode", Value)
		End Set
	End Property
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        ' Upper bound 14 gives 15 slots; indices 0 to 13 are filled and slot 14 stays Nothing.
        Dim Unsorted(14) As String
        Dim sorted As PropertyDescriptorCollection
        Dim Attributes(0) As Attribute

        Unsorted(0) = "CustomerDemographicId"
        Unsorted(1) = "MasterCustomerId"
        Unsorted(2) = "SubCustomerId"
        Unsorted(3) = "DemographicCode"
        Unsorted(4) = "DemographicSubcode"
        Unsorted(5) = "UserD1"
        Unsorted(6) = "UserD2"
        Unsorted(7) = "UserN1"
        Unsorted(8) = "Comments"
        Unsorted(9) = "AddedBy"
        Unsorted(10) = "AddedOn"
        Unsorted(11) = "ChangedBy"
        Unsorted(12) = "ChangedOn"
        Unsorted(13) = "ConcurrencyId"
        Attributes(0) = New BindableAttribute(True) 'Adds the Bindable Attribute to the Property - so it can be mapped via the Designer.
        sorted = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(CustomerDemographic)), Attributes)  'Gathers all of the Properties marked as Bindable for this API Object.

        ' Sort puts the fourteen listed names first in array order, then appends any other
        ' Bindable descriptor, such as SelectConnectionForWalker, in default order.
        Return sorted.Sort(unsorted)

    End Function
End Class
End Namespace
