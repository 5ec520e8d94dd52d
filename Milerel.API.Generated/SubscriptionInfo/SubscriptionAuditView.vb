' Exposes one subscription audit record as a read-only business object. Each data property fetches
' its value from the inherited store through Getter, using a literal key, and casts the result to
' the declared type. The constructors only forward to BusinessObject, so the base alone decides
' how the object is bound to a collection, a DataRow, a Schema or serialized data. The two
' serialization hooks write a trace line and defer to the base, adding no state of their own.
' PropertyDescriptors gives binding code the Bindable properties in the order fixed by its name
' array, which must match the property names exactly.
Imports System
Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Milerel.Logging

Namespace SubscriptionInfo
    ''' <summary>
    ''' Serializable marks the type for runtime serialization, and the Description text is the
    ''' display name that designers and binding tools can show for the type.
    ''' </summary>
    <Serializable(), ComponentModel.Description("Subscription Audit View")>
    Public Class SubscriptionAuditView
        Inherits BusinessObject

        ''' <summary>
        ''' Logger instance for SubscriptionAuditView
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Attaches the object to a collection without a row, since Nothing is passed for the
        ''' DataRow; this matches calling the two-argument overload with no row.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Binds the object to an existing DataRow of the given collection; the Getter calls below
        ''' read whatever the base holds for that binding.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Serialization constructor that hands info and context straight to the base, so any
        ''' restored state comes only from what the base reads; this class has nothing of its own to
        ''' restore.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Names the collection type that holds these objects; if SubscriptionAuditViewList is
        ''' renamed or replaced, this must change with it.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(SubscriptionAuditViewList)
            End Get
        End Property

        ''' <summary>
        ''' Logs first and then runs the base step, so the trace line is written even if the base
        ''' call throws; this class adds no transient values.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()

        End Sub

        ''' <summary>
        ''' Read-side mirror of the hook above: it logs, then lets the base restore transient
        ''' values. Any transient field later added to this class must be handled in both hooks.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()

        End Sub

#Region "Business Properties and Methods"

        ''' <summary>
        ''' Read-only, as is every data property in this class: there is no Setter call anywhere.
        ''' The lookup key is a literal string, so renaming the property alone leaves the key and
        ''' the matching PropertyDescriptors entry out of step.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property Address1 As System.String
            Get
                Return CType(Getter("Address1"), System.String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property Address2 As System.String
            Get
                Return CType(Getter("Address2"), System.String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property Address3 As System.String
            Get
                Return CType(Getter("Address3"), System.String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property Address4 As System.String
            Get
                Return CType(Getter("Address4"), System.String)
            End Get
        End Property

        ''' <summary>
        ''' If Getter yields Nothing, CType returns DateTime.MinValue rather than failing. Callers
        ''' therefore cannot tell a missing date from that value; the same holds for the other
        ''' DateTime properties here.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property AuditedIssueDate As System.DateTime
            Get
                Return CType(Getter("AuditedIssueDate"), System.DateTime)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property AuditedIssueNumber As System.String
            Get
                Return CType(Getter("AuditedIssueNumber"), System.String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property City As System.String
            Get
                Return CType(Getter("City"), System.String)
            End Get
        End Property

        ''' <summary>
        ''' Held as String, as are NoOfIssues and OrderPrice, so callers must parse it before
        ''' arithmetic, and sorting on it compares text: for example "10" against "9" compares the
        ''' characters "1" and "9", not the numbers 10 and 9.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property Copies As System.String
            Get
                Return CType(Getter("Copies"), System.String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property Country As System.String
            Get
                Return CType(Getter("Country"), System.String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property CustomerName As System.String
            Get
                Return CType(Getter("CustomerName"), System.String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property CustomerType As System.String
            Get
                Return CType(Getter("CustomerType"), System.String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property JobTitle As System.String
            Get
                Return CType(Getter("JobTitle"), System.String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property MasterCustomerId As System.String
            Get
                Return CType(Getter("MasterCustomerId"), System.String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property NoOfIssues As System.String
            Get
                Return CType(Getter("NoOfIssues"), System.String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property OrderEndIssueDate As System.DateTime
            Get
                Return CType(Getter("OrderEndIssueDate"), System.DateTime)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property OrderEndIssueNumber As System.String
            Get
                Return CType(Getter("OrderEndIssueNumber"), System.String)
            End Get
        End Property

        ''' <summary>
        ''' Decimal, unlike the String order and issue numbers beside it, so comparisons on this
        ''' value are numeric; a Nothing value casts to 0.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property OrderLineNumber As System.Decimal
            Get
                Return CType(Getter("OrderLineNumber"), System.Decimal)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property OrderNumber As System.String
            Get
                Return CType(Getter("OrderNumber"), System.String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property OrderPrice As System.String
            Get
                Return CType(Getter("OrderPrice"), System.String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property OrderStartIssueDate As System.DateTime
            Get
                Return CType(Getter("OrderStartIssueDate"), System.DateTime)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property OrderStartIssueNumber As System.String
            Get
                Return CType(Getter("OrderStartIssueNumber"), System.String)
            End Get
        End Property

        ''' <summary>
        ''' A Nothing value casts to False, so an absent flag reads the same as an explicit False.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property PaidFlag As System.Boolean
            Get
                Return CType(Getter("PaidFlag"), System.Boolean)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property ProcessDate As System.DateTime
            Get
                Return CType(Getter("ProcessDate"), System.DateTime)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property Publication As System.String
            Get
                Return CType(Getter("Publication"), System.String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property QualificationDate As System.DateTime
            Get
                Return CType(Getter("QualificationDate"), System.DateTime)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property QualificationStatus As System.String
            Get
                Return CType(Getter("QualificationStatus"), System.String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property QualificationType As System.String
            Get
                Return CType(Getter("QualificationType"), System.String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property State As System.String
            Get
                Return CType(Getter("State"), System.String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property Subcompsize As System.String
            Get
                Return CType(Getter("Subcompsize"), System.String)
            End Get
        End Property

        ''' <summary>
        ''' Int32 cast: a Nothing value becomes 0, indistinguishable from a stored zero.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property SubCustomerId As System.Int32
            Get
                Return CType(Getter("SubCustomerId"), System.Int32)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property Subindustry As System.String
            Get
                Return CType(Getter("Subindustry"), System.String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property Subjobfun As System.String
            Get
                Return CType(Getter("Subjobfun"), System.String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property Subqualmeth As System.String
            Get
                Return CType(Getter("Subqualmeth"), System.String)
            End Get
        End Property

        ''' <summary>
        ''' Decimal cast: a Nothing value becomes 0, so a missing length and a zero length look the
        ''' same to callers.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property SubscriptionLength As System.Decimal
            Get
                Return CType(Getter("SubscriptionLength"), System.Decimal)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property Subsiccode As System.String
            Get
                Return CType(Getter("Subsiccode"), System.String)
            End Get
        End Property

        ''' <summary>
        ''' The key and property name must stay spelled exactly as written, because the same literal
        ''' appears in the PropertyDescriptors order list.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property Sunjobtitle As System.String
            Get
                Return CType(Getter("Sunjobtitle"), System.String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property Zip As System.String
            Get
                Return CType(Getter("Zip"), System.String)
            End Get
        End Property

        ''' <summary>
        ''' Declared last but listed fifth in PropertyDescriptors, so bound views place it by that
        ''' list, directly after Address4, not by declaration order.
        ''' </summary>
        <System.ComponentModel.Bindable(True)>
        Public Overridable ReadOnly Property AddressAnalysisCode As System.String
            Get
                Return CType(Getter("AddressAnalysisCode"), System.String)
            End Get
        End Property

        ''' <summary>
        ''' Shared Shadows hides the base class's shared PropertyDescriptors. Because it is Shared,
        ''' the call binds to the type named at the call site, so calling it through a
        ''' BusinessObject-typed expression reaches the base version, not this one.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim c As System.ComponentModel.PropertyDescriptorCollection
            ' Holds 38 names, f(0) to f(37), in the order bound views should list the properties;
            ' each must equal a property name exactly, or Sort will not place that property by
            ' this list.
            Dim f(38) As String
            Dim o(0) As System.Attribute
            f(0) = "Address1"
            f(1) = "Address2"
            f(2) = "Address3"
            f(3) = "Address4"
            f(4) = "AddressAnalysisCode"
            f(5) = "AuditedIssueDate"
            f(6) = "AuditedIssueNumber"
            f(7) = "City"
            f(8) = "Copies"
            f(9) = "Country"
            f(10) = "CustomerName"
            f(11) = "CustomerType"
            f(12) = "JobTitle"
            f(13) = "MasterCustomerId"
            f(14) = "NoOfIssues"
            f(15) = "OrderEndIssueDate"
            f(16) = "OrderEndIssueNumber"
            f(17) = "OrderLineNumber"
            f(18) = "OrderNumber"
            f(19) = "OrderPrice"
            f(20) = "OrderStartIssueDate"
            f(21) = "OrderStartIssueNumber"
            f(22) = "PaidFlag"
            f(23) = "ProcessDate"
            f(24) = "Publication"
            f(25) = "QualificationDate"
            f(26) = "QualificationStatus"
            f(27) = "QualificationType"
            f(28) = "State"
            f(29) = "Subcompsize"
            f(30) = "SubCustomerId"
            f(31) = "Subindustry"
            f(32) = "Subjobfun"
            f(33) = "Subqualmeth"
            f(34) = "SubscriptionLength"
            f(35) = "Subsiccode"
            f(36) = "Sunjobtitle"
            f(37) = "Zip"
            ' The only filter attribute, BindableAttribute(True), is the same one that marks each
            ' data property above.
            o(0) = New System.ComponentModel.BindableAttribute(True)
            ' Asks the application's type cache for the properties of the type that
            ' GetAPITypeForInterface returns for this class, passing the Bindable filter built
            ' above.
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(SubscriptionAuditView)), o)
            ' Sort returns a new collection with the properties named in f first, in f's order,
            ' and any others after them in the collection's default order. For example,
            ' AuditedIssueDate at f(5) comes sixth.
            Return c.Sort(f)
        End Function

#End Region

    End Class

End Namespace
