' Models one question attached to a product or fund-raising event as a bindable business object,
' holding its text, type, data type, ordering and active dates. Each data property reads through
' the inherited Getter under its own name and converts with CBool, CDate, CLng, CInt or CStr.
' Writable properties store through Setter with the same key. Construction, collection linkage,
' serialization hooks and descriptor ordering follow the same pattern as the other business
' objects in this document.
Imports Milerel.API.Core
Namespace OrderInfo
    <Serializable(), ComponentModel.Description("Order Product Question")> _
    Public Class OrderProductQuestion
        Inherits BusinessObject
        ''' <summary>
        ''' One logger is shared across all instances. In this class, only the serialization hooks
        ''' below write to it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' If Getter returns Nothing, CBool gives False, so an unset flag reads as inactive. A
        ''' string value converts only if it is "True", "False" or numeric text.
        ''' </summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property ActiveFlag() As Boolean
            Get
                Return CBool(Getter("ActiveFlag"))
            End Get
            Set
                Setter("ActiveFlag", value)
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As DateTime
            Get
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As DateTime
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        ''' <summary>
        ''' This is read as Long here. If Getter returns Nothing, CLng yields 0, so a missing value
        ''' and a zero value look the same.
        ''' </summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        ''' <summary>
        ''' Nothing in this class checks that EndDate falls on or after StartDate. An unset value
        ''' reads as the default DateTime because of CDate.
        ''' </summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property EndDate() As DateTime
            Get
                Return CDate(Getter("EndDate"))
            End Get
            Set
                Setter("EndDate", value)
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable Property FundRaisingEventDetailId() As Long
            Get
                ' If Getter returns a non-integral number, CLng rounds half to even. For example,
                ' 2.5 becomes 2 and 3.5 becomes 4. A value of Nothing becomes 0.
                Return CLng(Getter("FundRaisingEventDetailId"))
            End Get
            Set
                Setter("FundRaisingEventDetailId", value)
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable Property FundRaisingEventMasterId() As Long
            Get
                Return CLng(Getter("FundRaisingEventMasterId"))
            End Get
            Set
                Setter("FundRaisingEventMasterId", value)
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable Property FundRaisingEventProductId() As Long
            Get
                Return CLng(Getter("FundRaisingEventProductId"))
            End Get
            Set
                Setter("FundRaisingEventProductId", value)
            End Set
        End Property

        '''<summary>
        '''null = apply to all products, a = apply to selected
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property LinkApproach() As String
            Get
                ' The value is returned as raw text. This class does not interpret or restrict it.
                Return CStr(Getter("LinkApproach"))
            End Get
            Set
                Setter("LinkApproach", value)
            End Set
        End Property

        '''<summary>
        '''PK
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property OrderProductQuestionId() As Long
            Get
                ' Because this key has a setter, it can be assigned on the object.
                ' OrderProductQuestionAnswer carries a property with the same name and Long type.
                Return CLng(Getter("OrderProductQuestionId"))
            End Get
            Set
                Setter("OrderProductQuestionId", value)
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable Property ProductId() As Long
            Get
                Return CLng(Getter("ProductId"))
            End Get
            Set
                Setter("ProductId", value)
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable Property QuestionCategoryCode() As String
            Get
                Return CStr(Getter("QuestionCategoryCode"))
            End Get
            Set
                Setter("QuestionCategoryCode", value)
            End Set
        End Property

        '''<summary>
        '''"FRQUESTION", IHM_QUESTION.QUESTION_ID
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property QuestionDescription() As String
            Get
                Return CStr(Getter("QuestionDescription"))
            End Get
            Set
                Setter("QuestionDescription", value)
            End Set
        End Property

        '''<summary>
        '''Not Null
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property QuestionText() As String
            Get
                ' The text is returned as is. A Nothing from Getter stays Nothing after CStr.
                Return CStr(Getter("QuestionText"))
            End Get
            Set
                Setter("QuestionText", value)
            End Set
        End Property

        '''<summary>
        '''not null: include A (alpha numeric) and AN (numeric)
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property QuestionTypeCode() As String
            Get
                Return CStr(Getter("QuestionTypeCode"))
            End Get
            Set
                Setter("QuestionTypeCode", value)
            End Set
        End Property

        '''<summary>
        '''N = not required. 
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property RequiredFlag() As Boolean
            Get
                ' Like ActiveFlag, this is read with CBool, so an unset value reads as False.
                Return CBool(Getter("RequiredFlag"))
            End Get
            Set
                Setter("RequiredFlag", value)
            End Set
        End Property

        '''<summary>
        '''Not null.  text, number, currency, date. 
        '''</summary>
        <ComponentModel.Bindable(True)> _
        Public Overridable Property ResponseDataType() As String
            Get
                Return CStr(Getter("ResponseDataType"))
            End Get
            Set
                Setter("ResponseDataType", value)
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable Property SortOrder() As Integer
            Get
                ' CInt turns Nothing into 0, so unset questions share sort position 0.
                ' Non-integral values round half to even.
                Return CInt(Getter("SortOrder"))
            End Get
            Set
                Setter("SortOrder", value)
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable Property StartDate() As DateTime
            Get
                Return CDate(Getter("StartDate"))
            End Get
            Set
                ' This is read through CDate, so an unset start reads as the default DateTime,
                ' which is earlier than any real date.
                Setter("StartDate", value)
            End Set
        End Property

        <ComponentModel.Bindable(True)> _
        Public Overridable Property Subsystem() As String
            Get
                Return CStr(Getter("Subsystem"))
            End Get
            Set
                Setter("Subsystem", value)
            End Set
        End Property
        ''' <summary>
        ''' Uses the parameterless base constructor, with no container, row or schema.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' Passes Nothing as the row to the two-argument base constructor, so the base decides
            ' how an object without a row behaves.
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' This is the deserialization constructor. It hands the stored data straight to the base.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Links this item type to the OrderProductQuestions collection type.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(OrderProductQuestions)
            End Get
        End Property

        ''' <summary>
        ''' Logs before calling the base, so the entry appears even when the base fails. This class
        ''' adds no transient values.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")

            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' This is the reading counterpart of the hook above. It logs first and then lets the base
        ''' restore transient values.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' Shared, so callers can get ordered descriptors without an instance. The names listed
        ''' must match the property names above exactly.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
            Dim properties(22) As String
            Dim attributes(0) As Attribute

            properties(0) = "ActiveFlag"
            properties(1) = "AddedBy"
            properties(2) = "AddedOn"
            properties(3) = "ChangedBy"
            properties(4) = "ChangedOn"
            properties(5) = "ConcurrencyId"
            properties(6) = "EndDate"
            properties(7) = "FundRaisingEventDetailId"
            properties(8) = "FundRaisingEventMasterId"
            properties(9) = "FundRaisingEventProductId"
            properties(10) = "LinkApproach"
            properties(11) = "OrderProductQuestionId"
            properties(12) = "ProductId"
            properties(13) = "QuestionCategoryCode"
            properties(14) = "QuestionDescription"
            properties(15) = "QuestionText"
            properties(16) = "QuestionTypeCode"
            properties(17) = "RequiredFlag"
            properties(18) = "ResponseDataType"
            properties(19) = "SortOrder"
            properties(20) = "StartDate"
            properties(21) = "Subsystem"
            ' The filter attribute asks for properties marked Bindable(True), which every data
            ' property in this class carries.
            attributes(0) = New ComponentModel.BindableAttribute(True)
            ' Sort places the named descriptors first in array order. Any others follow
            ' alphabetically.
            Return App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(OrderProductQuestion)), attributes).Sort(properties)
        End Function
    End Class
End Namespace
