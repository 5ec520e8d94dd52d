Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace AdvertisingInfo
	''' <summary>
	''' Each row ties one media code to a contract through ContractId. This class holds only that ID
	''' and has no property returning the parent contract object.
	''' </summary>
	<Serializable> _
	<Description("Advertising Contract Media")>
	Public Class AdvertisingContractMedia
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

		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				' This is the same list type that AdvertisingContract.MediaList returns, so these
				' items and the contract's child list share one container type.
				Return GetType(AdvertisingContractMediaList)
			End Get
		End Property

		''' <summary>Adds transient properties to the serialization list.</summary>
		Protected Overrides Sub AddTransientPropertiesForSerialization()
			_logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			' This only logs and then calls the base. Removing the base call would drop the
			' inherited transient properties from serialization.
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
        ''' Contract Media ID: Unique identifier for the advertising contract media. Used to identify and retrieve contract media data.
        ''' </summary>
        ''' <value>ContractMediaId maps to the ContractMediaId column in the AdvertisingContractMedia table. The column is of type long.</value>
        ''' <returns>long</returns>
        ''' <remarks>The DbType is: Int64, Length:8</remarks>
        <Bindable(True)>
        Public Overridable Property ContractMediaId() As Long
            Get
                ' CLng turns Nothing into 0, so a row whose ID Getter returns as Nothing reads as
                ' 0.
                Return CLng(Getter("ContractMediaId"))
            End Get
            Set(ByVal value As Long)
                Setter("ContractMediaId", value)
            End Set
        End Property

        ''' <summary>
        ''' Contract ID: The unique ID for the advertising contract
        ''' </summary>
        ''' <value>ContractId maps to the ContractId column in the AdvertisingContractMedia table. The column is of type long.</value>
        ''' <returns>long</returns>
        ''' <remarks>The DbType is: Int64, Length:8</remarks>
        <Bindable(True)>
        Public Overridable Property ContractId() As Long
            Get
                ' This holds the parent contract's ContractId. The setter stores the value as
                ' given and does not read it from the container.
                Return CLng(Getter("ContractId"))
            End Get
            Set(ByVal value As Long)
                Setter("ContractId", value)
            End Set
        End Property

        ''' <summary>
        ''' Media Code: Specifies the code that corresponds to the specific media to be associated with the contract.
        ''' </summary>
        ''' <value>MediaCode maps to the MediaCode column in the AdvertisingContractMedia table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:20</remarks>
        <Bindable(True)>
        Public Overridable Property MediaCode() As String
            Get
                Return CStr(Getter("MediaCode"))
            End Get
            Set(ByVal value As String)
                Setter("MediaCode", value)
            End Set
        End Property

        ''' <summary>
        ''' Legal Entity: References the business entity responsible for processing the contract. It should align with an existing record in the Organization table of Milerel.
        ''' </summary>
        ''' <value>OrganizationId maps to the OrganizationId column in the AdvertisingContractMedia table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:6</remarks>
        <Bindable(True)>
        Public Overridable Property OrganizationId() As String
            Get
                Return CStr(Getter("OrganizationId"))
            End Get
            Set(ByVal value As String)
                ' This class keeps its own OrganizationId and OrganizationUnitId columns. Nothing
                ' in it copies them from the parent contract.
                Setter("OrganizationId", value)
            End Set
        End Property

        ''' <summary>
        ''' Division: Refers to a subsidiary or business unit of the legal entity, which corresponds to an existing record in the OrganizationUnit table.
        ''' </summary>
        ''' <value>OrganizationUnitId maps to the OrganizationUnitId column in the AdvertisingContractMedia table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:6</remarks>
        <Bindable(True)>
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CStr(Getter("OrganizationUnitId"))
            End Get
            Set(ByVal value As String)
                Setter("OrganizationUnitId", value)
            End Set
        End Property

        ''' <summary>
        ''' Media Description: A free-form text description detailing the media to be associated with the contract.
        ''' </summary>
        ''' <value>MediaDescription maps to the MediaDescription column in the AdvertisingContractMedia table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:50</remarks>
        <Bindable(True)>
        Public Overridable Property MediaDescription() As String
            Get
                Return CStr(Getter("MediaDescription"))
            End Get
            Set(ByVal value As String)
                Setter("MediaDescription", value)
            End Set
        End Property

        ''' <summary>
        ''' Added By
        ''' </summary>
        ''' <value>AddedBy maps to the AddedBy column in the AdvertisingContractMedia table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:50</remarks>
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CStr(Getter("AddedBy"))
            End Get
        End Property

        ''' <summary>
        ''' Added On
        ''' </summary>
        ''' <value>AddedOn maps to the AddedOn column in the AdvertisingContractMedia table. The column is of type DateTime.</value>
        ''' <returns>DateTime</returns>
        ''' <remarks>The DbType is: DateTime</remarks>
        <Bindable(True)>
        Public Overridable ReadOnly Property AddedOn() As DateTime
            Get
                Return CDate(Getter("AddedOn"))
            End Get
        End Property

        ''' <summary>
        ''' Changed By
        ''' </summary>
        ''' <value>ChangedBy maps to the ChangedBy column in the AdvertisingContractMedia table. The column is of type string.</value>
        ''' <returns>string</returns>
        ''' <remarks>The DbType is: String, Length:50</remarks>
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get
        End Property

        ''' <summary>
        ''' Changed On
        ''' </summary>
        ''' <value>ChangedOn maps to the ChangedOn column in the AdvertisingContractMedia table. The column is of type DateTime.</value>
        ''' <returns>DateTime</returns>
        ''' <remarks>The DbType is: DateTime</remarks>
        <Bindable(True)>
        Public Overridable ReadOnly Property ChangedOn() As DateTime
            Get
                Return CDate(Getter("ChangedOn"))
            End Get
        End Property

        ''' <summary>
        ''' Concurrency ID
        ''' </summary>
        ''' <value>ConcurrencyId maps to the ConcurrencyId column in the AdvertisingContractMedia table. The column is of type long.</value>
        ''' <returns>long</returns>
        ''' <remarks>The DbType is: Int64</remarks>
        <Bindable(True)>
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Getter("ConcurrencyId"))
            End Get
        End Property

        #End Region

        #Region " Static PropertyDescriptors  "

        ''' <summary>
        ''' This is Shared, so the type named at the call picks it, not the runtime type of an
        ''' instance.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' New String(11) gives twelve slots, and indexes 0 through 10 are filled below.
            Dim order As String() = New String(11) {}
            Dim attributes As Attribute() = New Attribute(0) {}
            order(0) = "ContractMediaId"
            order(1) = "ContractId"
            order(2) = "MediaCode"
            order(3) = "OrganizationId"
            order(4) = "OrganizationUnitId"
            order(5) = "MediaDescription"
            order(6) = "AddedBy"
            order(7) = "AddedOn"
            order(8) = "ChangedBy"
            order(9) = "ChangedOn"
            order(10) = "ConcurrencyId"
            ' Every property in this class carries Bindable(True), the same attribute passed here
            ' as the filter.
            attributes(0) = New BindableAttribute(True)
            Dim pdc As PropertyDescriptorCollection = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(AdvertisingContractMedia)), attributes)
            ' Sort puts the listed names first, in array order, and any other descriptors after
            ' them alphabetically, then returns a new collection.
            Return pdc.Sort(order)
        End Function
        #End Region

    End Class
End Namespace
