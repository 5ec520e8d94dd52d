Option Strict On
Option Explicit On

Imports System.Runtime.Serialization

Imports Milerel.API.Core
Imports Milerel.Logging

Namespace TranscriptInfo
	''' <summary>
	''' Transcript Product
	''' </summary>
	<Serializable()> _
	<System.ComponentModel.Description("Transcript Product")> _
	Public Class TranscriptProduct
		Inherits BusinessObject


		''' <summary>
		''' Each stored field is read and written through Getter and Setter by a string key that
		''' must match the property name exactly. The compiler does not check these keys, so a
		''' misspelled key still builds. One logger serves all instances of this class.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Sub New()
            MyBase.New()
        End Sub

		Sub New(ByVal Container As BusinessObjectCollection)
			' Creates the object inside a container with no source row, so the base class starts
			' it without row data.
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
				' This must name the collection class that holds these objects. Change it together
				' with that class.
				Return GetType(TranscriptProducts)
			End Get
		End Property

		''' <summary>
		''' AddTransientPropertiesForSerialization() is called when object is being serialized.  
		''' Here you can add any properties that you want to be available 
		''' 	in addition to the default object properties
		''' </summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' This only logs. All real serialization work stays in the base call.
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
        Public Overridable Property ProductId As Int64
            Get
                ' Under Option Strict, CType of Nothing to Int64 gives 0, so an unset id reads as
                ' 0 rather than raising an error.
                Return CType(Getter("ProductId"), Int64)
            End Get
            Set(value As Int64)
                Setter("ProductId", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OfficialTranscriptLimit As Integer
            Get
                ' An unset limit reads as 0, the same as a stored 0. The two cannot be told apart
                ' here.
                Return CType(Getter("OfficialTranscriptLimit"), Integer)
            End Get
            Set(value As Integer)
                Setter("OfficialTranscriptLimit", value)
            End Set
        End Property
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property TimeLimitOnService As Integer
            Get
                Return CType(Getter("TimeLimitOnService"), Integer)
            End Get
            Set(value As Integer)
                Setter("TimeLimitOnService", value)
            End Set
        End Property
        ''' <summary>
        ''' The audit fields have no setter, so this class never writes them. They change only
        ''' through the base object's own storage.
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
        ''' <summary>
        ''' Product is Bindable, so it is returned by PropertyDescriptors. It is not in the sort
        ''' list, so it comes after the eight listed names.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property Product As ProductInfo.Product
            Get
                Return CType(Getter("Product"), ProductInfo.Product)
            End Get
        End Property


        ''' <summary>
        ''' Returns only properties marked Bindable(True). Listed names come first, in list order,
        ''' and any others follow in name order. Here that gives ProductId, OfficialTranscriptLimit,
        ''' TimeLimitOnService, AddedBy, AddedOn, ChangedBy, ChangedOn, ConcurrencyId, then Product.
        ''' A new property that is left out of the list still shows, but at the end.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Get the BindableAttribute so we can sort by property name - Note that you must edit this line as well if you change the name of the attribute.
            Dim attlist() As Attribute = {New System.ComponentModel.BindableAttribute(True)}

            ' We need a string array of property names so we can sort by name.  Note that you must edit this each time you add or remove a property.
            Dim sortarray() As String = {"ProductId", "OfficialTranscriptLimit", "TimeLimitOnService", "AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", Nothing}

            ' Get the properties collection for this type
            Dim props As System.ComponentModel.PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(TranscriptProduct)), attlist)

            ' Sort our collection and return the sorted collection to the caller.  If you don't want to sort by name, you can simply return "props"
            Return props.Sort(sortarray)
        End Function

	End Class
End Namespace
