' Wraps one application question answer as a bindable business object. Record-backed properties
' pass a column name to the base Getter and Setter and convert the returned Object with CStr,
' CDate, CLng, CInt or CDec. The twelve DRATATIX settings declared as Friend fields exist only on
' the object, not in the record. AddTransientPropertiesForSerialization and
' DeserializeTransientProperties therefore have to stay paired: the first copies those fields into
' TransientPropertyList by key, and the second reads the same keys back after the base has
' restored the record. PropertyDescriptors fixes the order in which the record-backed properties
' are listed for binding.
Imports System.Runtime.Serialization
Imports System.ComponentModel

Imports Milerel.API.Core
Imports Milerel.Logging
Imports Milerel.Common.Core

Namespace ApplicationInfo
	''' <summary>
	''' Answer to one application question. Most values live in the underlying record through Getter
	''' and Setter, but the DRATATIX answer settings are kept in plain fields and carried through
	''' serialization by hand.
	''' </summary>
	<Serializable(), Description("Application Question Answer")> _
	Public Class ApplicationQuestionAnswer
		Inherits BusinessObject
		
		''' <summary>
		''' These fields are Friend, so code elsewhere in the assembly can assign them directly
		''' without going through the Overridable properties. The string fields start as
		''' String.Empty, so a new object reads empty text, while numbers start at 0 and flags at
		''' False.
		''' </summary>
		Friend _DRATATIXAllowMultipleAnswersFlag As Boolean
		Friend _DRATATIXAnswerRequiredFlag As Boolean
		Friend _DRATATIXAnswerRequiredMilerel360Flag As Boolean
		Friend _DRATATIXAnswerString As String = String.Empty
		Friend _DRATATIXAnswerTextNumeric As Decimal
		Friend _DRATATIXAnswerTypeCodeString As String = String.Empty
		Friend _DRATATIXAnswerValidationCode As String = String.Empty
		Friend _DRATATIXDefaultAnswerSubcode As String = String.Empty
		Friend _DRATATIXMaxTextLength As Integer
		Friend _DRATATIXQuestionCategoryCode As String = String.Empty
		Friend _DRATATIXQuestionCategoryDesc As String = String.Empty
		Friend _DRATATIXSubsystem As String = String.Empty
		
		''' <summary>
		''' One logger is shared by every instance, and this class uses it only for the Debug traces
		''' in the two serialization overrides.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
		
		Public Sub New()
			MyBase.New()
		End Sub
		
		''' <summary>
		''' Same as the two-argument form with Nothing as the row, for an object created inside a
		''' collection without an existing DataRow.
		''' </summary>
		Public Sub New(Container As BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub
		
		Public Sub New(Container As BusinessObjectCollection, Row As DataRow)
			MyBase.New(Container, Row)
		End Sub
		
		Public Sub New(Schema As Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' Deserialization constructor for the Serializable class; the base rebuilds the record
		''' from info. The DRATATIX fields are restored later by DeserializeTransientProperties.
		''' </summary>
		Public Sub New(info As SerializationInfo, context As StreamingContext)
			MyBase.New(info, context)
		End Sub
		
		''' <summary>
		''' Names ApplicationQuestionAnswers as the collection type that holds this object, so it
		''' has to change together with that class's name.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As Type
			Get
				Return GetType(ApplicationQuestionAnswers)
			End Get
		End Property
		
		''' <summary>
		''' Copies every DRATATIX setting into TransientPropertyList so it is written along with the
		''' object. A new in-memory field that is not added here and in
		''' DeserializeTransientProperties resets to its default after a round trip.
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			' The base runs first, so any entries it places in TransientPropertyList already exist
			' before the twelve keys below are set. A base entry with one of these names would be
			' overwritten here.
			MyBase.AddTransientPropertiesForSerialization()
			' The ContainsKey test lets the method run again on the same object: the stored value
			' is replaced instead of the key being added a second time. Values are read through
			' the Overridable properties, so a subclass override decides what is written.
			If TransientPropertyList.ContainsKey("DRATATIXAllowMultipleAnswersFlag") Then
				TransientPropertyList("DRATATIXAllowMultipleAnswersFlag") = Me.DRATATIXAllowMultipleAnswersFlag
			Else
				TransientPropertyList.Add("DRATATIXAllowMultipleAnswersFlag", Me.DRATATIXAllowMultipleAnswersFlag)
			End If
			If TransientPropertyList.ContainsKey("DRATATIXAnswerRequiredFlag") Then
				TransientPropertyList("DRATATIXAnswerRequiredFlag") = Me.DRATATIXAnswerRequiredFlag
			Else
				TransientPropertyList.Add("DRATATIXAnswerRequiredFlag", Me.DRATATIXAnswerRequiredFlag)
			End If
			If TransientPropertyList.ContainsKey("DRATATIXAnswerRequiredMilerel360Flag") Then
				TransientPropertyList("DRATATIXAnswerRequiredMilerel360Flag") = Me.DRATATIXAnswerRequiredMilerel360Flag
			Else
				TransientPropertyList.Add("DRATATIXAnswerRequiredMilerel360Flag", Me.DRATATIXAnswerRequiredMilerel360Flag)
			End If
			If TransientPropertyList.ContainsKey("DRATATIXAnswerString") Then
				TransientPropertyList("DRATATIXAnswerString") = Me.DRATATIXAnswerString
			Else
				TransientPropertyList.Add("DRATATIXAnswerString", Me.DRATATIXAnswerString)
			End If
			' Numeric values are stored boxed. For example, a DRATATIXMaxTextLength of 50 goes in
			' as the boxed Integer 50 under the key "DRATATIXMaxTextLength".
			If TransientPropertyList.ContainsKey("DRATATIXAnswerTextNumeric") Then
				TransientPropertyList("DRATATIXAnswerTextNumeric") = Me.DRATATIXAnswerTextNumeric
			Else
				TransientPropertyList.Add("DRATATIXAnswerTextNumeric", Me.DRATATIXAnswerTextNumeric)
			End If
			If TransientPropertyList.ContainsKey("DRATATIXAnswerTypeCodeString") Then
				TransientPropertyList("DRATATIXAnswerTypeCodeString") = Me.DRATATIXAnswerTypeCodeString
			Else
				TransientPropertyList.Add("DRATATIXAnswerTypeCodeString", Me.DRATATIXAnswerTypeCodeString)
			End If
			If TransientPropertyList.ContainsKey("DRATATIXAnswerValidationCode") Then
				TransientPropertyList("DRATATIXAnswerValidationCode") = Me.DRATATIXAnswerValidationCode
			Else
				TransientPropertyList.Add("DRATATIXAnswerValidationCode", Me.DRATATIXAnswerValidationCode)
			End If
			If TransientPropertyList.ContainsKey("DRATATIXDefaultAnswerSubcode") Then
				TransientPropertyList("DRATATIXDefaultAnswerSubcode") = Me.DRATATIXDefaultAnswerSubcode
			Else
				TransientPropertyList.Add("DRATATIXDefaultAnswerSubcode", Me.DRATATIXDefaultAnswerSubcode)
			End If
			If TransientPropertyList.ContainsKey("DRATATIXMaxTextLength") Then
				TransientPropertyList("DRATATIXMaxTextLength") = Me.DRATATIXMaxTextLength
			Else
				TransientPropertyList.Add("DRATATIXMaxTextLength", Me.DRATATIXMaxTextLength)
			End If
			If TransientPropertyList.ContainsKey("DRATATIXQuestionCategoryCode") Then
				TransientPropertyList("DRATATIXQuestionCategoryCode") = Me.DRATATIXQuestionCategoryCode
			Else
				TransientPropertyList.Add("DRATATIXQuestionCategoryCode", Me.DRATATIXQuestionCategoryCode)
			End If
			If TransientPropertyList.ContainsKey("DRATATIXQuestionCategoryDesc") Then
				TransientPropertyList("DRATATIXQuestionCategoryDesc") = Me.DRATATIXQuestionCategoryDesc
			Else
				TransientPropertyList.Add("DRATATIXQuestionCategoryDesc", Me.DRATATIXQuestionCategoryDesc)
			End If
			If TransientPropertyList.ContainsKey("DRATATIXSubsystem") Then
				TransientPropertyList("DRATATIXSubsystem") = Me.DRATATIXSubsystem
			Else
				TransientPropertyList.Add("DRATATIXSubsystem", Me.DRATATIXSubsystem)
			End If
		End Sub
		
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			' After the base restores its part, every key is read without a ContainsKey check. The
			' key strings here must therefore match those written in
			' AddTransientPropertiesForSerialization exactly, and each of them must have been
			' written.
			MyBase.DeserializeTransientProperties()
			' CType converts each stored Object back to the property's type. Assignment goes
			' through the property setter, so subclass overrides also see the restored value.
			DRATATIXAllowMultipleAnswersFlag = CType(TransientPropertyList("DRATATIXAllowMultipleAnswersFlag"), Boolean)
			DRATATIXAnswerRequiredFlag = CType(TransientPropertyList("DRATATIXAnswerRequiredFlag"), Boolean)
			DRATATIXAnswerRequiredMilerel360Flag = CType(TransientPropertyList("DRATATIXAnswerRequiredMilerel360Flag"), Boolean)
			' A string that was Nothing when written comes back as Nothing, not String.Empty,
			' because CType to String passes Nothing through unchanged.
			DRATATIXAnswerString = CType(TransientPropertyList("DRATATIXAnswerString"), String)
			DRATATIXAnswerTextNumeric = CType(TransientPropertyList("DRATATIXAnswerTextNumeric"), Decimal)
			DRATATIXAnswerTypeCodeString = CType(TransientPropertyList("DRATATIXAnswerTypeCodeString"), String)
			DRATATIXAnswerValidationCode = CType(TransientPropertyList("DRATATIXAnswerValidationCode"), String)
			DRATATIXDefaultAnswerSubcode = CType(TransientPropertyList("DRATATIXDefaultAnswerSubcode"), String)
			' The boxed 50 stored for DRATATIXMaxTextLength comes back here as the Integer 50.
			DRATATIXMaxTextLength = CType(TransientPropertyList("DRATATIXMaxTextLength"), Integer)
			DRATATIXQuestionCategoryCode = CType(TransientPropertyList("DRATATIXQuestionCategoryCode"), String)
			DRATATIXQuestionCategoryDesc = CType(TransientPropertyList("DRATATIXQuestionCategoryDesc"), String)
			DRATATIXSubsystem = CType(TransientPropertyList("DRATATIXSubsystem"), String)
		End Sub
		
		''' <summary>
		''' The DRATATIX properties only read and write the fields above. They never touch the record,
		''' so nothing set here reaches Getter or Setter.
		''' </summary>
		<Bindable(True)> _
		Overridable Property DRATATIXAllowMultipleAnswersFlag As Boolean
			Get
			
				' These accessors only copy the field in and out and check nothing. Setting
				' DRATATIXMaxTextLength to -1 stores -1, and -1 is what gets serialized.
				Return _DRATATIXAllowMultipleAnswersFlag
			End Get
			Set(Value As Boolean)
			
				_DRATATIXAllowMultipleAnswersFlag = Value
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property DRATATIXAnswerRequiredFlag As Boolean
			Get
			
				Return _DRATATIXAnswerRequiredFlag
			End Get
			Set(Value As Boolean)
			
				_DRATATIXAnswerRequiredFlag = Value
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property DRATATIXAnswerRequiredMilerel360Flag As Boolean
			Get
			
				Return _DRATATIXAnswerRequiredMilerel360Flag
			End Get
			Set(Value As Boolean)
			
				_DRATATIXAnswerRequiredMilerel360Flag = Value
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property DRATATIXAnswerString As String
			Get
			
				Return _DRATATIXAnswerString
			End Get
			Set(Value As String)
			
				' Assigning Nothing replaces the String.Empty default, and that Nothing then also
				' travels through serialization.
				_DRATATIXAnswerString = Value
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property DRATATIXAnswerTextNumeric As Decimal
			Get
			
				Return _DRATATIXAnswerTextNumeric
			End Get
			Set(Value As Decimal)
			
				_DRATATIXAnswerTextNumeric = Value
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property DRATATIXAnswerTypeCodeString As String
			Get
			
				Return _DRATATIXAnswerTypeCodeString
			End Get
			Set(Value As String)
			
				_DRATATIXAnswerTypeCodeString = Value
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property DRATATIXAnswerValidationCode As String
			Get
			
				Return _DRATATIXAnswerValidationCode
			End Get
			Set(Value As String)
			
				_DRATATIXAnswerValidationCode = Value
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property DRATATIXDefaultAnswerSubcode As String
			Get
			
				Return _DRATATIXDefaultAnswerSubcode
			End Get
			Set(Value As String)
			
				_DRATATIXDefaultAnswerSubcode = Value
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property DRATATIXMaxTextLength As Integer
			Get
			
				Return _DRATATIXMaxTextLength
			End Get
			Set(Value As Integer)
			
				_DRATATIXMaxTextLength = Value
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property DRATATIXQuestionCategoryCode As String
			Get
			
				Return _DRATATIXQuestionCategoryCode
			End Get
			Set(Value As String)
			
				_DRATATIXQuestionCategoryCode = Value
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property DRATATIXQuestionCategoryDesc As String
			Get
			
				Return _DRATATIXQuestionCategoryDesc
			End Get
			Set(Value As String)
			
				_DRATATIXQuestionCategoryDesc = Value
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property DRATATIXSubsystem As String
			Get
			
				Return _DRATATIXSubsystem
			End Get
			Set(Value As String)
			
				_DRATATIXSubsystem = Value
			End Set
		End Property
		''' <summary>
		''' AddedBy, AddedOn, ChangedBy, ChangedOn and ConcurrencyId have no setter, so this class
		''' never writes them to the record.
		''' </summary>
		<Bindable(True)> _
		Overridable ReadOnly Property AddedBy As String
			Get
			
				Return CStr(Me.Getter("AddedBy"))
			End Get
		End Property
		<Bindable(True)> _
		Overridable ReadOnly Property AddedOn As DateTime
			Get
			
				' CDate converts the Object that Getter returns, and the record-backed properties
				' below follow the same pattern with CStr, CLng, CInt and CDec. A value that
				' cannot convert raises an error when the property is read, not when it is stored.
				Return CDate(Me.Getter("AddedOn"))
			End Get
		End Property
		''' <summary>
		''' Settable record properties hand the typed value to Setter under the same column name
		''' that Getter reads. That string must also match the entry in PropertyDescriptors, or the
		''' property loses its fixed position in the bound order.
		''' </summary>
		<Bindable(True)> _
		Overridable Property AnswerDate As DateTime
			Get
			
				Return CDate(Me.Getter("AnswerDate"))
			End Get
			Set(Value As DateTime)
			
				Me.Setter("AnswerDate", Value)
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property AnswerSubcode As String
			Get
			
				Return CStr(Me.Getter("AnswerSubcode"))
			End Get
			Set(Value As String)
			
				Me.Setter("AnswerSubcode", Value)
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property AnswerText As String
			Get
			
				Return CStr(Me.Getter("AnswerText"))
			End Get
			Set(Value As String)
			
				Me.Setter("AnswerText", Value)
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property ApplicationQuestionAnswerId As Long
			Get
			
				Return CLng(Me.Getter("ApplicationQuestionAnswerId"))
			End Get
			Set(Value As Long)
			
				Me.Setter("ApplicationQuestionAnswerId", Value)
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property ApplicationQuestionId As Long
			Get
			
				Return CLng(Me.Getter("ApplicationQuestionId"))
			End Get
			Set(Value As Long)
			
				Me.Setter("ApplicationQuestionId", Value)
			End Set
		End Property
		<Bindable(True)> _
		Overridable ReadOnly Property ChangedBy As String
			Get
			
				Return CStr(Me.Getter("ChangedBy"))
			End Get
		End Property
		<Bindable(True)> _
		Overridable ReadOnly Property ChangedOn As DateTime
			Get
			
				Return CDate(Me.Getter("ChangedOn"))
			End Get
		End Property
		''' <summary>
		''' Unlike the field-backed DRATATIX settings, DRATATIXAnswerMcid and DRATATIXAnswerScid are
		''' record columns read through Getter and Setter. That is why they appear in
		''' PropertyDescriptors and need no transient handling.
		''' </summary>
		<Bindable(True)> _
		Overridable Property DRATATIXAnswerMcid As String
			Get
			
				Return CStr(Me.Getter("DRATATIXAnswerMcid"))
			End Get
			Set(Value As String)
			
				Me.Setter("DRATATIXAnswerMcid", Value)
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property DRATATIXAnswerScid As Integer
			Get
			
				Return CInt(Me.Getter("DRATATIXAnswerScid"))
			End Get
			Set(Value As Integer)
			
				Me.Setter("DRATATIXAnswerScid", Value)
			End Set
		End Property
		''' <summary>
		''' ConcurrencyId is read as String here, while ApplicationQuickHelp reads its ConcurrencyId
		''' as Long.
		''' </summary>
		<Bindable(True)> _
		Overridable ReadOnly Property ConcurrencyId As String
			Get
			
				Return CStr(Me.Getter("ConcurrencyId"))
			End Get
		End Property
		<Bindable(True)> _
		Overridable Property CustomerResponseDate As DateTime
			Get
			
				Return CDate(Me.Getter("CustomerResponseDate"))
			End Get
			Set(Value As DateTime)
			
				Me.Setter("CustomerResponseDate", Value)
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property MasterCustomerId As String
			Get
			
				Return CStr(Me.Getter("MasterCustomerId"))
			End Get
			Set(Value As String)
			
				Me.Setter("MasterCustomerId", Value)
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property OrderLineNumber As Decimal
			Get
			
				Return CDec(Me.Getter("OrderLineNumber"))
			End Get
			Set(Value As Decimal)
			
				Me.Setter("OrderLineNumber", Value)
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property OrderNumber As String
			Get
			
				Return CStr(Me.Getter("OrderNumber"))
			End Get
			Set(Value As String)
			
				Me.Setter("OrderNumber", Value)
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property ProductId As Long
			Get
			
				Return CLng(Me.Getter("ProductId"))
			End Get
			Set(Value As Long)
			
				Me.Setter("ProductId", Value)
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property ProductUniqueId As Long
			Get
			
				Return CLng(Me.Getter("ProductUniqueId"))
			End Get
			Set(Value As Long)
			
				Me.Setter("ProductUniqueId", Value)
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property QuestionResponseSeq As Long
			Get
			
				Return CLng(Me.Getter("QuestionResponseSeq"))
			End Get
			Set(Value As Long)
			
				Me.Setter("QuestionResponseSeq", Value)
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property QuestionText As String
			Get
			
				Return CStr(Me.Getter("QuestionText"))
			End Get
			Set(Value As String)
			
				Me.Setter("QuestionText", Value)
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property SubCustomerId As Integer
			Get
			
				Return CInt(Me.Getter("SubCustomerId"))
			End Get
			Set(Value As Integer)
			
				Me.Setter("SubCustomerId", Value)
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property WorkflowId As String
			Get
			
				Return CStr(Me.Getter("WorkflowId"))
			End Get
			Set(Value As String)
			
				Me.Setter("WorkflowId", Value)
			End Set
		End Property
		<Bindable(True)> _
		Overridable Property RateStructure As String
			Get
			
				Return CStr(Me.Getter("RateStructure"))
			End Get
			Set(Value As String)
			
				Me.Setter("RateStructure", Value)
			End Set
		End Property
		
		''' <summary>
		''' Builds the descriptor list used for binding. f holds the record-backed property names in
		''' display order, o holds the BindableAttribute(True) passed to TypeCache.GetProperties,
		''' and the result is sorted by f.
		''' </summary>
		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim c As PropertyDescriptorCollection
			Dim f(23) As String
			Dim o(0) As Attribute
			f(0) = "AddedBy"
			f(1) = "AddedOn"
			f(2) = "AnswerDate"
			f(3) = "AnswerSubcode"
			f(4) = "AnswerText"
			f(5) = "ApplicationQuestionAnswerId"
			f(6) = "ApplicationQuestionId"
			f(7) = "ChangedBy"
			f(8) = "ChangedOn"
			f(9) = "DRATATIXAnswerMcid"
			f(10) = "DRATATIXAnswerScid"
			f(11) = "ConcurrencyId"
			f(12) = "CustomerResponseDate"
			f(13) = "MasterCustomerId"
			f(14) = "OrderLineNumber"
			f(15) = "OrderNumber"
			f(16) = "ProductId"
			f(17) = "ProductUniqueId"
			f(18) = "QuestionResponseSeq"
			f(19) = "QuestionText"
			' RateStructure comes before SubCustomerId here, following alphabetical order rather
			' than the order in which the properties are declared. The bound order follows this
			' array, not the declarations.
			f(20) = "RateStructure"
			f(21) = "SubCustomerId"
			f(22) = "WorkflowId"
			o(0) = New BindableAttribute(True)
			' The type passed is whatever GetAPITypeForInterface resolves for
			' ApplicationQuestionAnswer, so the descriptors describe that resolved type.
			c = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(ApplicationQuestionAnswer)), o)
			' PropertyDescriptorCollection.Sort puts the named properties first, in array order,
			' and any other returned properties after them alphabetically. The DRATATIX properties are
			' not named, so if they are returned they follow WorkflowId.
			Return c.Sort(f)
		End Function
		
	End Class
End Namespace
