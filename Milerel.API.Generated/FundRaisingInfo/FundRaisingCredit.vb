' Defines a serializable fundraising credit business object. Each of its 38 typed properties reads
' and writes a named value through the base BusinessObject's Getter and Setter, so the class holds
' no field data of its own apart from a shared logger. The constructors only forward to the base:
' bare, with a schema, with a containing collection and an optional DataRow, or from serialization
' data. The two serialization hooks log and then defer to the base. The shared PropertyDescriptors
' function builds an alphabetical list of the same property names and uses it to order the
' bindable descriptors returned by the application type cache.
Imports System.Data
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Contract
Imports Milerel.Common.Core

Imports Milerel.Logging

Namespace FundRaisingInfo

''' <summary>
''' The Description attribute gives component-model consumers the label "Fundraising Credit".
''' Serializable lets .NET serialization carry the object, together with the constructor that takes
''' SerializationInfo.
''' </summary>
<Serializable()> _
<System.ComponentModel.Description("Fundraising Credit")> _
Public Class FundRaisingCredit

    Inherits Milerel.API.Core.BusinessObject

    ''' <summary>
    ''' One logger is created when the class is first used and shared by every instance. Only the
    ''' two serialization hooks below use it.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' All setup is left to the base parameterless constructor. Nothing is assigned here, so each
    ''' property returns whatever the base Getter yields until it is set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Passes Nothing as the row, so this call attaches the object to the collection without any
    ''' backing row data.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    ''' <summary>
    ''' Hands the existing DataRow and its collection to the base unchanged. From then on, the typed
    ''' properties below read through the base.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
        MyBase.New(Container, Row)
    End Sub

    ''' <summary>
    ''' Builds the object from a Schema alone, with no container and no row.
    ''' </summary>
    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' This constructor has the signature .NET custom deserialization uses. It passes info and
    ''' context to the base untouched.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    ''' <summary>
    ''' Returns FundRaisingCredits as the collection type paired with this object type. If that
    ''' collection class is renamed, this GetType has to follow or the code will not compile.
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As Type
        Get
            Return GetType(FundRaisingCredits)
        End Get
    End Property

    ''' <summary>
    ''' Logs entry against the current BusinessContext before calling the base, so the debug line is
    ''' written even if the base call throws. No transient properties of this class are added, so
    ''' the base set is used as is.
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' Mirrors the hook above: it logs first, then lets the base restore transient values, and
    ''' restores nothing specific to this class.
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

#Region " Bindable and browseable Properties "

    ''' <summary>
    ''' Every property below follows one pattern: the getter fetches the value stored under a string
    ''' key and converts it with CType, and the setter stores the new value under the same key. Each
    ''' key must be spelled exactly like the property name, because PropertyDescriptors orders
    ''' descriptors by these same strings. For DateTime, CType on an Object goes through the VB
    ''' runtime, so a Nothing value reads as the default DateTime instead of throwing.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Overridable Property AckLetterPrintDate() As DateTime
        Get
            Return CType(MyBase.Getter("AckLetterPrintDate"), DateTime)
        End Get
        Set(ByVal Value As DateTime)
            MyBase.Setter("AckLetterPrintDate", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property AckStandardLetterId() As String
        Get
            Return CType(MyBase.Getter("AckStandardLetterId"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("AckStandardLetterId", Value)
        End Set
    End Property


    ''' <summary>
    ''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have getters only, so callers of
    ''' this class can read them but cannot assign them.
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


    <System.ComponentModel.Bindable(True)> _
    Overridable Property Appeal() As String
        Get
            Return CType(MyBase.Getter("Appeal"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("Appeal", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property Campaign() As String
        Get
            Return CType(MyBase.Getter("Campaign"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("Campaign", Value)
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
    Overridable Property Comments() As String
        Get
            Return CType(MyBase.Getter("Comments"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("Comments", Value)
        End Set
    End Property


    ''' <summary>
    ''' CType from Object converts other numeric types to Long, so a stored Integer 7 reads as 7L
    ''' and a Nothing value reads as 0.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            Return CType(MyBase.Getter("ConcurrencyId"), Long)
        End Get
    End Property


    ''' <summary>
    ''' A Double stored under this key is converted to Decimal by the VB runtime, and Nothing reads
    ''' as 0D. No sign or range check is made on either the read or the write.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Overridable Property CreditAmount() As Decimal
        Get
            Return CType(MyBase.Getter("CreditAmount"), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            MyBase.Setter("CreditAmount", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property Description() As String
        Get
            Return CType(MyBase.Getter("Description"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("Description", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property DonorName() As String
        Get
            Return CType(MyBase.Getter("DonorName"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("DonorName", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property Fund() As String
        Get
            Return CType(MyBase.Getter("Fund"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("Fund", Value)
        End Set
    End Property


    ''' <summary>
    ''' Unlike ConcurrencyId, this identifier has a setter, so callers can assign it directly.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Overridable Property FundRaisingCreditId() As Long
        Get
            Return CType(MyBase.Getter("FundRaisingCreditId"), Long)
        End Get
        Set(ByVal Value As Long)
            MyBase.Setter("FundRaisingCreditId", Value)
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


    ''' <summary>
    ''' Integer properties convert through the VB runtime, which rounds fractional numbers to even.
    ''' A stored 2.5 reads as 2, and a stored 3.5 reads as 4.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Overridable Property OrderLineNumber() As Integer
        Get
            Return CType(MyBase.Getter("OrderLineNumber"), Integer)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Setter("OrderLineNumber", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property OrderNumber() As String
        Get
            Return CType(MyBase.Getter("OrderNumber"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("OrderNumber", Value)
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
    Overridable Property ParentProduct() As String
        Get
            Return CType(MyBase.Getter("ParentProduct"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("ParentProduct", Value)
        End Set
    End Property


    ''' <summary>
    ''' Boolean flags convert by VB rules: a stored numeric 0 reads as False, any other number reads
    ''' as True, and Nothing reads as False.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Overridable Property PaymentBasedFlag() As Boolean
        Get
            Return CType(MyBase.Getter("PaymentBasedFlag"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Setter("PaymentBasedFlag", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property ProductCode() As String
        Get
            Return CType(MyBase.Getter("ProductCode"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("ProductCode", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property ProductId() As Long
        Get
            Return CType(MyBase.Getter("ProductId"), Long)
        End Get
        Set(ByVal Value As Long)
            MyBase.Setter("ProductId", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property ProductTypeCode() As String
        Get
            Return CType(MyBase.Getter("ProductTypeCode"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("ProductTypeCode", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property SoftCreditFlag() As Boolean
        Get
            Return CType(MyBase.Getter("SoftCreditFlag"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            MyBase.Setter("SoftCreditFlag", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property SolicitorMasterCustomer() As String
        Get
            Return CType(MyBase.Getter("SolicitorMasterCustomer"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("SolicitorMasterCustomer", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property SolicitorSubCustomer() As Integer
        Get
            Return CType(MyBase.Getter("SolicitorSubCustomer"), Integer)
        End Get
        Set(ByVal Value As Integer)
            MyBase.Setter("SolicitorSubCustomer", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property SolicitorTeam() As String
        Get
            Return CType(MyBase.Getter("SolicitorTeam"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("SolicitorTeam", Value)
        End Set
    End Property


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
    Overridable Property TransactionDate() As DateTime
        Get
            Return CType(MyBase.Getter("TransactionDate"), DateTime)
        End Get
        Set(ByVal Value As DateTime)
            MyBase.Setter("TransactionDate", Value)
        End Set
    End Property


    ''' <summary>
    ''' The code properties from here on are declared after the others, but PropertyDescriptors puts
    ''' them in alphabetical position, so declaration order does not affect display order.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Overridable Property AckLetterCode() As String
        Get
            Return CType(MyBase.Getter("AckLetterCode"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("AckLetterCode", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property AckLetterSignorCode() As String
        Get
            Return CType(MyBase.Getter("AckLetterSignorCode"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("AckLetterSignorCode", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property AppealActivityCode() As String
        Get
            Return CType(MyBase.Getter("AppealActivityCode"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("AppealActivityCode", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property CreditRoleCode() As String
        Get
            Return CType(MyBase.Getter("CreditRoleCode"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("CreditRoleCode", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property CreditTypeCode() As String
        Get
            Return CType(MyBase.Getter("CreditTypeCode"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("CreditTypeCode", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property RecordTypeCode() As String
        Get
            Return CType(MyBase.Getter("RecordTypeCode"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("RecordTypeCode", Value)
        End Set
    End Property


    <System.ComponentModel.Bindable(True)> _
    Overridable Property SalutationTypeCode() As String
        Get
            Return CType(MyBase.Getter("SalutationTypeCode"), String)
        End Get
        Set(ByVal Value As String)
            MyBase.Setter("SalutationTypeCode", Value)
        End Set
    End Property


#End Region

#Region " IBrowsable Properties "

    ''' <summary>
    ''' Builds a fresh, ordered descriptor collection on every call. Nothing is cached here.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

        ' This is the array's upper bound. In VB, Dim ar(38) creates 39 slots numbered 0 to 38,
        ' and the 38 names below fill slots 0 to 37, leaving slot 38 as Nothing. One more name
        ' would still fit in slot 38, but a second extra name would index 39 and throw
        ' IndexOutOfRangeException.
        Const MAX_BROWSABLE_FIELD As Integer = 38

        Dim _props As System.ComponentModel.PropertyDescriptorCollection
        Dim ar(MAX_BROWSABLE_FIELD) As [String]
        ' This filter is passed to GetProperties so that only properties marked Bindable(True) are
        ' requested. Every property of this class carries that attribute.
        Dim arTypeBindable As System.Attribute() = {New System.ComponentModel.BindableAttribute(True)}
        ' This slot counter starts at 0, so the first name lands in ar(0).
        Dim _count As Integer = 0

        ' The index expression acts as a post-increment. Interlocked.Increment raises _count and
        ' returns the new value, then _count - 1 is evaluated with the raised value, and Min picks
        ' the smaller. Trace: with _count at 0, Increment returns 1 and _count - 1 gives 0, so
        ' Min(1, 0) = 0 and the name goes to ar(0). Arguments are evaluated left to right, so
        ' swapping them would give -1 on the first line and throw.
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "AckLetterCode"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "AckLetterPrintDate"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "AckLetterSignorCode"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "AckStandardLetterId"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "AddedBy"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "AddedOn"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "Appeal"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "AppealActivityCode"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "Campaign"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "ChangedBy"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "ChangedOn"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "Comments"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "ConcurrencyId"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "CreditAmount"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "CreditRoleCode"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "CreditTypeCode"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "Description"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "DonorName"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "Fund"
        ' The names stay in alphabetical order. Sort applies this array's order first, so a new
        ' name inserted out of order would appear at that position in the result.
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "FundRaisingCreditId"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "MasterCustomerId"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "OrderLineNumber"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "OrderNumber"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "OrganizationId"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "OrganizationUnitId"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "ParentProduct"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "PaymentBasedFlag"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "ProductCode"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "ProductId"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "ProductTypeCode"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "RecordTypeCode"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "SalutationTypeCode"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "SoftCreditFlag"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "SolicitorMasterCustomer"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "SolicitorSubCustomer"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "SolicitorTeam"
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "SubCustomerId"
        ' The last name fills slot 37, which leaves _count at 38.
        ar(System.Math.Min(System.Threading.Interlocked.Increment(_count), _count - 1)) = "TransactionDate"

        ' Asks the application's type cache for the bindable properties of whatever type
        ' GetAPITypeForInterface returns for FundRaisingCredit.
        _props = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(FundRaisingCredit)), arTypeBindable)
        ' PropertyDescriptorCollection.Sort returns a new collection: descriptors named in ar come
        ' first, in array order, followed by any remaining ones in default name order. The
        ' collection in _props is left unchanged.
        Return _props.Sort(ar)

    End Function

#End Region

End Class

End Namespace
