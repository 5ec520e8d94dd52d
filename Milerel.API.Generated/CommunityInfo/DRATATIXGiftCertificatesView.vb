' Exposes one gift-certificate view row as typed properties on the BusinessObject base. The row
' holds the certificate's identity, the buying customer and sale order line, issue and expiry
' dates, amount and remaining value, two flags and the redeeming customer. Each getter casts the
' value that the base Getter returns for the property's name, and each setter passes the new value
' to Setter under that name, with no checks or derived values in between. The constructors forward
' to the base, and the serialization hooks log and delegate. The shared PropertyDescriptors fixes
' the order that binding sees.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace CommunityInfo
<Serializable()> _
   <System.ComponentModel.Description("CMT Y Gift Certificates View")> _
       Public Class DRATATIXGiftCertificatesView
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' One logger is shared by every instance, and each message carries that instance's
        ''' BusinessContext.
        ''' </summary>
        Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        ''' <summary>
        ''' The empty body still calls the base class's parameterless constructor implicitly.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        ''' <summary>
        ''' Wraps an existing row from the given container, and every property below reads that
        ''' row's values by name through Getter.
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' This is the serialization constructor and adds nothing beyond the base, so a
        ''' deserialized view row holds only what the base restores.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' The paired collection is DRATATIXGiftCertificatesViewList. Keep the two in step.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(DRATATIXGiftCertificatesViewList)
            End Get
        End Property

        ''' <summary>
        ''' Logs, then leaves everything that gets serialized to the base.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Logs, then lets the base restore what AddTransientPropertiesForSerialization wrote.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' The certificate id is Decimal, so values above the Integer limit of 2,147,483,647 still
        ''' round-trip through Setter and Getter.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXGiftCertId() As Decimal
            Get
                Return CType(Me.Getter("DRATATIXGiftCertId"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me.Setter("DRATATIXGiftCertId", value)
            End Set
        End Property

        ''' <summary>
        ''' The certificate number is a String held apart from DRATATIXGiftCertId, and nothing here
        ''' keeps the two consistent.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXGiftCertNumber() As String
            Get
                Return CType(Me.Getter("DRATATIXGiftCertNumber"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("DRATATIXGiftCertNumber", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXMasterCustomerId() As String
            Get
                Return CType(Me.Getter("DRATATIXMasterCustomerId"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("DRATATIXMasterCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' DRATATIXSubCustomerId is Decimal, while SubCustomerId is Integer on the sibling records.
        ''' Code that joins them must convert, for example 3D to 3.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXSubCustomerId() As Decimal
            Get
                Return CType(Me.Getter("DRATATIXSubCustomerId"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me.Setter("DRATATIXSubCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' DRATATIXSaleOrderNumber and DRATATIXSaleOrderLineNumber together name an order line, and
        ''' the line number is a Decimal like the other numeric ids in this view.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXSaleOrderNumber() As String
            Get
                Return CType(Me.Getter("DRATATIXSaleOrderNumber"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("DRATATIXSaleOrderNumber", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXSaleOrderLineNumber() As Decimal
            Get
                Return CType(Me.Getter("DRATATIXSaleOrderLineNumber"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me.Setter("DRATATIXSaleOrderLineNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' Issue and expiry dates are set independently, and nothing here checks that expiry falls
        ''' after issue.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXGiftCertIssueDate() As Date
            Get
                Return CType(Me.Getter("DRATATIXGiftCertIssueDate"), Date)
            End Get
            Set(ByVal value As Date)
                Me.Setter("DRATATIXGiftCertIssueDate", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXGiftCertExpiryDate() As Date
            Get
                Return CType(Me.Getter("DRATATIXGiftCertExpiryDate"), Date)
            End Get
            Set(ByVal value As Date)
                Me.Setter("DRATATIXGiftCertExpiryDate", value)
            End Set
        End Property

        ''' <summary>
        ''' Nothing in this class derives DRATATIXGiftRemainingValue from DRATATIXGiftCertAmount. Each value
        ''' is read and written on its own.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXGiftCertAmount() As Decimal
            Get
                Return CType(Me.Getter("DRATATIXGiftCertAmount"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me.Setter("DRATATIXGiftCertAmount", value)
            End Set
        End Property

        ''' <summary>
        ''' If Getter returns Nothing, CType to Boolean yields False, so an unset flag reads as
        ''' False.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXPrintedFlag() As Boolean
            Get
                Return CType(Me.Getter("DRATATIXPrintedFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("DRATATIXPrintedFlag", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXActiveFlag() As Boolean
            Get
                Return CType(Me.Getter("DRATATIXActiveFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("DRATATIXActiveFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' The redeeming customer uses the same String and Decimal pair as the buying customer, and
        ''' the two pairs are stored separately.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXRedeemMasterCustomerId() As String
            Get
                Return CType(Me.Getter("DRATATIXRedeemMasterCustomerId"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("DRATATIXRedeemMasterCustomerId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXRedeemSubCustomerId() As Decimal
            Get
                Return CType(Me.Getter("DRATATIXRedeemSubCustomerId"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me.Setter("DRATATIXRedeemSubCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' Decimal keeps money amounts exact, so 25.00 minus 7.35 gives 17.65 with no binary
        ''' rounding error.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXGiftRemainingValue() As Decimal
            Get
                Return CType(Me.Getter("DRATATIXGiftRemainingValue"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me.Setter("DRATATIXGiftRemainingValue", value)
            End Set
        End Property

        ''' <summary>
        ''' Shadows the base class's shared PropertyDescriptors, so a call made through the
        ''' BusinessObject type still reaches the base version.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Lists the properties in declaration order, so binding sees the columns as they are
            ' declared here. A Bindable(True) property left out of this array, or renamed without
            ' updating it, is placed after the listed ones.
            Dim propertyList() As String = {"DRATATIXGiftCertId", "DRATATIXGiftCertNumber", "DRATATIXMasterCustomerId", "DRATATIXSubCustomerId", _
              "DRATATIXSaleOrderNumber", "DRATATIXSaleOrderLineNumber", "DRATATIXGiftCertIssueDate", "DRATATIXGiftCertExpiryDate", "DRATATIXGiftCertAmount", "DRATATIXPrintedFlag", "DRATATIXActiveFlag", "DRATATIXRedeemMasterCustomerId", "DRATATIXRedeemSubCustomerId", "DRATATIXGiftRemainingValue", Nothing}

            ' Reads properties from the type the application maps to this class and keeps only
            ' those marked Bindable(True) before sorting.
            Dim availableProperties As System.ComponentModel.PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DRATATIXGiftCertificatesView)), New System.Attribute() {New System.ComponentModel.BindableAttribute(True)})

            'perform the sort, specifying which properties to sort, and in what order.
            Return availableProperties.Sort(propertyList)
        End Function

    End Class
End Namespace
