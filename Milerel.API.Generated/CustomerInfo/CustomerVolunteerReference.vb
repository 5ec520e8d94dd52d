' Exposes one volunteer reference record as a typed business object. Its values are held in the
' BusinessObject base and are read and written by column name through Getter and Setter. Each
' property converts the stored value with CLng, CInt, CStr, CDate or CType, so a property's
' declared type must match what the base holds under that name. The constructors only forward to
' the base: they attach the object to a collection with or without a DataRow, build it from a
' Schema, or rebuild it from serialized data. PropertyDescriptors gathers the Bindable properties
' and returns them in a fixed display order.
Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Data
Imports Milerel.API.Core
Imports Milerel.Contract.Common
Imports Milerel.Common.Core
Imports Milerel.Logging
Imports Microsoft.VisualBasic

Namespace CustomerInfo
''' <summary>
''' Customer Volunteer Reference
''' </summary>
<Serializable> _
<Description("Customer Volunteer Reference")>
Public Class CustomerVolunteerReference
    Inherits BusinessObject
    
    ''' <summary>
    ''' One logger is shared by every instance of the class, and it is used only to trace the two
    ''' serialization hooks below.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    ''' <summary>
    ''' Relies on the base class's parameterless constructor, so no container, row or schema is set
    ''' here.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Passes Nothing as the row, so the object joins the collection without an existing DataRow
    ''' behind it.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    ''' <summary>
    ''' Binds the object to an existing DataRow in the given collection, and the typed getters then
    ''' return that row's values through the base.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' Has the constructor signature that .NET serialization calls on ISerializable types when it
    ''' rebuilds an object; all state restoration is left to the base.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Names the collection class that the base associates with this object, so it has to stay in
    ''' step if CustomerVolunteerReferences is renamed or replaced.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            Return GetType(CustomerVolunteerReferences)
        End Get
    End Property

    ''' <summary>
    ''' Override to add transient properties to be serialized
    ''' Call Me.AddTransientProperty(<<PropertyName>>) to add your transient properties
    ''' </summary>
    ''' <remarks>
    ''' You must have the <Serializable> attribute decorator on your subclass even if you 
    ''' have overriden this routine and have not added and additional member variables. If your subclass
    ''' does not have member variables, just use the line <Serializable> immedietly above the 
    ''' subclass Class statement.
    ''' </remarks>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' The CType cast throws InvalidCastException if BusinessContext holds an object that is
        ' not an IBusinessContext, and that would stop serialization before the base call runs.
        _logger.Debug(CType(Me.BusinessContext, IBusinessContext), "Executing AddTransientPropertiesForSerialization()")
        ' To add properties call:
        '      Me.AddTransientProperty(<<PropertyName>>)
        '
        ' To add member variables call:
        '      Me.AddTransientVariable("<<VariableName>>", <<VariableName>>) ' where VariableName is a string in quotes and the second reference is the actual member variable name
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' Override to deserialize transient properties serialized by an override to AddTransientPropertiesForSerialization
    ''' </summary>
    ''' <remarks>
    ''' Subclasses must deserialize in the same order as they serialize
    ''' </remarks>
    Protected Overrides Sub DeserializeTransientProperties()
        ' This override reads nothing of its own, which keeps it in step with
        ' AddTransientPropertiesForSerialization, since that override adds nothing either.
        _logger.Debug(CType(Me.BusinessContext, IBusinessContext), "Executing DeserializeTransientProperties()")
        ' To deserialize properties call:
        '      <<PropertyName>> = DirectCast(Me.DeserializSingleValue(<<PropertyName>>, propertyType), <PropertyType>)
        '
        ' To deserialize member variables call:
        '      <<VariableName>> = Me.DeserializeSingleVariable(variableName, variableType)
        MyBase.DeserializeTransientProperties()
    End Sub

    ''' <summary>
    ''' Every typed property carries Bindable(True), which is the attribute that PropertyDescriptors
    ''' passes to GetProperties when it gathers descriptors.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property CustomerVolunteerReferenceId() As Long
        Get
            ' CLng turns a Nothing value into 0 but throws on DBNull, so an unset key column
            ' behaves differently depending on which of the two the base returns.
            Return CLng(Me.Getter("CustomerVolunteerReferenceId"))
        End Get
        Set(ByVal value As Long)
            Me.Setter("CustomerVolunteerReferenceId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrganizationId() As String
        Get
            Return CStr(Me.Getter("OrganizationId"))
        End Get
        Set(ByVal value As String)
            Me.Setter("OrganizationId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property OrganizationUnitId() As String
        Get
            Return CStr(Me.Getter("OrganizationUnitId"))
        End Get
        Set(ByVal value As String)
            Me.Setter("OrganizationUnitId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property MasterCustomerId() As String
        Get
            Return CStr(Me.Getter("MasterCustomerId"))
        End Get
        Set(ByVal value As String)
            Me.Setter("MasterCustomerId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property SubCustomerId() As Integer
        Get
            Return CInt(Me.Getter("SubCustomerId"))
        End Get
        Set(ByVal value As Integer)
            Me.Setter("SubCustomerId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ReferenceMasterCustomerId() As String
        Get
            Return CStr(Me.Getter("ReferenceMasterCustomerId"))
        End Get
        Set(ByVal value As String)
            Me.Setter("ReferenceMasterCustomerId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ReferenceSubCustomerId() As Integer
        Get
            Return CInt(Me.Getter("ReferenceSubCustomerId"))
        End Get
        Set(ByVal value As Integer)
            Me.Setter("ReferenceSubCustomerId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ReferenceLabelName() As String
        Get
            Return CStr(Me.Getter("ReferenceLabelName"))
        End Get
        Set(ByVal value As String)
            Me.Setter("ReferenceLabelName", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ReferencePrimaryPhone() As String
        Get
            Return CStr(Me.Getter("ReferencePrimaryPhone"))
        End Get
        Set(ByVal value As String)
            Me.Setter("ReferencePrimaryPhone", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ReferencePrimaryEmailAddress() As String
        Get
            Return CStr(Me.Getter("ReferencePrimaryEmailAddress"))
        End Get
        Set(ByVal value As String)
            Me.Setter("ReferencePrimaryEmailAddress", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property Comments() As String
        Get
            Return CStr(Me.Getter("Comments"))
        End Get
        Set(ByVal value As String)
            Me.Setter("Comments", value)
        End Set
    End Property

    ''' <summary>
    ''' The audit values from AddedBy through ConcurrencyId have only getters, so this class offers
    ''' callers no way to change them.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CStr(Me.Getter("AddedBy"))
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As DateTime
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
    Public Overridable ReadOnly Property ChangedOn() As DateTime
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

    ''' <summary>
    ''' DateTime cannot be null, so CDate turns a Nothing value into DateTime.MinValue and throws on
    ''' DBNull; the same applies to the contact and status dates below.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property ReferenceReceivedDate() As DateTime
        Get
            Return CDate(Me.Getter("ReferenceReceivedDate"))
        End Get
        Set(ByVal value As DateTime)
            Me.Setter("ReferenceReceivedDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ReferenceContactDate() As DateTime
        Get
            Return CDate(Me.Getter("ReferenceContactDate"))
        End Get
        Set(ByVal value As DateTime)
            Me.Setter("ReferenceContactDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ReferenceStatusDate() As DateTime
        Get
            Return CDate(Me.Getter("ReferenceStatusDate"))
        End Get
        Set(ByVal value As DateTime)
            Me.Setter("ReferenceStatusDate", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property AssignedToUserId() As String
        Get
            Return CStr(Me.Getter("AssignedToUserId"))
        End Get
        Set(ByVal value As String)
            Me.Setter("AssignedToUserId", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ContactMethodCode() As String
        Get
            Return CStr(Me.Getter("ContactMethodCode"))
        End Get
        Set(ByVal value As String)
            Me.Setter("ContactMethodCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property ReferenceStatusCode() As String
        Get
            Return CStr(Me.Getter("ReferenceStatusCode"))
        End Get
        Set(ByVal value As String)
            Me.Setter("ReferenceStatusCode", value)
        End Set
    End Property

    ''' <summary>
    ''' CType to a class type passes Nothing through unchanged and throws InvalidCastException if
    ''' the base returns an object of any other type.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property AssignedUserInfo() As PersonaSecurityInfo.PersonaSecurityUser
        Get
            Return CType(Me.Getter("AssignedUserInfo"), PersonaSecurityInfo.PersonaSecurityUser)
        End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property ReferenceCustomerInfo() As Customer
        Get
            Return CType(Me.Getter("ReferenceCustomerInfo"), Customer)
        End Get
    End Property

    ''' <summary>
    ''' Shadows hides the base class's shared method of the same name, so callers get this ordered
    ''' list only when they call it through this type.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim sortKeys As String() = New String(22) {}
        Dim gatherProperties As Attribute() = New Attribute(0) {}
        ' The keys set a display order that differs from declaration order: ContactMethodCode sits
        ' at index 17, between ReferenceReceivedDate and ReferenceContactDate, and
        ' ReferenceStatusCode sits at 19, before ReferenceStatusDate.
        sortKeys(0) = "CustomerVolunteerReferenceId"
        sortKeys(1) = "OrganizationId"
        sortKeys(2) = "OrganizationUnitId"
        sortKeys(3) = "MasterCustomerId"
        sortKeys(4) = "SubCustomerId"
        sortKeys(5) = "ReferenceMasterCustomerId"
        sortKeys(6) = "ReferenceSubCustomerId"
        sortKeys(7) = "ReferenceLabelName"
        sortKeys(8) = "ReferencePrimaryPhone"
        sortKeys(9) = "ReferencePrimaryEmailAddress"
        sortKeys(10) = "Comments"
        sortKeys(11) = "AddedBy"
        sortKeys(12) = "AddedOn"
        sortKeys(13) = "ChangedBy"
        sortKeys(14) = "ChangedOn"
        sortKeys(15) = "ConcurrencyId"
        sortKeys(16) = "ReferenceReceivedDate"
        sortKeys(17) = "ContactMethodCode"
        sortKeys(18) = "ReferenceContactDate"
        sortKeys(19) = "ReferenceStatusCode"
        sortKeys(20) = "ReferenceStatusDate"
        sortKeys(21) = "AssignedToUserId"
        ' This single attribute is the whole attribute set handed to GetProperties on the next
        ' line.
        gatherProperties(0) = New BindableAttribute(True)
        ' The descriptors are read from the type that GetAPITypeForInterface returns for this
        ' class, not from GetType(CustomerVolunteerReference) directly.
        Dim allProperties As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerVolunteerReference)), gatherProperties)
        ' PropertyDescriptorCollection.Sort puts the named properties first, in key order, and the
        ' rest after them in the default alphabetical order. For example, if AssignedUserInfo and
        ' ReferenceCustomerInfo are gathered, they have no key and so follow AssignedToUserId
        ' alphabetically. Sort returns a new collection.
        Return allProperties.Sort(sortKeys)
    End Function
End Class
End Namespace
