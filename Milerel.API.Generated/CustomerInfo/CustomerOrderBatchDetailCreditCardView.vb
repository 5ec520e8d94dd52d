' Exposes one row of customer order batch detail credit card data as a read-only business object,
' paired with CustomerOrderBatchDetailCreditCardViewList. Most properties pass their column name
' to the base class's Getter and return the value converted to the declared type.
' ReceiptTypeDescription is the exception: it returns a Friend field that starts empty and is not
' read from the row. PropertyDescriptors gives binding code the Bindable properties in a fixed
' order for display.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CustomerInfo
  ''' <summary>
  ''' Customer Order Batch Detail Credit Card View
  ''' </summary>
  <Serializable> _
  <Description("Customer Order Batch Detail Credit Card View")> _
  Partial Public Class CustomerOrderBatchDetailCreditCardView
    Inherits BusinessObject
    ''' <summary>
    ''' One logger shared by every instance; debug calls also pass the object's BusinessContext.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' Backs AllowEditProperties; it starts empty and only code in the same assembly can assign it.
    ''' </summary>
    Friend _AllowEditProperties As String = String.Empty
    ''' <summary>
    ''' Backs ReceiptTypeDescription directly instead of a row column, so the property shows an
    ''' empty string until code in the assembly assigns this field.
    ''' </summary>
    Friend _ReceiptTypeDescription As String = String.Empty
    ''' <summary>
    ''' Default Constructor
    ''' </summary>
    Public Sub New()
    End Sub


    ''' <summary>
    ''' Constructor for given Container
    ''' </summary>
    ''' <param name="Container">BusinessObjectCollection to which this object belongs</param>
    Public Sub New(ByVal Container As BusinessObjectCollection)
      ' The cast to DataRow makes Nothing bind to the base constructor that takes a container and
      ' a row, so the object joins the container without a row.
      MyBase.New(Container, CType(Nothing, System.Data.DataRow))
    End Sub


    ''' <summary>
    ''' Constructor for given Container and DataRow
    ''' </summary>
    ''' <param name="Container">BusinessObjectCollection to which this object belongs</param>
    ''' <param name="Row">datarow object corresponding to the business object to contain</param>
    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
      ' The row is handed unchanged to the base constructor, which owns how the getters below
      ' reach its values.
      MyBase.New(Container, Row)
    End Sub


    ''' <summary>
    ''' Constructor that can be used for child objects where the schema is already determined
    ''' </summary>
    Public Sub New(ByVal Schema As Schema)
      ' For objects whose schema is already known; no container or row is supplied.
      MyBase.New(Schema)
    End Sub
    ''' <summary>
    ''' Constructor for deserialization
    ''' </summary> 
    ''' <param name="info">SerializationInfo</param>
    ''' <param name="Context">StreamContext</param>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal Context As StreamingContext)
      ' Restoring state from info is left wholly to the base class; nothing is added here.
      MyBase.New(info, Context)
    End Sub

    ''' <summary>
    ''' The type of Container this object will have to be
    ''' </summary>
    Public Overrides ReadOnly Property ContainerType() As System.Type
      Get
        ' Names the collection type this view is paired with; it must match the list class that
        ' holds these objects.
        Return GetType(CustomerOrderBatchDetailCreditCardViewList)
      End Get
    End Property
    ''' <summary>
    ''' Add transiet property values to be serialized here
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
      ' Logs entry, then runs only the base class's work; neither Friend field is written here.
      _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
      MyBase.AddTransientPropertiesForSerialization()
    End Sub


    ''' <summary>
    ''' Deserialize any else that you may possibly have serialized in loose object
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
      ' Logs, then defers to the base class; no field of this class is restored here.
      _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
      MyBase.DeserializeTransientProperties()
    End Sub

    ''' <summary>
    ''' Overridable property that when overridden in the derived class, holds 
    ''' property names that can be edited. 
    ''' </summary>
    <Bindable(True)> _
    Public Overridable ReadOnly Property [AllowEditProperties]() As String
      Get
        ' Returns the field unchanged, empty unless assembly code has set it.
        Return Me._AllowEditProperties
      End Get
    End Property
    <Bindable(True)> _
    Public Overridable ReadOnly Property [ReceiptTypeDescription]() As String
      Get
        ' Returns the field rather than calling Getter, so the row's data has no effect on this
        ' value.
        Return _ReceiptTypeDescription
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [OrganizationId]() As String
      Get
        ' Each getter below looks up its column by this exact string, so renaming a column means
        ' changing the string too.
        Return Getter("OrganizationId")
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [OrganizationUnitId]() As String
      Get
        Return Getter("OrganizationUnitId")
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [MasterCustomerId]() As String
      Get
        Return Getter("MasterCustomerId")
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [SubCustomerId]() As Integer
      Get
        ' Declared Integer, so the value from Getter is converted on return; a value that cannot
        ' be converted throws at runtime.
        Return Getter("SubCustomerId")
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [Batch]() As String
      Get
        Return Getter("Batch")
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [CustomerCreditCardProfileId]() As Long
      Get
        ' Same implicit conversion as SubCustomerId, but to Long.
        Return Getter("CustomerCreditCardProfileId")
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [ProfileDate]() As DateTime
      Get
        ' Converted to DateTime on return, like CCExpirationDate and CCStartDate.
        Return Getter("ProfileDate")
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [MerchantId]() As String
      Get
        Return Getter("MerchantId")
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [CCReference]() As String
      Get
        Return Getter("CCReference")
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [CCExpirationDate]() As DateTime
      Get
        Return Getter("CCExpirationDate")
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [PartialCCAccountNumber]() As String
      Get
        Return Getter("PartialCCAccountNumber")
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [CCName]() As String
      Get
        Return Getter("CCName")
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [CCAddress1]() As String
      Get
        Return Getter("CCAddress1")
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [CCCity]() As String
      Get
        Return Getter("CCCity")
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [CCState]() As String
      Get
        Return Getter("CCState")
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [CCPostalCode]() As String
      Get
        Return Getter("CCPostalCode")
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [CCCountryCode]() As String
      Get
        Return Getter("CCCountryCode")
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [CCStartDate]() As DateTime
      Get
        Return Getter("CCStartDate")
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [CCIssuerNumber]() As Integer
      Get
        ' CCIssuerNumber is read as Integer in this view.
        Return Getter("CCIssuerNumber")
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [ExpDateString]() As String
      Get
        ' ExpDateString is read from its own column as text, separate from the DateTime
        ' CCExpirationDate.
        Return Getter("ExpDateString")
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [PaymentHandler]() As String
      Get
        Return Getter("PaymentHandler")
      End Get
    End Property

    <Bindable(True)> _
    Public Overridable ReadOnly Property [ReceiptTypeCode]() As String
      Get
        Return Getter("ReceiptTypeCode")
      End Get
    End Property

    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
      ' Sort puts these names first in this order, so PaymentHandler comes eighth, right after
      ' ProfileDate. ReceiptTypeDescription and AllowEditProperties are Bindable but not listed,
      ' so they follow in the collection's default order, usually alphabetical.
      Dim properties As String() = { _
        "OrganizationId", _
        "OrganizationUnitId", _
        "MasterCustomerId", _
        "SubCustomerId", _
        "Batch", _
        "CustomerCreditCardProfileId", _
        "ProfileDate", _
        "PaymentHandler", _
        "MerchantId", _
        "CCReference", _
        "CCExpirationDate", _
        "PartialCCAccountNumber", _
        "CCName", _
        "CCAddress1", _
        "CCCity", _
        "CCState", _
        "CCPostalCode", _
        "CCCountryCode", _
        "CCStartDate", _
        "CCIssuerNumber", _
        "ReceiptTypeCode", _
        "ExpDateString", _
        Nothing _
        }
      Dim attrs As Attribute() = {New BindableAttribute(True)}
      ' The properties are read from the type that GetAPITypeForInterface maps this class to, with
      ' Bindable(True) in attrs passed as the filter.
      Dim props As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CustomerOrderBatchDetailCreditCardView)), attrs)
      ' Sort returns a new ordered collection and leaves props as it was.
      Return props.Sort(properties)
    End Function

  End Class

End Namespace
