' Exposes one period of a customer's volunteer service as a typed business object. Its values are
' kept in the BusinessObject base and reached by column name through Getter and Setter, and the
' typed properties convert whatever the base returns. ServiceEndDateString is the exception,
' because it reads a Friend field held on the object itself rather than a column.
' PropertyDescriptors collects the Bindable properties and orders them for display.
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
''' Customer Volunteer Service History
''' </summary>
<Serializable> _
<Description("Customer Volunteer Service History")>
Public Class CustomerVolunteerServiceHistory
    Inherits BusinessObject
    
    ''' <summary>
    ''' One logger serves all instances, and it is used only by the two serialization hooks.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

    Public Sub New()
    End Sub

    ''' <summary>
    ''' No DataRow is passed, so the new object belongs to the collection without row data behind
    ''' it.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    ''' <summary>
    ''' With a row given, the typed getters return that row's values via the base class.
    ''' </summary>
    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' Forwards the serialized state to the base, and this class restores nothing itself.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Names the collection class that the base associates with this object, so it must change
    ''' together with CustomerVolunteerServiceHistories.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            Return GetType(CustomerVolunteerServiceHistories)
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
        ' The cast throws if BusinessContext is not an IBusinessContext, and that would halt
        ' serialization before the base call.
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
        ' Reads no values of its own, matching AddTransientPropertiesForSerialization, which
        ' writes none.
        _logger.Debug(CType(Me.BusinessContext, IBusinessContext), "Executing DeserializeTransientProperties()")
        ' To deserialize properties call:
        '      <<PropertyName>> = DirectCast(Me.DeserializSingleValue(<<PropertyName>>, propertyType), <PropertyType>)
        '
        ' To deserialize member variables call:
        '      <<VariableName>> = Me.DeserializeSingleVariable(variableName, variableType)
        MyBase.DeserializeTransientProperties()
    End Sub

    ''' <summary>
    ''' The field starts as String.Empty rather than Nothing. Friend access lets other code in the
    ''' assembly assign it, and it is not registered as a transient value in
    ''' AddTransientPropertiesForSerialization.
    ''' </summary>
    Friend _ServiceEndDateString As String = String.Empty
    ''' <summary>
    ''' Unlike the other properties, this one does not go through Getter, so it does not follow
    ''' changes made through ServiceEndDate and has no entry in sortKeys.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property ServiceEndDateString() As String
        Get
            Return _ServiceEndDateString
        End Get
    End Property

    ''' <summary>
    ''' CLng gives 0 when the base returns Nothing and throws InvalidCastException on DBNull.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property CustomerVolunteerServiceHistoryId() As Long
        Get
            Return CLng(Me.Getter("CustomerVolunteerServiceHistoryId"))
        End Get
        Set(ByVal value As Long)
            Me.Setter("CustomerVolunteerServiceHistoryId", value)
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
    Public Overridable Property ServiceStartDate() As DateTime
        Get
            Return CDate(Me.Getter("ServiceStartDate"))
        End Get
        Set(ByVal value As DateTime)
            Me.Setter("ServiceStartDate", value)
        End Set
    End Property

    ''' <summary>
    ''' An absent end date cannot come back as null through this DateTime property. It appears as
    ''' DateTime.MinValue when the base returns Nothing, or as an exception when the base returns
    ''' DBNull.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property ServiceEndDate() As DateTime
        Get
            Return CDate(Me.Getter("ServiceEndDate"))
        End Get
        Set(ByVal value As DateTime)
            Me.Setter("ServiceEndDate", value)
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
    ''' AddedBy through ConcurrencyId have only getters, so this class gives callers no way to
    ''' change them.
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
    ''' The code properties from here on are plain strings, and CStr passes a Nothing value through
    ''' as Nothing rather than as an empty string.
    ''' </summary>
    <Bindable(True)> _
    Public Overridable Property VolunteerTypeCode() As String
        Get
            Return CStr(Me.Getter("VolunteerTypeCode"))
        End Get
        Set(ByVal value As String)
            Me.Setter("VolunteerTypeCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property VolunteerClassCode() As String
        Get
            Return CStr(Me.Getter("VolunteerClassCode"))
        End Get
        Set(ByVal value As String)
            Me.Setter("VolunteerClassCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property SecurityLevelCode() As String
        Get
            Return CStr(Me.Getter("SecurityLevelCode"))
        End Get
        Set(ByVal value As String)
            Me.Setter("SecurityLevelCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property VolunteerLevelCode() As String
        Get
            Return CStr(Me.Getter("VolunteerLevelCode"))
        End Get
        Set(ByVal value As String)
            Me.Setter("VolunteerLevelCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property TerminationReasonCode() As String
        Get
            Return CStr(Me.Getter("TerminationReasonCode"))
        End Get
        Set(ByVal value As String)
            Me.Setter("TerminationReasonCode", value)
        End Set
    End Property

    <Bindable(True)> _
    Public Overridable Property VolunteerServiceSourceCode() As String
        Get
            Return CStr(Me.Getter("VolunteerServiceSourceCode"))
        End Get
        Set(ByVal value As String)
            Me.Setter("VolunteerServiceSourceCode", value)
        End Set
    End Property

    ''' <summary>
    ''' Shadows hides the base class's shared method of the same name, so which list a caller gets
    ''' depends on the type the call is made through.
    ''' </summary>
    Public Shared Shadows Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim sortKeys As String() = New String(19) {}
        Dim gatherProperties As Attribute() = New Attribute(0) {}
        ' The display order departs from declaration order: VolunteerTypeCode and
        ' VolunteerClassCode sit at indices 5 and 6, ahead of the service dates at 7 and 8, and
        ' the remaining four codes fill 9 to 12, ahead of Comments at 13.
        sortKeys(0) = "CustomerVolunteerServiceHistoryId"
        sortKeys(1) = "OrganizationId"
        sortKeys(2) = "OrganizationUnitId"
        sortKeys(3) = "MasterCustomerId"
        sortKeys(4) = "SubCustomerId"
        sortKeys(5) = "VolunteerTypeCode"
        sortKeys(6) = "VolunteerClassCode"
        sortKeys(7) = "ServiceStartDate"
        sortKeys(8) = "ServiceEndDate"
        sortKeys(9) = "SecurityLevelCode"
        sortKeys(10) = "VolunteerLevelCode"
        sortKeys(11) = "TerminationReasonCode"
        sortKeys(12) = "VolunteerServiceSourceCode"
        sortKeys(13) = "Comments"
        sortKeys(14) = "AddedBy"
        sortKeys(15) = "AddedOn"
        sortKeys(16) = "ChangedBy"
        sortKeys(17) = "ChangedOn"
        sortKeys(18) = "ConcurrencyId"
        ' This single attribute is the whole attribute set passed to GetProperties below.
        gatherProperties(0) = New BindableAttribute(True)
        ' The descriptors come from the type that GetAPITypeForInterface maps this class to, not
        ' from GetType(CustomerVolunteerServiceHistory) itself.
        Dim allProperties As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerVolunteerServiceHistory)), gatherProperties)
        ' Sort places the 19 named properties first, in key order, and then any other gathered
        ' properties in alphabetical order. For example, if ServiceEndDateString is gathered, it
        ' has no key and would come after ConcurrencyId.
        Return allProperties.Sort(sortKeys)
    End Function
End Class
End Namespace
