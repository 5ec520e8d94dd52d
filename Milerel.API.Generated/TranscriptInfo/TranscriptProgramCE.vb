Option Strict On
Option Explicit On

Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Milerel.Logging

Namespace TranscriptInfo
	''' <summary>
	''' Transcript Program CE
	''' </summary>
	<Serializable()> _
	<System.ComponentModel.Description("Transcript Program CE")> _
	Public Class TranscriptProgramCE
		Inherits BusinessObject


		''' <summary>
		''' Fields are stored through Getter and Setter by string keys that must equal the property
		''' names. The same names are repeated in the sort list in PropertyDescriptors.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Sub New()
            MyBase.New()
        End Sub

		Sub New(ByVal Container As BusinessObjectCollection)
			' Creates the object inside a container without a source row.
			MyBase.New(Container, Nothing)
		End Sub

		Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub

		Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub

		''' <summary>
		''' This is present to simplify the serialization code
		''' </summary>
		Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' ContainerType
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				' This must name the collection class for this type. Change it together with that
				' class.
				Return GetType(TranscriptProgramCEs)
			End Get
		End Property

		''' <summary>
		''' AddTransientPropertiesForSerialization() is called when object is being serialized.  
		''' Here you can add any properties that you want to be available 
		''' 	in addition to the default object properties
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' This only logs. Serialization is left entirely to the base.
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")

			' Overriders should first call the base class's version of this method

			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		''' <summary>
		''' DeserializeTransientProperties() is called when object is being de-serialized.  
		''' Here you can read in any custom properties that were added in the AddTransientPropertiesForSerialization() function
		''' </summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")

			' Overriders should first call the base class's version of this method

			MyBase.DeserializeTransientProperties()
        End Sub

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrganizationId As String
            Get
                Return CType(Getter("OrganizationId"), String)
            End Get
            Set(value As String)
                Setter("OrganizationId", value)
            End Set
        End Property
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
        Public Overridable Property CECreditsAllowed As Decimal
            Get
                ' Decimal keeps fractional credits such as 1.5 or 0.25 exact, where a binary
                ' floating type would round them. An unset value reads as 0.
                Return CType(Getter("CECreditsAllowed"), Decimal)
            End Get
            Set(value As Decimal)
                Setter("CECreditsAllowed", value)
            End Set
        End Property
        ''' <summary>
        ''' The audit fields have no setter, so this class never writes them.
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
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId As Int64
            Get
                Return CType(Getter("ConcurrencyId"), Int64)
            End Get
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property ProgramId As String
            Get
                ' This is declared after the audit fields, but the sort list shows it third, ahead
                ' of CECreditTypeCode and CECreditsAllowed.
                Return CType(Getter("ProgramId"), String)
            End Get
            Set(value As String)
                Setter("ProgramId", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CECreditTypeCode As String
            Get
                ' An unset code reads as Nothing, not as an empty string.
                Return CType(Getter("CECreditTypeCode"), String)
            End Get
            Set(value As String)
                Setter("CECreditTypeCode", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CreditMethodCode As String
            Get
                Return CType(Getter("CreditMethodCode"), String)
            End Get
            Set(value As String)
                Setter("CreditMethodCode", value)
            End Set
        End Property


        ''' <summary>
        ''' All 11 bindable properties are listed, so none fall back to name order. The order is
        ''' OrganizationId, OrganizationUnitId, ProgramId, CECreditTypeCode, CECreditsAllowed,
        ''' CreditMethodCode, then the five audit fields. Removing the Bindable attribute from a
        ''' property drops it from the result.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Get the BindableAttribute so we can sort by property name - Note that you must edit this line as well if you change the name of the attribute.
            Dim attlist() As Attribute = {New System.ComponentModel.BindableAttribute(True)}

            ' We need a string array of property names so we can sort by name.  Note that you must edit this each time you add or remove a property.
            Dim sortarray() As String = {"OrganizationId", "OrganizationUnitId", "ProgramId", "CECreditTypeCode", "CECreditsAllowed", "CreditMethodCode", "AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", Nothing}

            ' Get the properties collection for this type
            Dim props As System.ComponentModel.PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(TranscriptProgramCE)), attlist)

            ' Sort our collection and return the sorted collection to the caller.  If you don't want to sort by name, you can simply return "props"
            Return props.Sort(sortarray)
        End Function

	End Class
End Namespace
