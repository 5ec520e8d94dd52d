' TranscriptProgram is a serializable business object whose data properties are thin typed views
' over a value store held by BusinessObject: each getter passes a fixed key string to Getter and
' converts the returned Object with CType, and each setter hands the same key and the new value to
' Setter. The constructors only forward to the matching base constructors, so the base class
' decides where the data comes from: a container, a DataRow, a Schema or serialization data.
' ContainerType ties the object to the TranscriptPrograms collection type, and the two
' serialization hooks log a message and then defer to the base. The shared PropertyDescriptors
' function gives binding code the Bindable(True) properties in a fixed order.
Option Strict On
Option Explicit On

Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Milerel.Logging

Namespace TranscriptInfo
	''' <summary>
	''' Transcript Program
	''' </summary>
	<Serializable()> _
	<System.ComponentModel.Description("Transcript Program")> _
	Public Class TranscriptProgram
		Inherits BusinessObject


		''' <summary>
		''' Shared, so one logger is created when the type initializes and is used by every
		''' instance. Its only callers here are the two serialization hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Parameterless constructor that leaves all setup to BusinessObject.
        ''' </summary>
        Sub New()
            MyBase.New()
        End Sub

		''' <summary>
		''' Passes Nothing as the row, so the object joins the container without taking its values
		''' from an existing DataRow.
		''' </summary>
		Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub

		''' <summary>
		''' Joins the container and hands the row to the base. Any data the getters later return for
		''' this object depends on how the base stores that row.
		''' </summary>
		Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub

		''' <summary>
		''' Builds the object from a Schema alone, with no container or row.
		''' </summary>
		Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' This is present to simplify the serialization code
		''' </summary>
		Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			' If the base type implements ISerializable, formatters find this constructor by its
			' signature when they deserialize. Removing it or changing its parameters would make
			' deserialization fail even though nothing else calls it.
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' ContainerType
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				' The base class uses this to learn which collection type holds TranscriptProgram
				' objects. It must stay in step with the type TranscriptPrograms if that
				' collection type is renamed.
				Return GetType(TranscriptPrograms)
			End Get
		End Property

		''' <summary>
		''' AddTransientPropertiesForSerialization() is called when object is being serialized.  
		''' Here you can add any properties that you want to be available 
		''' 	in addition to the default object properties
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' BusinessContext is passed with the message so the log entry carries the object's
			' context. Anything a subclass adds must be read back in
			' DeserializeTransientProperties under the same name.
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

			' Overriders should first call the base class's version of this method

			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		''' <summary>
		''' DeserializeTransientProperties() is called when object is being de-serialized.  
		''' Here you can read in any custom properties that were added in the AddTransientPropertiesForSerialization() function
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			' Runs on the receiving side of serialization. It must read back exactly what
			' AddTransientPropertiesForSerialization wrote, so the two overrides change together.
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

			' Overriders should first call the base class's version of this method

			MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' Each property has the same shape. The key string alone picks the stored value, so
        ''' renaming a property without changing its key keeps the same data, while a mistyped key
        ''' reads or writes a different entry. Bindable(True) is what lets PropertyDescriptors
        ''' include the property.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationId As String
            Get
                Return CType(Getter("OrganizationId"), String)
            End Get
            Set(value As String)
                Setter("OrganizationId", value)
            End Set
        End Property
        ''' <summary>
        ''' Reference-typed getters such as this one return Nothing unchanged when Getter yields
        ''' Nothing, because CType to String passes Nothing through.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationUnitId As String
            Get
                Return CType(Getter("OrganizationUnitId"), String)
            End Get
            Set(value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProgramId As String
            Get
                Return CType(Getter("ProgramId"), String)
            End Get
            Set(value As String)
                Setter("ProgramId", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProgramTitle As String
            Get
                Return CType(Getter("ProgramTitle"), String)
            End Get
            Set(value As String)
                Setter("ProgramTitle", value)
            End Set
        End Property
        ''' <summary>
        ''' CType to Date follows VB conversion rules. If Getter yields Nothing, the getter returns
        ''' the default Date, 1/1/0001 00:00:00, rather than failing. A value that cannot be
        ''' converted throws InvalidCastException.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property StartDate As Date
            Get
                Return CType(Getter("StartDate"), Date)
            End Get
            Set(value As Date)
                Setter("StartDate", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property EndDate As Date
            Get
                Return CType(Getter("EndDate"), Date)
            End Get
            Set(value As Date)
                Setter("EndDate", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ValidUntilDate As Date
            Get
                Return CType(Getter("ValidUntilDate"), Date)
            End Get
            Set(value As Date)
                Setter("ValidUntilDate", value)
            End Set
        End Property
        ''' <summary>
        ''' Converts to Int64. If Getter yields Nothing the result is 0, so a caller cannot tell an
        ''' unset id from a real 0 through this property alone.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProductId As Int64
            Get
                Return CType(Getter("ProductId"), Int64)
            End Get
            Set(value As Int64)
                Setter("ProductId", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property Subsystem As String
            Get
                Return CType(Getter("Subsystem"), String)
            End Get
            Set(value As String)
                Setter("Subsystem", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ParentProduct As String
            Get
                Return CType(Getter("ParentProduct"), String)
            End Get
            Set(value As String)
                Setter("ParentProduct", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProductCode As String
            Get
                Return CType(Getter("ProductCode"), String)
            End Get
            Set(value As String)
                Setter("ProductCode", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ExamCode As String
            Get
                Return CType(Getter("ExamCode"), String)
            End Get
            Set(value As String)
                Setter("ExamCode", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CourseCode As String
            Get
                Return CType(Getter("CourseCode"), String)
            End Get
            Set(value As String)
                Setter("CourseCode", value)
            End Set
        End Property
        ''' <summary>
        ''' Boolean conversion follows VB rules. Nothing gives False, a stored number 0 gives False,
        ''' and any other number gives True.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ApprovedProgramFlag As Boolean
            Get
                Return CType(Getter("ApprovedProgramFlag"), Boolean)
            End Get
            Set(value As Boolean)
                Setter("ApprovedProgramFlag", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RelatedProductDescription As String
            Get
                Return CType(Getter("RelatedProductDescription"), String)
            End Get
            Set(value As String)
                Setter("RelatedProductDescription", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SponsorMasterCustomer As String
            Get
                Return CType(Getter("SponsorMasterCustomer"), String)
            End Get
            Set(value As String)
                Setter("SponsorMasterCustomer", value)
            End Set
        End Property
        ''' <summary>
        ''' CType to Integer rounds a stored floating value to even, so 2.5 reads as 2 and 3.5 reads
        ''' as 4. A stored value beyond the Integer range throws OverflowException.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SponsorSubCustomer As Integer
            Get
                Return CType(Getter("SponsorSubCustomer"), Integer)
            End Get
            Set(value As Integer)
                Setter("SponsorSubCustomer", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SponsorName As String
            Get
                Return CType(Getter("SponsorName"), String)
            End Get
            Set(value As String)
                Setter("SponsorName", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property JointSponsorMasterCustomer As String
            Get
                Return CType(Getter("JointSponsorMasterCustomer"), String)
            End Get
            Set(value As String)
                Setter("JointSponsorMasterCustomer", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property JointSponsorSubCustomer As Integer
            Get
                Return CType(Getter("JointSponsorSubCustomer"), Integer)
            End Get
            Set(value As Integer)
                Setter("JointSponsorSubCustomer", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property JointSponsorName As String
            Get
                Return CType(Getter("JointSponsorName"), String)
            End Get
            Set(value As String)
                Setter("JointSponsorName", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property LocationMasterCustomer As String
            Get
                Return CType(Getter("LocationMasterCustomer"), String)
            End Get
            Set(value As String)
                Setter("LocationMasterCustomer", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property LocationSubCustomer As Integer
            Get
                Return CType(Getter("LocationSubCustomer"), Integer)
            End Get
            Set(value As Integer)
                Setter("LocationSubCustomer", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property LocationName As String
            Get
                Return CType(Getter("LocationName"), String)
            End Get
            Set(value As String)
                Setter("LocationName", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SubIssueDate As Date
            Get
                Return CType(Getter("SubIssueDate"), Date)
            End Get
            Set(value As Date)
                Setter("SubIssueDate", value)
            End Set
        End Property
        ''' <summary>
        ''' Int64 like ProductId. An unset value reads as 0.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property SubIssueSeq As Int64
            Get
                Return CType(Getter("SubIssueSeq"), Int64)
            End Get
            Set(value As Int64)
                Setter("SubIssueSeq", value)
            End Set
        End Property
        ''' <summary>
        ''' Writable flag, stored under its own key like the others.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RecordCEOnPurchaseFlag As Boolean
            Get
                Return CType(Getter("RecordCEOnPurchaseFlag"), Boolean)
            End Get
            Set(value As Boolean)
                Setter("RecordCEOnPurchaseFlag", value)
            End Set
        End Property
        ''' <summary>
        ''' The audit properties from here to ConcurrencyId have no setter. Their values can only
        ''' reach the store through the base class, for example from the row or from deserialized
        ''' data, never through this type's public surface.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy As String
            Get
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn As Date
            Get
                Return CType(Getter("AddedOn"), Date)
            End Get
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn As Date
            Get
                Return CType(Getter("ChangedOn"), Date)
            End Get
        End Property
        ''' <summary>
        ''' Read-only Int64. An unset value reads as 0 by the same conversion rule as ProductId.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId As Int64
            Get
                Return CType(Getter("ConcurrencyId"), Int64)
            End Get
        End Property
        ''' <summary>
        ''' A writable flag declared after the read-only audit properties. Declaration order has no
        ''' effect on display order, which PropertyDescriptors sets.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property IncludeSubProductFlag As Boolean
            Get
                Return CType(Getter("IncludeSubProductFlag"), Boolean)
            End Get
            Set(value As Boolean)
                Setter("IncludeSubProductFlag", value)
            End Set
        End Property
        ''' <summary>
        ''' The code properties from here to TestCode are plain writable strings. Each key is
        ''' independent, so setting one leaves the others unchanged.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ActivityTypeCode As String
            Get
                Return CType(Getter("ActivityTypeCode"), String)
            End Get
            Set(value As String)
                Setter("ActivityTypeCode", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ContentTypeCode As String
            Get
                Return CType(Getter("ContentTypeCode"), String)
            End Get
            Set(value As String)
                Setter("ContentTypeCode", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property PassingGradeCode As String
            Get
                Return CType(Getter("PassingGradeCode"), String)
            End Get
            Set(value As String)
                Setter("PassingGradeCode", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property RelatedProductTypeCode As String
            Get
                Return CType(Getter("RelatedProductTypeCode"), String)
            End Get
            Set(value As String)
                Setter("RelatedProductTypeCode", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property TestCode As String
            Get
                Return CType(Getter("TestCode"), String)
            End Get
            Set(value As String)
                Setter("TestCode", value)
            End Set
        End Property
        ''' <summary>
        ''' Read-only reference to a related TranscriptCustomerTranscript object fetched through
        ''' Getter. The result is Nothing when the store holds Nothing, and a value of another type
        ''' throws InvalidCastException.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property CustomerTranscript As TranscriptCustomerTranscript
            Get
                Return CType(Getter("CustomerTranscript"), TranscriptCustomerTranscript)
            End Get
        End Property
        ''' <summary>
        ''' Read-only reference to a related TranscriptProgramCE, read the same way as
        ''' CustomerTranscript.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ProgramCE As TranscriptProgramCE
            Get
                Return CType(Getter("ProgramCE"), TranscriptProgramCE)
            End Get
        End Property


        ''' <summary>
        ''' Filters to Bindable(True) properties, reads their descriptors from the type that
        ''' App.GetAPITypeForInterface returns for TranscriptProgram, which need not be
        ''' TranscriptProgram itself, and then sorts them. PropertyDescriptorCollection.Sort places
        ''' the names in sortarray first, in array order, and then the rest in the collection's
        ''' default order. So the result begins OrganizationId, OrganizationUnitId, ProgramId,
        ''' ProgramTitle, ActivityTypeCode and ends with TestCode. CustomerTranscript and ProgramCE,
        ''' which the array omits, come after TestCode.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Get the BindableAttribute so we can sort by property name - Note that you must edit this line as well if you change the name of the attribute.
            Dim attlist() As Attribute = {New System.ComponentModel.BindableAttribute(True)}

            ' We need a string array of property names so we can sort by name.  Note that you must edit this each time you add or remove a property.
            Dim sortarray() As String = {"OrganizationId", "OrganizationUnitId", "ProgramId", "ProgramTitle", "ActivityTypeCode", "ContentTypeCode", "StartDate", "EndDate", "ValidUntilDate", "PassingGradeCode", "RelatedProductTypeCode", "ProductId", "Subsystem", "ParentProduct", "ProductCode", "ExamCode", "CourseCode", "ApprovedProgramFlag", "RelatedProductDescription", "SponsorMasterCustomer", "SponsorSubCustomer", "SponsorName", "JointSponsorMasterCustomer", "JointSponsorSubCustomer", "JointSponsorName", "LocationMasterCustomer", "LocationSubCustomer", "LocationName", "SubIssueDate", "SubIssueSeq", "RecordCEOnPurchaseFlag", "AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", "IncludeSubProductFlag", "TestCode", Nothing}

            ' Get the properties collection for this type
            Dim props As System.ComponentModel.PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(TranscriptProgram)), attlist)

            ' Sort our collection and return the sorted collection to the caller.  If you don't want to sort by name, you can simply return "props"
            Return props.Sort(sortarray)
        End Function

	End Class
End Namespace
