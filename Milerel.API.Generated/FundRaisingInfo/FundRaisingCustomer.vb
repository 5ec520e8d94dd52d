' Defines a serializable fundraising customer business object built the same way as the credit
' object. Each of its 30 typed properties reads and writes a named value through the base
' BusinessObject's Getter and Setter, and the constructors simply forward to the base.
' Serialization hooks log through a shared logger before deferring to the base.
' PropertyDescriptors lists the 30 property names alphabetically and uses that list to order the
' bindable descriptors obtained from the application type cache.
Imports System.Data
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.Common.Core

Imports Milerel.Logging

Namespace FundRaisingInfo

''' <summary>
''' The Description attribute gives component-model consumers the label "Fundraising Customer".
''' Serializable pairs with the SerializationInfo constructor below.
''' </summary>
<Serializable()> _
<System.ComponentModel.Description("Fundraising Customer")> _
Public Class FundRaisingCustomer

    Inherits Milerel.API.Core.BusinessObject

    ''' <summary>
    ''' One logger is shared by all instances of this class. It is used only by the two
    ''' serialization hooks.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' All initialisation is left to the base. Properties return whatever the base Getter yields
    ''' until they are set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Passing Nothing for the row attaches the object to the collection with no row data supplied
    ''' by this call.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    ''' <summary>
    ''' Wraps an existing DataRow. The property getters below then read through the base, which
    ''' received that row.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    ''' <summary>
    ''' Schema-only construction, with no container and no row.
    ''' </summary>
    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' This is the signature .NET custom deserialization uses. It forwards info and context to the
    ''' base without change.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Pairs this type with FundRaisingCustomers. A rename of that collection class must be
    ''' mirrored here.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            Return GetType(FundRaisingCustomers)
        End Get
    End Property

    ''' <summary>
    ''' Logs against BusinessContext before the base call, so the entry is recorded even if the base
    ''' throws. No extra transient values are added by this class.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' The counterpart hook: it logs, then leaves all restoring to the base.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

#Region " Bindable and browseable Properties "

    ''' <summary>
    ''' Each getter converts the value stored under its string key with CType, and each setter
    ''' stores the new value under the same key. The key text must match the property name exactly,
    ''' because PropertyDescriptors sorts by those strings.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Overridable Property AccountManager() As String
        Get
            Return CType(MyBase.Getter("AccountManager"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("AccountManager", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property AcknowledgementName() As String
        Get
            Return CType(MyBase.Getter("AcknowledgementName"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("AcknowledgementName", Value)
        End Set
    End Property


    ''' <summary>
    ''' AddedBy, AddedOn, ChangedBy, ChangedOn, ConcurrencyId and FundRaisingMatchingFlag have
    ''' getters only, so callers of this class cannot assign them.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Overridable ReadOnly Property AddedBy() As String
        Get
            Return CType(MyBase.Getter("AddedBy"), String)
        End Get
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable ReadOnly Property AddedOn() As DateTime
        Get
            Return CType(MyBase.Getter("AddedOn"), DateTime)
        End Get
    End Property


    ''' <summary>
    ''' VB conversion rules apply: a stored 0 reads as False, any other number as True, and Nothing
    ''' as False.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Overridable Property AnonymousFlag() As Boolean
        Get
            Return CType(MyBase.Getter("AnonymousFlag"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Setter("AnonymousFlag", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CType(MyBase.Getter("ChangedBy"), String)
        End Get
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable ReadOnly Property ChangedOn() As DateTime
        Get
            Return CType(MyBase.Getter("ChangedOn"), DateTime)
        End Get
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property ChildrenNames() As String
        Get
            Return CType(MyBase.Getter("ChildrenNames"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("ChildrenNames", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property Comments() As String
        Get
            Return CType(MyBase.Getter("Comments"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("Comments", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Return CType(MyBase.Getter("ConcurrencyId"), Long)
        End Get
    End Property


    ''' <summary>
    ''' A Nothing value reads as the default DateTime rather than raising an error.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Overridable Property ExternalWealthDate() As DateTime
        Get
            Return CType(MyBase.Getter("ExternalWealthDate"), DateTime)
        End Get
        Set(ByVal Value As DateTime)
            MyBase.Setter("ExternalWealthDate", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property FoundationFlag() As Boolean
        Get
            Return CType(MyBase.Getter("FoundationFlag"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Setter("FoundationFlag", Value)
        End Set
    End Property


    ''' <summary>
    ''' The flag is read-only while the matching limit and percent beside it have setters, so code
    ''' using this class can change the amounts but not the flag.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Overridable ReadOnly Property FundRaisingMatchingFlag() As Boolean
        Get
            Return CType(MyBase.Getter("FundRaisingMatchingFlag"), Boolean)
        End Get
    End Property


    ''' <summary>
    ''' Decimal reads turn Nothing into 0D. Writes pass straight to Setter with no range or sign
    ''' check.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Overridable Property FundRaisingMatchingLimit() As Decimal
        Get
            Return CType(MyBase.Getter("FundRaisingMatchingLimit"), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            MyBase.Setter("FundRaisingMatchingLimit", Value)
        End Set
    End Property


    ''' <summary>
    ''' No bound is enforced here, so any Decimal, including a negative one or one above 100, goes
    ''' to Setter unchanged.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Overridable Property FundRaisingMatchingPercent() As Decimal
        Get
            Return CType(MyBase.Getter("FundRaisingMatchingPercent"), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            MyBase.Setter("FundRaisingMatchingPercent", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property FundRaisingYearlyMatchingLimit() As Decimal
        Get
            Return CType(MyBase.Getter("FundRaisingYearlyMatchingLimit"), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            MyBase.Setter("FundRaisingYearlyMatchingLimit", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property IncomeUpdateDate() As DateTime
        Get
            Return CType(MyBase.Getter("IncomeUpdateDate"), DateTime)
        End Get
        Set(ByVal Value As DateTime)
            MyBase.Setter("IncomeUpdateDate", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property MasterCustomerId() As String
        Get
            Return CType(MyBase.Getter("MasterCustomerId"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("MasterCustomerId", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property OrganizationId() As String
        Get
            Return CType(MyBase.Getter("OrganizationId"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("OrganizationId", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property OrganizationUnitId() As String
        Get
            Return CType(MyBase.Getter("OrganizationUnitId"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("OrganizationUnitId", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property SpouseBirthday() As DateTime
        Get
            Return CType(MyBase.Getter("SpouseBirthday"), DateTime)
        End Get
        Set(ByVal Value As DateTime)
            MyBase.Setter("SpouseBirthday", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property SpouseName() As String
        Get
            Return CType(MyBase.Getter("SpouseName"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("SpouseName", Value)
        End Set
    End Property


    ''' <summary>
    ''' Integer conversion rounds to even: a stored 4.5 reads as 4, and a stored 5.5 reads as 6.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Overridable Property SubCustomerId() As Integer
        Get
            Return CType(MyBase.Getter("SubCustomerId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Setter("SubCustomerId", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property YearlyGivingEstimate() As Decimal
        Get
            Return CType(MyBase.Getter("YearlyGivingEstimate"), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            MyBase.Setter("YearlyGivingEstimate", Value)
        End Set
    End Property


    ''' <summary>
    ''' These code properties are declared last, yet PropertyDescriptors places them alphabetically,
    ''' so they appear among the other properties rather than after them.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Overridable Property DonorClassCode() As String
        Get
            Return CType(MyBase.Getter("DonorClassCode"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("DonorClassCode", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property DonorGivingClassCode() As String
        Get
            Return CType(MyBase.Getter("DonorGivingClassCode"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("DonorGivingClassCode", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property DonorGivingStatusCode() As String
        Get
            Return CType(MyBase.Getter("DonorGivingStatusCode"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("DonorGivingStatusCode", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property ExternalWealthCode() As String
        Get
            Return CType(MyBase.Getter("ExternalWealthCode"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("ExternalWealthCode", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property IncomeRangeCode() As String
        Get
            Return CType(MyBase.Getter("IncomeRangeCode"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("IncomeRangeCode", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property IncomeSourceCode() As String
        Get
            Return CType(MyBase.Getter("IncomeSourceCode"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("IncomeSourceCode", Value)
        End Set
    End Property


#End Region

#Region " IBrowsable Properties "

    ''' <summary>
    ''' Returns the bindable descriptors in a fixed order, rebuilt on every call.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

        ' Dim ar(30) makes 31 slots, numbered 0 to 30. The 30 names fill 0 to 29, so slot 30 stays
        ' Nothing. One added name still fits, but a second would index 31 and throw
        ' IndexOutOfRangeException unless this bound is raised.
        Const MAX_BROWSABLE_FIELD As Integer = 30

        Dim _props As System.ComponentModel.PropertyDescriptorCollection
        Dim ar(MAX_BROWSABLE_FIELD) As [String]
        ' Restricts the requested descriptors to properties marked Bindable(True), which every
        ' property here carries.
        Dim arTypeBindable As System.Attribute() = {New System.ComponentModel.BindableAttribute(True)}
        Dim _count As Integer = 0

        ' Min(Interlocked.Increment(_count), _count - 1) yields the value _count had before the
        ' increment. From 0, Increment returns 1 and _count - 1 is 0, so this name goes to ar(0),
        ' and the next line writes ar(1).
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "AccountManager"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "AcknowledgementName"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "AddedBy"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "AddedOn"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "AnonymousFlag"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "ChangedBy"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "ChangedOn"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "ChildrenNames"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "Comments"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "ConcurrencyId"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "DonorClassCode"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "DonorGivingClassCode"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "DonorGivingStatusCode"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "ExternalWealthCode"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "ExternalWealthDate"
        ' Keep entries alphabetical: Sort uses this array order as given, so any name inserted out
        ' of sequence would show at that position.
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "FoundationFlag"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "FundRaisingMatchingFlag"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "FundRaisingMatchingLimit"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "FundRaisingMatchingPercent"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "FundRaisingYearlyMatchingLimit"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "IncomeRangeCode"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "IncomeSourceCode"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "IncomeUpdateDate"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "MasterCustomerId"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "OrganizationId"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "OrganizationUnitId"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "SpouseBirthday"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "SpouseName"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "SubCustomerId"
        ' The last name fills slot 29, which leaves _count at 30.
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "YearlyGivingEstimate"

        ' Gets the bindable properties from the application type cache for the type that
        ' GetAPITypeForInterface maps FundRaisingCustomer to.
        _props = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(FundRaisingCustomer)), arTypeBindable)
        ' Sort returns a new collection with the named descriptors first, in array order, and any
        ' others after them in default name order. The collection in _props is left unchanged.
        Return _props.Sort(ar)

    End Function

#End Region

End Class

End Namespace
