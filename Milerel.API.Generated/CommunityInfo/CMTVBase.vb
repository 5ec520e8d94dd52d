Imports System.ComponentModel
Imports Milerel.API
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CommunityInfo

    ''' <summary>Cmt View Y Camp Student</summary>
    <Serializable(), Description("Cmt View Y Camp Student")> _
    Public Class CmtViewYCampStudent
        Inherits BusinessObject

        ''' <summary>
        ''' Logger shared by every instance of this class and created once for the type. Both
        ''' serialization overrides below log a debug entry through it before handing off to the
        ''' base class.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        ''' <summary>()</summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>(BusinessObjectCollection)</summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Typing Nothing as DataRow binds this call to the base constructor that takes a
            ' container and a row, the same one the next overload uses, so the object joins the
            ' container with no backing row.
            MyBase.New(Container, CType(Nothing, DataRow))
        End Sub

        ''' <summary>(BusinessObjectCollection, DataRow)</summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            ' Hands the container and row to the base. The properties below never read the row
            ' themselves; every value goes through the base Getter and Setter by key.
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>(Schema)</summary>
        Public Sub New(ByVal Schema As Schema)
            ' Builds the object from a Schema alone, with no container or row, by passing it
            ' straight to the base.
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' This signature is the one .NET binary deserialization calls for ISerializable types, so
        ''' the class marked Serializable can be rebuilt from a stream. Both arguments go unchanged
        ''' to the base, which restores the state.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>() As Type</summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                ' Overriding this base member lets code that holds only a BusinessObject find
                ' which collection class groups CmtViewYCampStudent items. It should name the same
                ' class that instances are normally added to through the Container constructors.
                Return GetType(CmtViewYCampStudents)
            End Get
        End Property

        ''' <summary>()</summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' The log entry is written before the base call, so it appears even when the base
            ' throws.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            ' Keep this call: the override adds nothing of its own, so everything the base gathers
            ' for serialization happens here.
            MyBase.AddTransientPropertiesForSerialization()

        End Sub

        ''' <summary>()</summary>
        Protected Overrides Sub DeserializeTransientProperties()
            ' Runs on the way back in from serialization, the counterpart of the method above, and
            ' likewise only logs and delegates.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>(Long)</summary>
        <Bindable(True)> _
        Public Overridable Property UniqueId() As Long
            Get
                ' Getter returns Object, so CType converts it. When Getter yields Nothing, VB's
                ' conversion gives 0 rather than throwing, so an unset id reads as 0.
                Return CType(Getter("UniqueId"), Long)
            End Get
            Set(ByVal value As Long)
                ' Setter stores by the string key, not by the property name, so renaming this
                ' property leaves the key unchanged.
                Setter("UniqueId", value)
            End Set
        End Property
        ''' <summary>(Long)</summary>
        <Bindable(True)> _
        Public Overridable Property ProductId() As Long
            Get
                Return CType(Getter("ProductId"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("ProductId", value)
            End Set
        End Property
        ''' <summary>(Long)</summary>
        <Bindable(True)> _
        Public Overridable Property CmtSeqNumber() As Long
            Get
                Return CType(Getter("CmtSeqNumber"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("CmtSeqNumber", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property CmtGroupcode() As String
            Get
                ' For String, CType of Nothing stays Nothing, so callers should expect a null
                ' group code rather than an empty string when no value is held.
                Return CType(Getter("CmtGroupcode"), String)
            End Get
            Set(ByVal value As String)
                Setter("CmtGroupcode", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property CmtGroupValue() As String
            Get
                Return CType(Getter("CmtGroupValue"), String)
            End Get
            Set(ByVal value As String)
                Setter("CmtGroupValue", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property CmtGroupName() As String
            Get
                Return CType(Getter("CmtGroupName"), String)
            End Get
            Set(ByVal value As String)
                Setter("CmtGroupName", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property CmtMasterCustomerId() As String
            Get
                Return CType(Getter("CmtMasterCustomerId"), String)
            End Get
            Set(ByVal value As String)
                Setter("CmtMasterCustomerId", value)
            End Set
        End Property
        ''' <summary>(Integer)</summary>
        <Bindable(True)> _
        Public Overridable Property CmtSubCustomerId() As Integer
            Get
                ' Nothing converts to 0 here, so a missing sub customer id cannot be told apart
                ' from an explicit 0.
                Return CType(Getter("CmtSubCustomerId"), Integer)
            End Get
            Set(ByVal value As Integer)
                Setter("CmtSubCustomerId", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property Name() As String
            Get
                Return CType(Getter("Name"), String)
            End Get
            Set(ByVal value As String)
                Setter("Name", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property Gender() As String
            Get
                Return CType(Getter("Gender"), String)
            End Get
            Set(ByVal value As String)
                Setter("Gender", value)
            End Set
        End Property
        ''' <summary>(Integer)</summary>
        <Bindable(True)> _
        Public Overridable Property Age() As Integer
            Get
                ' Integer conversion of the stored value. A stored Long that exceeds the Integer
                ' range makes CType throw an OverflowException instead of truncating.
                Return CType(Getter("Age"), Integer)
            End Get
            Set(ByVal value As Integer)
                Setter("Age", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property OrderNumber() As String
            Get
                Return CType(Getter("OrderNumber"), String)
            End Get
            Set(ByVal value As String)
                Setter("OrderNumber", value)
            End Set
        End Property
        ''' <summary>(Decimal)</summary>
        <Bindable(True)> _
        Public Overridable Property OrderLineNumber() As Decimal
            Get
                ' The line number is held as Decimal, not Integer. Any whole or fractional value
                ' the base hands back converts without loss of scale.
                Return CType(Getter("OrderLineNumber"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Setter("OrderLineNumber", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property LineStatusCode() As String
            Get
                Return CType(Getter("LineStatusCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("LineStatusCode", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property CmtGrade() As String
            Get
                Return CType(Getter("CmtGrade"), String)
            End Get
            Set(ByVal value As String)
                Setter("CmtGrade", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property CmtBuddyRequest() As String
            Get
                Return CType(Getter("CmtBuddyRequest"), String)
            End Get
            Set(ByVal value As String)
                Setter("CmtBuddyRequest", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property CmtCoach() As String
            Get
                Return CType(Getter("CmtCoach"), String)
            End Get
            Set(ByVal value As String)
                Setter("CmtCoach", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' The audit properties from here to ConcurrencyId have no Set block. Their values
                ' reach the object only through whatever the base loads under these keys.
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property
        ''' <summary>(DateTime)</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As DateTime
            Get
                ' When Getter yields Nothing, CType gives the default DateTime value, so an
                ' unsaved object reports that default rather than null.
                Return CType(Getter("AddedOn"), DateTime)
            End Get
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property
        ''' <summary>(DateTime)</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As DateTime
            Get
                Return CType(Getter("ChangedOn"), DateTime)
            End Get
        End Property
        ''' <summary>(Long)</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' Read-only like the audit fields. Code in this class never writes it; it only
                ' exposes what the base holds under this key.
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property



        ''' <summary>
        ''' Returns the bindable property descriptors for this class in a fixed order. It is Shared,
        ''' so callers such as grid or binding setup can ask for columns without an instance.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim c As PropertyDescriptorCollection
            ' The names are listed in the order the descriptors should come out, which here
            ' follows the order of declaration. Each entry must match a property name exactly for
            ' Sort to place it.
            Dim f(22) As String
            ' Single-element array holding the attribute handed to GetProperties alongside the
            ' type.
            Dim o(0) As Attribute
            f(0) = "UniqueId"
            f(1) = "ProductId"
            f(2) = "CmtSeqNumber"
            f(3) = "CmtGroupcode"
            f(4) = "CmtGroupValue"
            f(5) = "CmtGroupName"
            f(6) = "CmtMasterCustomerId"
            f(7) = "CmtSubCustomerId"
            f(8) = "Name"
            f(9) = "Gender"
            f(10) = "Age"
            f(11) = "OrderNumber"
            f(12) = "OrderLineNumber"
            f(13) = "LineStatusCode"
            f(14) = "CmtGrade"
            f(15) = "CmtBuddyRequest"
            f(16) = "CmtCoach"
            f(17) = "AddedBy"
            f(18) = "AddedOn"
            f(19) = "ChangedBy"
            f(20) = "ChangedOn"
            f(21) = "ConcurrencyId"
            ' BindableAttribute(True) is the same attribute every public property in this class
            ' carries.
            o(0) = New BindableAttribute(True)
            ' Descriptors are taken from the type that GetAPITypeForInterface returns for this
            ' class rather than from GetType directly, and TypeCache supplies the collection.
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(CmtViewYCampStudent)), o)
            ' PropertyDescriptorCollection.Sort(String()) puts the named descriptors first, in
            ' array order, and any others after them alphabetically. So UniqueId comes first and
            ' ConcurrencyId last among the listed names.
            Return c.Sort(f)

        End Function
    End Class

    ''' <summary>Cmt Y Ach Routing Numbers</summary>
    <Serializable(), Description("Cmt Y Ach Routing Numbers")> _
    Public Class DRATATIXAchRoutingNumbers
        Inherits BusinessObject

        ''' <summary>
        ''' Per-type logger, separate from the one in the class above, so entries are tagged with
        ''' this class.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        ''' <summary>()</summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>(BusinessObjectCollection)</summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' As in the class above, the typed Nothing selects the base constructor that takes a
            ' container and a row, with no row supplied.
            MyBase.New(Container, CType(Nothing, DataRow))
        End Sub

        ''' <summary>(BusinessObjectCollection, DataRow)</summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>(Schema)</summary>
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Deserialization entry point forwarded unchanged to the base.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>() As Type</summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                ' Names DRATATIXAchRoutingNumberes as the collection class for these objects. The
                ' type name is used exactly as written, so it must match that collection's
                ' declaration.
                Return GetType(DRATATIXAchRoutingNumberes)
            End Get
        End Property

        ''' <summary>()</summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Only logs and delegates. The three text fields and the audit fields are all held by
            ' the base, so nothing extra is added here.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()

        End Sub

        ''' <summary>()</summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property CmtRoutingNumber() As String
            Get
                ' Nothing stays Nothing for String, so an unset routing number reads as null.
                Return CType(Getter("CmtRoutingNumber"), String)
            End Get
            Set(ByVal value As String)
                Setter("CmtRoutingNumber", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property CmtBankName() As String
            Get
                Return CType(Getter("CmtBankName"), String)
            End Get
            Set(ByVal value As String)
                Setter("CmtBankName", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property CmtDummyForeginKey() As String
            Get
                ' Ordinary string property stored under the key spelled exactly as it appears
                ' here. A corrected spelling of the key would no longer find the stored value.
                Return CType(Getter("CmtDummyForeginKey"), String)
            End Get
            Set(ByVal value As String)
                Setter("CmtDummyForeginKey", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' Audit properties have no setter, so they cannot be changed through this class.
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property
        ''' <summary>(DateTime)</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As DateTime
            Get
                Return CType(Getter("AddedOn"), DateTime)
            End Get
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property
        ''' <summary>(DateTime)</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As DateTime
            Get
                Return CType(Getter("ChangedOn"), DateTime)
            End Get
        End Property
        ''' <summary>(Long)</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' The conversion to Long gives 0 when the base returns Nothing.
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property



        ''' <summary>
        ''' Same pattern as the descriptor method above, scoped to the three editable fields plus
        ''' the five audit fields.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim c As PropertyDescriptorCollection
            ' The eight names go into array slots 0 to 7, in declaration order.
            Dim f(8) As String
            Dim o(0) As Attribute
            f(0) = "CmtRoutingNumber"
            f(1) = "CmtBankName"
            f(2) = "CmtDummyForeginKey"
            f(3) = "AddedBy"
            f(4) = "AddedOn"
            f(5) = "ChangedBy"
            f(6) = "ChangedOn"
            f(7) = "ConcurrencyId"
            o(0) = New BindableAttribute(True)
            ' Lookup goes through GetAPITypeForInterface for DRATATIXAchRoutingNumbers, so the
            ' descriptors describe whatever type the application maps this class to.
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DRATATIXAchRoutingNumbers)), o)
            ' With every bound property listed, the result runs CmtRoutingNumber, CmtBankName,
            ' CmtDummyForeginKey and then the audit fields, in that order.
            Return c.Sort(f)

        End Function
    End Class

    ''' <summary>Additional Guest Passes</summary>
    <Serializable(), Description("Additional Guest Passes")> _
    Public Class DRATATIXAdditionalGuestPass
        Inherits BusinessObject

        ''' <summary>
        ''' These three counters are plain fields, not values behind Getter and Setter. Friend
        ''' access means only code in this assembly can set them, and the override of
        ''' AddTransientPropertiesForSerialization in this class does not register them.
        ''' </summary>
        Friend _DRATATIXTotalAvailableGuestPasses As Integer
        ''' <summary>
        ''' Total count field, read back unchanged by DRATATIXTotalGuestPasses.
        ''' </summary>
        Friend _DRATATIXTotalGuestPasses As Integer
        ''' <summary>
        ''' Used count field, read back unchanged by DRATATIXTotalUsedGuestPasses.
        ''' </summary>
        Friend _DRATATIXTotalUsedGuestPasses As Integer
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        ''' <summary>()</summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>(BusinessObjectCollection)</summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Typed Nothing binds to the container-and-row base constructor with no row.
            MyBase.New(Container, CType(Nothing, DataRow))
        End Sub

        ''' <summary>(BusinessObjectCollection, DataRow)</summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>(Schema)</summary>
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            ' The three Friend counters are not passed on here; only info and context go to the
            ' base.
            MyBase.New(info, context)
        End Sub

        ''' <summary>() As Type</summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(DRATATIXAdditionalGuestPasses)
            End Get
        End Property

        ''' <summary>()</summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logs and delegates without adding the counter fields, so their handling is left to
            ' the base.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()

        End Sub

        ''' <summary>()</summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' Read-only and bindable. It returns the field directly, so it shows 0 until assembly code
        ''' assigns the field.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property DRATATIXTotalAvailableGuestPasses() As Integer
            Get
                ' Reads the field, not Getter, so the value never comes from the base's keyed
                ' store.
                Return _DRATATIXTotalAvailableGuestPasses
            End Get
        End Property
        <Bindable(True)> _
        Public Overridable ReadOnly Property DRATATIXTotalGuestPasses() As Integer
            Get
                ' Same field-backed pattern as the available count.
                Return _DRATATIXTotalGuestPasses
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property DRATATIXTotalUsedGuestPasses() As Integer
            Get
                ' Same field-backed pattern. Nothing in this class ties the used count to the
                ' total and available counts arithmetically.
                Return _DRATATIXTotalUsedGuestPasses
            End Get
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property MasterCustomerId() As String
            Get
                ' String key lookup. Nothing in the base store comes back as a null id.
                Return CType(Getter("MasterCustomerId"), String)
            End Get
            Set(ByVal value As String)
                Setter("MasterCustomerId", value)
            End Set
        End Property
        ''' <summary>(Integer)</summary>
        <Bindable(True)> _
        Public Overridable Property SubCustomerId() As Integer
            Get
                ' Sub customer id converts to Integer, so Nothing reads as 0.
                Return CType(Getter("SubCustomerId"), Integer)
            End Get
            Set(ByVal value As Integer)
                Setter("SubCustomerId", value)
            End Set
        End Property
        ''' <summary>(Integer)</summary>
        <Bindable(True)> _
        Public Overridable Property DRATATIXGuestPassCount() As Integer
            Get
                ' Stored guest pass count, which is separate from the field-backed totals above.
                ' Setting it does not change those fields.
                Return CType(Getter("DRATATIXGuestPassCount"), Integer)
            End Get
            Set(ByVal value As Integer)
                Setter("DRATATIXGuestPassCount", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property
        ''' <summary>(DateTime)</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As DateTime
            Get
                Return CType(Getter("AddedOn"), DateTime)
            End Get
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property
        ''' <summary>(DateTime)</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As DateTime
            Get
                Return CType(Getter("ChangedOn"), DateTime)
            End Get
        End Property
        ''' <summary>(Long)</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property
        ''' <summary>
        ''' DRATATIXSequenceId
        ''' DataType: System.Int64
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property DRATATIXSequenceId() As Long
            Get
                ' Declared after the audit fields but still bound. A Nothing value converts to 0.
                Return CType(Getter("DRATATIXSequenceId"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("DRATATIXSequenceId", value)
            End Set
        End Property

        ''' <summary>
        ''' DRATATIXReasonCode
        ''' DataType: System.String
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property DRATATIXReasonCode() As String
            Get
                ' Reason code string. It is listed fourth in PropertyDescriptors even though it is
                ' declared near the end.
                Return CType(Getter("DRATATIXReasonCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("DRATATIXReasonCode", value)
            End Set
        End Property

        ''' <summary>(CustomerInfo.Customer)</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CustomerInfo() As Milerel.API.Generated.CustomerInfo.Customer
            Get
                ' Read-only related customer object cast from Getter. For this reference type,
                ' CType of Nothing yields Nothing, and a stored value of another type makes the
                ' cast throw.
                Return CType(Getter("CustomerInfo"), Milerel.API.Generated.CustomerInfo.Customer)
            End Get
        End Property


        ''' <summary>
        ''' Orders the bound properties of the guest pass object. The field-backed totals and
        ''' CustomerInfo are not in the name list.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim c As PropertyDescriptorCollection
            ' Ten names fill array slots 0 to 9.
            Dim f(10) As String
            Dim o(0) As Attribute
            f(0) = "MasterCustomerId"
            f(1) = "SubCustomerId"
            f(2) = "DRATATIXGuestPassCount"
            ' The reason code is listed before the audit fields, unlike its declaration position,
            ' so bound columns show it next to the pass count.
            f(3) = "DRATATIXReasonCode"
            f(4) = "AddedBy"
            f(5) = "AddedOn"
            f(6) = "ChangedBy"
            f(7) = "ChangedOn"
            f(8) = "ConcurrencyId"
            ' The sequence id is placed last, after ConcurrencyId, in bound order.
            f(9) = "DRATATIXSequenceId"
            o(0) = New BindableAttribute(True)
            ' Descriptors come from the mapped API type for DRATATIXAdditionalGuestPass, using the
            ' same attribute argument as the other classes.
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DRATATIXAdditionalGuestPass)), o)
            ' Any returned descriptors not named in the list, such as CustomerInfo and the three
            ' DRATATIXTotal properties, follow the ten named ones in alphabetical order:
            ' CustomerInfo, then DRATATIXTotalAvailableGuestPasses, DRATATIXTotalGuestPasses and
            ' DRATATIXTotalUsedGuestPasses.
            Return c.Sort(f)

        End Function
    End Class

    ''' <summary>Cmt Y Application Code</summary>
    <Serializable(), Description("Cmt Y Application Code")> _
    Public Class DRATATIXApplicationCode
        Inherits BusinessObject

        ''' <summary>
        ''' Logger for this class, used only by the two serialization overrides.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        ''' <summary>()</summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>(BusinessObjectCollection)</summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Typed Nothing binds to the container-and-row base constructor with no row.
            MyBase.New(Container, CType(Nothing, DataRow))
        End Sub

        ''' <summary>(BusinessObjectCollection, DataRow)</summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>(Schema)</summary>
        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Forwards deserialization state to the base unchanged.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>() As Type</summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' The declaration above writes System.Type in full because this class has a
                ' property named Type. Inside the class an unqualified Type would resolve to that
                ' string property rather than to the framework type.
                Return GetType(DRATATIXApplicationCodes)
            End Get
        End Property

        ''' <summary>()</summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()

        End Sub

        ''' <summary>()</summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                ' String keys from OrganizationId through ClOption4 follow the same pattern:
                ' Nothing stays Nothing and Setter stores under the literal key.
                Return CType(Getter("OrganizationId"), String)
            End Get
            Set(ByVal value As String)
                Setter("OrganizationId", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
            Set(ByVal value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property Subsystem() As String
            Get
                Return CType(Getter("Subsystem"), String)
            End Get
            Set(ByVal value As String)
                Setter("Subsystem", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property Type() As String
            Get
                ' This property named Type is what forces ContainerType to use the qualified
                ' System.Type. Other members of this class that need the framework type must
                ' qualify it the same way.
                Return CType(Getter("Type"), String)
            End Get
            Set(ByVal value As String)
                Setter("Type", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property Code() As String
            Get
                Return CType(Getter("Code"), String)
            End Get
            Set(ByVal value As String)
                Setter("Code", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property Description() As String
            Get
                Return CType(Getter("Description"), String)
            End Get
            Set(ByVal value As String)
                Setter("Description", value)
            End Set
        End Property
        ''' <summary>(Integer)</summary>
        <Bindable(True)> _
        Public Overridable Property DisplayOrder() As Integer
            Get
                ' Display order converts to Integer, so a missing value reads as 0 and sorts with
                ' any explicit 0.
                Return CType(Getter("DisplayOrder"), Integer)
            End Get
            Set(ByVal value As Integer)
                Setter("DisplayOrder", value)
            End Set
        End Property
        ''' <summary>(Boolean)</summary>
        <Bindable(True)> _
        Public Overridable Property ActiveFlag() As Boolean
            Get
                ' For Boolean, CType of Nothing gives False, so an unset ActiveFlag reads as
                ' inactive.
                Return CType(Getter("ActiveFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("ActiveFlag", value)
            End Set
        End Property
        ''' <summary>(Boolean)</summary>
        <Bindable(True)> _
        Public Overridable Property AvailableToWebFlag() As Boolean
            Get
                ' Same Boolean conversion; an unset AvailableToWebFlag reads as False.
                Return CType(Getter("AvailableToWebFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("AvailableToWebFlag", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property Option1() As String
            Get
                Return CType(Getter("Option1"), String)
            End Get
            Set(ByVal value As String)
                Setter("Option1", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property Option2() As String
            Get
                Return CType(Getter("Option2"), String)
            End Get
            Set(ByVal value As String)
                Setter("Option2", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property Option3() As String
            Get
                Return CType(Getter("Option3"), String)
            End Get
            Set(ByVal value As String)
                Setter("Option3", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property
        ''' <summary>(DateTime)</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As DateTime
            Get
                Return CType(Getter("AddedOn"), DateTime)
            End Get
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property
        ''' <summary>(DateTime)</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As DateTime
            Get
                Return CType(Getter("ChangedOn"), DateTime)
            End Get
        End Property
        ''' <summary>(Long)</summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CType(Getter("ConcurrencyId"), Long)
            End Get
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property Option4() As String
            Get
                ' Option4 to Option6 and the later fields are declared after the audit block.
                ' PropertyDescriptors lists them in that same later position.
                Return CType(Getter("Option4"), String)
            End Get
            Set(ByVal value As String)
                Setter("Option4", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property Option5() As String
            Get
                Return CType(Getter("Option5"), String)
            End Get
            Set(ByVal value As String)
                Setter("Option5", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property Option6() As String
            Get
                Return CType(Getter("Option6"), String)
            End Get
            Set(ByVal value As String)
                Setter("Option6", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property HelpText() As String
            Get
                Return CType(Getter("HelpText"), String)
            End Get
            Set(ByVal value As String)
                Setter("HelpText", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property ClOption1() As String
            Get
                ' ClOption1 to ClOption4 are independent string keys, separate from Option1 to
                ' Option6.
                Return CType(Getter("ClOption1"), String)
            End Get
            Set(ByVal value As String)
                Setter("ClOption1", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property ClOption2() As String
            Get
                Return CType(Getter("ClOption2"), String)
            End Get
            Set(ByVal value As String)
                Setter("ClOption2", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property ClOption3() As String
            Get
                Return CType(Getter("ClOption3"), String)
            End Get
            Set(ByVal value As String)
                Setter("ClOption3", value)
            End Set
        End Property
        ''' <summary>(String)</summary>
        <Bindable(True)> _
        Public Overridable Property ClOption4() As String
            Get
                Return CType(Getter("ClOption4"), String)
            End Get
            Set(ByVal value As String)
                Setter("ClOption4", value)
            End Set
        End Property


        ''' <summary>
        ''' Returns the descriptors for the application code object in the order of the list below.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim c As PropertyDescriptorCollection
            ' Twenty-five names fill array slots 0 to 24. Adding a property means adding its name
            ' here in the desired position.
            Dim f(25) As String
            Dim o(0) As Attribute
            f(0) = "OrganizationId"
            f(1) = "OrganizationUnitId"
            f(2) = "Subsystem"
            f(3) = "Type"
            f(4) = "Code"
            f(5) = "Description"
            f(6) = "DisplayOrder"
            f(7) = "ActiveFlag"
            f(8) = "AvailableToWebFlag"
            f(9) = "Option1"
            f(10) = "Option2"
            f(11) = "Option3"
            f(12) = "AddedBy"
            f(13) = "AddedOn"
            f(14) = "ChangedBy"
            f(15) = "ChangedOn"
            f(16) = "ConcurrencyId"
            ' Listed after ConcurrencyId, so bound views show Option4 onward after the audit
            ' columns rather than next to Option1 to Option3.
            f(17) = "Option4"
            f(18) = "Option5"
            f(19) = "Option6"
            f(20) = "HelpText"
            f(21) = "ClOption1"
            f(22) = "ClOption2"
            f(23) = "ClOption3"
            f(24) = "ClOption4"
            o(0) = New BindableAttribute(True)
            ' The descriptor source is the mapped API type for DRATATIXApplicationCode.
            c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DRATATIXApplicationCode)), o)
            ' Sort places the 25 named descriptors in list order, starting with OrganizationId and
            ' ending with ClOption4, followed by any unnamed ones alphabetically.
            Return c.Sort(f)

        End Function
    End Class

End Namespace
