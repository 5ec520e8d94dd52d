Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace AdvertisingInfo
	''' <summary>
	''' Every property below reads and writes through the base Getter and Setter using a string
	''' name. That name must match the entry in PropertyDescriptors for the field to take its listed
	''' place in the display order.
	''' </summary>
	<Serializable> _
	<Description("Advertising Competitor Journal")>
	Public Class AdvertisingCompetitorJournal
		Inherits Milerel.API.Core.BusinessObject

		Private Shared ReadOnly _logger As Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		#Region " Constructors "

		Public Sub New()
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection)
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(ByVal Schema As Schema)
			MyBase.New(Schema)
		End Sub
		
		''' <summary>
		''' Visual Basic does not inherit constructors, so this type needs its own (info, context)
		''' constructor to pass serialized state to the base.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		#End Region

		#Region " Methods "

		''' <summary>
		''' Each entity names its own collection type here. The contract and media classes return
		''' their own list types.
		''' </summary>
		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				Return GetType(AdvertisingCompetitorJournals)
			End Get
		End Property

		''' <summary>Adds transient properties to the serialization list.</summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			' This only logs and then calls the base. Dropping the base call would stop the
			' inherited transient properties from being added.
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		''' <summary>Deserializes transient properties from the serialization list.</summary>
		Protected Overrides Sub DeserializeTransientProperties()
			_logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

		#End Region

		#Region " Properties "

        ''' <summary>
        ''' Competitor Journal: The code that defines the competitor journal.
        ''' </summary>
        ''' <value>CompetitorJournalCode maps to the CompetitorJournalCode column in the AdvertisingCompetitorJournal table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:20</remarks>
        <Bindable(True)>
        Public Overridable Property CompetitorJournalCode() As String
            Get
                Return CStr(Getter("CompetitorJournalCode"))
            End Get
            Set(ByVal value As String)
                Setter("CompetitorJournalCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Description: The description of this competitor journal.
        ''' </summary>
        ''' <value>Description maps to the Description column in the AdvertisingCompetitorJournal table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:100</remarks>
        <Bindable(True)> _
        Public Overridable Property Description() As String
            Get
                Return CStr(Getter("Description"))
            End Get
            Set (value As String)
                Setter("Description", value)
            End Set
        End Property

        ''' <summary>
        ''' Active Flag: The switch that dictates whether or not this entry in the Advertising Competitor Journal can be used.
        ''' </summary>
        ''' <value>ActiveFlag maps to the ActiveFlag column in the AdvertisingCompetitorJournal table. The column is of type boolean.</value>
        ''' <returns>boolean</returns>
        ''' <remarks>The DbType is: Boolean</remarks>
        <Bindable(True)> _
        Public Overridable Property ActiveFlag() As Boolean
            Get
                ' CBool turns Nothing into False, so if Getter returns Nothing the entry reads as
                ' inactive.
                Return CBool(Getter("ActiveFlag"))
            End Get
            Set (value As Boolean)
                Setter("ActiveFlag", value)
            End Set
        End Property

        ''' <summary>
        ''' Comments: Free-form text field to record comments about this competitor line.
        ''' </summary>
        ''' <value>Comments maps to the Comments column in the AdvertisingCompetitorJournal table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:2147483647</remarks>
        <Bindable(True)> _
        Public Overridable Property Comments() As String
            Get
                Return CStr(Getter("Comments"))
            End Get
            Set (value As String)
                Setter("Comments", value)
            End Set
        End Property

        ''' <summary>
        ''' Added By
        ''' </summary>
        ''' <value>AddedBy maps to the AddedBy column in the AdvertisingCompetitorJournal table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:50</remarks>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        ''' <summary>
        ''' Added On
        ''' </summary>
        ''' <value>AddedOn maps to the AddedOn column in the AdvertisingCompetitorJournal table. The column is of type DateTime.</value>
        ''' <returns>DateTime</returns>
        ''' <remarks>The DbType is: DateTime</remarks>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As DateTime
            Get
                ' CDate turns Nothing into Date.MinValue, so a missing timestamp reads as the
                ' earliest date rather than raising an error.
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        ''' <summary>
        ''' Changed By
        ''' </summary>
        ''' <value>ChangedBy maps to the ChangedBy column in the AdvertisingCompetitorJournal table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:50</remarks>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        ''' <summary>
        ''' Changed On
        ''' </summary>
        ''' <value>ChangedOn maps to the ChangedOn column in the AdvertisingCompetitorJournal table. The column is of type DateTime.</value>
        ''' <returns>DateTime</returns>
        ''' <remarks>The DbType is: DateTime</remarks>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As DateTime
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        ''' <summary>
        ''' Concurrency ID
        ''' </summary>
        ''' <value>ConcurrencyId maps to the ConcurrencyId column in the AdvertisingCompetitorJournal table. The column is of type long.</value>
        ''' <returns>long</returns>
        ''' <remarks>The DbType is: Int64</remarks>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                ' There is no setter, so callers of this class cannot assign the concurrency
                ' value. CLng turns Nothing into 0.
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        #End Region

        #Region " Parent Properties "

        ''' <summary>
        ''' Parent Advertising Customer Competitor Ad
        ''' </summary>
        ''' <value>Parent Advertising Customer Competitor Ad for CompetitorAds to Advertising Customer Competitor Ad</value>
        ''' <returns>AdvertisingCustomerCompetitorAds</returns>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CompetitorAds() As AdvertisingCustomerCompetitorAds
            Get
                ' DirectCast passes Nothing through unchanged. It throws InvalidCastException if
                ' Getter returns any other type.
                Return DirectCast(Getter("CompetitorAds"), AdvertisingCustomerCompetitorAds)
            End Get
        End Property

        #End Region

        #Region " Static PropertyDescriptors  "

        ''' <summary>
        ''' This is Shared, so the type named at the call picks it, not the runtime type of an
        ''' instance.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' A Visual Basic array bound is the upper index. New String(9) gives ten slots, and
            ' indexes 0 through 8 are filled below.
            Dim order As String() = New String(9) {}
            Dim attributes As Attribute() = New Attribute(0) {}
            order(0) = "CompetitorJournalCode"
            order(1) = "Description"
            order(2) = "ActiveFlag"
            order(3) = "Comments"
            order(4) = "AddedBy"
            order(5) = "AddedOn"
            order(6) = "ChangedBy"
            order(7) = "ChangedOn"
            order(8) = "ConcurrencyId"
            ' Every property in this class carries Bindable(True), the same attribute passed here
            ' as the filter.
            attributes(0) = New BindableAttribute(True)
            Dim pdc As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(AdvertisingCompetitorJournal)), attributes)
            ' Sort puts the listed names first, in array order, and the rest after them
            ' alphabetically, then returns a new collection. This list, not declaration order,
            ' decides which fields a bound view shows first.
            Return pdc.Sort(order)
        End Function
        #End Region

    End Class
End Namespace
