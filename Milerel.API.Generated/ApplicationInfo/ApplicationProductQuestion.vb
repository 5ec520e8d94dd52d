' Represents one application product question as a bindable business object. Each property reads
' its value through the inherited Getter, and each settable one writes through Setter, both keyed
' by a string equal to the property name. Four constructors hand BusinessObject an empty object, a
' collection with or without a DataRow, or a Schema, and a fifth serves deserialization. The
' serialization hooks only log and then defer to the base. PropertyDescriptors returns the
' descriptors of the Bindable(True) properties in the order its name array fixes, so that array
' must change whenever a property is added or renamed.
Imports Milerel.API.Core
Imports Milerel.Common.Core.Attributes
Imports System.ComponentModel
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace ApplicationInfo
    ''' <summary>
    ''' Serializable lets a formatter persist whole instances, and the Description text is the
    ''' readable name that component-model tooling shows for the type.
    ''' </summary>
    <Serializable()>
    <Description("Application Product Question")>
    Public Class ApplicationProductQuestion
        Inherits BusinessObject
        ''' <summary>
        ''' One logger is shared by every instance and named after this class; only the two
        ''' serialization hooks write to it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Attaches the object to Container with no DataRow by passing Nothing for the row.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' Passes Row straight to the base; this class never reads the row itself.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Returns the Type of the ApplicationProductQuestions collection, not an instance, so code
        ''' holding a BusinessObject can learn which collection type pairs with it; rename both
        ''' together.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(ApplicationProductQuestions)
            End Get
        End Property
#Region " DES "

        ''' <summary>
        ''' Constructors are not inherited, so this type needs its own (SerializationInfo,
        ''' StreamingContext) constructor for the runtime to find when deserializing; it forwards
        ''' both arguments unchanged.
        ''' </summary>
        Public Sub New(info As Runtime.Serialization.SerializationInfo, context As Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
        ''' <summary>
        ''' Logs with BusinessContext and then defers to the base. This class adds no transient
        ''' values, so an override that adds some should still call MyBase.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

#End Region 'DES

        ''' <summary>
        ''' PropertyDescriptors asks for descriptors with BindableAttribute(True), so keep this mark
        ''' on any property meant to appear there. Read-only properties like this one have no
        ''' Setter, so this class offers no way to write them.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property ActiveFlag() As Boolean
            Get
                ' If Getter returns Nothing, CType yields False instead of throwing. The same
                ' holds for every Boolean flag here, including DRATATIXAnswerRequiredMILEREL360Flag.
                ActiveFlag = CType(Getter("ActiveFlag"), Boolean)
            End Get
        End Property

        ''' <summary>
        ''' A String read passes Nothing through as Nothing rather than as an empty string, so check
        ''' for Nothing before using this or any other String property here.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                AddedBy = CType(Getter("AddedBy"), String)
            End Get
        End Property

        ''' <summary>
        ''' If Getter returns Nothing, CType gives Date.MinValue (1 January 0001, midnight) instead
        ''' of throwing. AddedOn, ChangedOn, StartDate and EndDate all read that way, so test for
        ''' Date.MinValue rather than Nothing.
        ''' </summary>
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                AddedOn = CType(Getter("AddedOn"), Date)
            End Get
        End Property

        ''' <summary>
        ''' Setter gets the key and the value boxed as Object, and the getter converts it back, so
        ''' whatever is stored under a key must convert to the property's type.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property AllowMultipleAnswersFlag() As Boolean
            Get
                AllowMultipleAnswersFlag = CType(Getter("AllowMultipleAnswersFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("AllowMultipleAnswersFlag", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property AnswerRequiredFlag() As Boolean
            Get
                AnswerRequiredFlag = CType(Getter("AnswerRequiredFlag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("AnswerRequiredFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' A Nothing from Getter reads as 0 for this and every Long property, so an id of 0 cannot
        ''' be told apart from a missing one.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property ApplicationProductQuestionId() As Long
            Get
                ApplicationProductQuestionId = CType(Getter("ApplicationProductQuestionId"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("ApplicationProductQuestionId", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property ApplicationQuestionCode() As String
            Get
                ApplicationQuestionCode = CType(Getter("ApplicationQuestionCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("ApplicationQuestionCode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property ApplicationQuestionId() As Long
            Get
                ApplicationQuestionId = CType(Getter("ApplicationQuestionId"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("ApplicationQuestionId", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                ChangedBy = CType(Getter("ChangedBy"), String)
            End Get
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                ChangedOn = CType(Getter("ChangedOn"), Date)
            End Get
        End Property

        <Bindable(True)>
        Public Overridable Property DRATATIXAnswerRequiredMILEREL360Flag() As Boolean
            Get
                DRATATIXAnswerRequiredMILEREL360Flag = CType(Getter("DRATATIXAnswerRequiredMILEREL360Flag"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Setter("DRATATIXAnswerRequiredMILEREL360Flag", value)
            End Set
        End Property

        ''' <summary>
        ''' This is the only Integer property. A stored value above 2147483647, such as 2147483648,
        ''' makes CType throw OverflowException. A stored Double is rounded to even, so 2.5 reads as
        ''' 2.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property DRATATIXMaxTextLength() As Integer
            Get
                DRATATIXMaxTextLength = CType(Getter("DRATATIXMaxTextLength"), Integer)
            End Get
            Set(ByVal value As Integer)
                Setter("DRATATIXMaxTextLength", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property DRATATIXProductClassQuestionId() As Long
            Get
                DRATATIXProductClassQuestionId = CType(Getter("DRATATIXProductClassQuestionId"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("DRATATIXProductClassQuestionId", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As String
            Get
                ConcurrencyId = CType(Getter("ConcurrencyId"), String)
            End Get
        End Property

        ''' <summary>
        ''' StartDate and EndDate are separate keys, and nothing here keeps EndDate on or after
        ''' StartDate.
        ''' </summary>
        <Bindable(True)>
        Public Overridable Property EndDate() As Date
            Get
                EndDate = CType(Getter("EndDate"), Date)
            End Get
            Set(ByVal value As Date)
                Setter("EndDate", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property ProductId() As Long
            Get
                ProductId = CType(Getter("ProductId"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("ProductId", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property QuestionText() As String
            Get
                QuestionText = CType(Getter("QuestionText"), String)
            End Get
            Set(ByVal value As String)
                Setter("QuestionText", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property SortOrder() As Long
            Get
                SortOrder = CType(Getter("SortOrder"), Long)
            End Get
            Set(ByVal value As Long)
                Setter("SortOrder", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property StartDate() As Date
            Get
                StartDate = CType(Getter("StartDate"), Date)
            End Get
            Set(ByVal value As Date)
                Setter("StartDate", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property AnswerTypeCode() As String
            Get
                AnswerTypeCode = CType(Getter("AnswerTypeCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("AnswerTypeCode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property AnswerValidationCode() As String
            Get
                AnswerValidationCode = CType(Getter("AnswerValidationCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("AnswerValidationCode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property DefaultAnswerSubcode() As String
            Get
                DefaultAnswerSubcode = CType(Getter("DefaultAnswerSubcode"), String)
            End Get
            Set(ByVal value As String)
                Setter("DefaultAnswerSubcode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property PresentationCode() As String
            Get
                PresentationCode = CType(Getter("PresentationCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("PresentationCode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property QuestionCategoryCode() As String
            Get
                QuestionCategoryCode = CType(Getter("QuestionCategoryCode"), String)
            End Get
            Set(ByVal value As String)
                Setter("QuestionCategoryCode", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property RateStructure() As String
            Get
                RateStructure = CType(Getter("RateStructure"), String)
            End Get
            Set(ByVal value As String)
                Setter("RateStructure", value)
            End Set
        End Property

        <Bindable(True)>
        Public Overridable Property Subsystem() As String
            Get
                Subsystem = CType(Getter("Subsystem"), String)
            End Get
            Set(ByVal value As String)
                Setter("Subsystem", value)
            End Set
        End Property

        ''' <summary>
        ''' Metadata helper: gets the bindable property descriptors, sorted in a fixed order.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim properties As PropertyDescriptorCollection
            ' Each name's index is its position in the returned collection, starting with index 0.
            ' Names must match descriptor names exactly for Sort to place them.
            Dim propertyNames(26) As String
            Dim attributes(0) As Attribute
            ' Names run alphabetically except for the three DRATATIX entries, which sit between
            ' ChangedOn and ConcurrencyId. Adding a property means giving it a slot and moving
            ' every later entry up by one index.
            propertyNames(0) = "ActiveFlag"
            propertyNames(1) = "AddedBy"
            propertyNames(2) = "AddedOn"
            propertyNames(3) = "AllowMultipleAnswersFlag"
            propertyNames(4) = "AnswerRequiredFlag"
            propertyNames(5) = "AnswerTypeCode"
            propertyNames(6) = "AnswerValidationCode"
            propertyNames(7) = "ApplicationProductQuestionId"
            propertyNames(8) = "ApplicationQuestionCode"
            propertyNames(9) = "ApplicationQuestionId"
            propertyNames(10) = "ChangedBy"
            propertyNames(11) = "ChangedOn"
            ' The DRATATIX names sit after ChangedOn and before ConcurrencyId, so the alphabetical
            ' order ignores case. Insert new names by the same rule.
            propertyNames(12) = "DRATATIXAnswerRequiredMILEREL360Flag"
            propertyNames(13) = "DRATATIXMaxTextLength"
            propertyNames(14) = "DRATATIXProductClassQuestionId"
            ' Because of that placement, ConcurrencyId appears after
            ' DRATATIXProductClassQuestionId in the result, not straight after ChangedOn.
            propertyNames(15) = "ConcurrencyId"
            propertyNames(16) = "DefaultAnswerSubcode"
            propertyNames(17) = "EndDate"
            propertyNames(18) = "PresentationCode"
            propertyNames(19) = "ProductId"
            propertyNames(20) = "QuestionCategoryCode"
            propertyNames(21) = "QuestionText"
            propertyNames(22) = "RateStructure"
            propertyNames(23) = "SortOrder"
            propertyNames(24) = "StartDate"
            propertyNames(25) = "Subsystem"
            attributes(0) = New BindableAttribute(True)
            ' Descriptors come from the type that App.GetAPITypeForInterface returns for
            ' ApplicationProductQuestion, not from GetType(ApplicationProductQuestion) itself. The
            ' attributes array carries the single BindableAttribute(True) built just above.
            properties = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationProductQuestion)), attributes)
            ' Sort returns a new collection with the named descriptors first, in array order, and
            ' any others after them in the default alphabetical order. A bindable property missing
            ' from propertyNames therefore lands after Subsystem.
            Return (properties.Sort(propertyNames))
        End Function

    End Class
End Namespace
