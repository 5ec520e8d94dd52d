' Defines ApplicationCountry, a serializable BusinessObject whose country data are typed
' properties that read and write named values through the base class's Getter and Setter. These
' include codes, descriptions, phone settings and validation flags. Construction, the container
' type and the two serialization hooks follow the same pass-through pattern as the other business
' objects here, with each hook logging one debug line before handing off to the base.
' PropertyDescriptors collects the Bindable(True) properties and orders them by a name list that
' differs from declaration order.
Imports Milerel.API.Core
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Milerel.Logging

Namespace ApplicationInfo
	<Serializable(),
			System.ComponentModel.Description("Application Country")>  _
	Public Class ApplicationCountry
		Inherits Milerel.API.Core.BusinessObject

		''' <summary>
		''' Shared, so one logger serves all instances; in this class it is used only by the
		''' serialization hooks.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

		Public Sub New()
			MyBase.New()
		End Sub

		Public Sub New(ByVal Container As API.Core.BusinessObjectCollection)
			' Supplies Nothing as the row, unlike the next overload, which passes a caller's
			' DataRow on to the base.
			MyBase.New(Container, Nothing)
		End Sub

		Public Sub New(ByVal Container As API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
			MyBase.New(Container, Row)
		End Sub

		Public Sub New(Schema As Milerel.API.Core.Schema)
			MyBase.New(Schema)
		End Sub

        Public Sub New(info As SerializationInfo, context As StreamingContext)
            ' Signature used by .NET serialization to rebuild ISerializable objects; the base
            ' reads all state from info.
            MyBase.New(info, context)
        End Sub

		Public Overrides ReadOnly Property ContainerType() As System.Type
			Get
				' Reports ApplicationCountries as the container type in place of the base value.
				Return GetType(ApplicationCountries)
			End Get
		End Property

		Protected Overrides Sub AddTransientPropertiesForSerialization()
			' One debug line, then the base adds the transient properties; nothing extra is added
			' here.
			_logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
			MyBase.AddTransientPropertiesForSerialization()
		End Sub

		Protected Overrides Sub DeserializeTransientProperties()
			' Mirrors the hook above on the way back in: it logs, then the base restores.
			_logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
			MyBase.DeserializeTransientProperties()
		End Sub

		<Bindable(True)>  _
		Public Overridable Property ActiveFlag() As Boolean
			Get
				' A Nothing from Getter becomes False under CType, so an unset value reads as
				' inactive.
				Return CType(Getter("ActiveFlag"), Boolean)
			End Get
			Set(value As Boolean)
				Setter("ActiveFlag", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable ReadOnly Property AddedBy() As String
			Get
				' Read-only here, as are AddedOn, ChangedBy, ChangedOn and ConcurrencyId; no
				' setter exists in this class.
				Return CType(Getter("AddedBy"), String)
			End Get
		End Property

		<Bindable(True)>  _
		Public Overridable ReadOnly Property AddedOn() As Date
			Get
				' A Nothing from Getter becomes Date.MinValue (1/1/0001) under CType.
				Return CType(Getter("AddedOn"), Date)
			End Get
		End Property

		<Bindable(True)>  _
		Public Overridable ReadOnly Property ChangedBy() As String
			Get
				Return CType(Getter("ChangedBy"), String)
			End Get
		End Property

		<Bindable(True)>  _
		Public Overridable ReadOnly Property ChangedOn() As Date
			Get
				Return CType(Getter("ChangedOn"), Date)
			End Get
		End Property

		<Bindable(True)>  _
		Public Overridable ReadOnly Property ConcurrencyId() As Long
			Get
				' A Nothing from Getter becomes 0 under CType.
				Return CType(Getter("ConcurrencyId"), Long)
			End Get
		End Property

		<Bindable(True)>  _
		Public Overridable Property ContinentCode() As String
			Get
				Return CType(Getter("ContinentCode"), String)
			End Get
			Set(value As String)
				Setter("ContinentCode", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property ContinentDescription() As String
			Get
				Return CType(Getter("ContinentDescription"), String)
			End Get
			Set(value As String)
				Setter("ContinentDescription", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property CountryCode() As String
			Get
				Return CType(Getter("CountryCode"), String)
			End Get
			Set(value As String)
				Setter("CountryCode", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property CountryDescription() As String
			Get
				Return CType(Getter("CountryDescription"), String)
			End Get
			Set(value As String)
				Setter("CountryDescription", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property CurrencyCode() As String
			Get
				Return CType(Getter("CurrencyCode"), String)
			End Get
			Set(value As String)
				Setter("CurrencyCode", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property DisplayOrder() As Integer
			Get
				' Integer cast: a Nothing from Getter reads as 0.
				Return CType(Getter("DisplayOrder"), Integer)
			End Get
			Set(value As Integer)
				Setter("DisplayOrder", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property EuCountryFlag() As Boolean
			Get
				Return CType(Getter("EuCountryFlag"), Boolean)
			End Get
			Set(value As Boolean)
				Setter("EuCountryFlag", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property ISO2CountryCode() As String
			Get
				' Plain String accessor: this class applies no length or format check before
				' calling Setter.
				Return CType(Getter("ISO2CountryCode"), String)
			End Get
			Set(value As String)
				Setter("ISO2CountryCode", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property PhoneCountryCode() As String
			Get
				Return CType(Getter("PhoneCountryCode"), String)
			End Get
			Set(value As String)
				Setter("PhoneCountryCode", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property PhoneFormat() As String
			Get
				Return CType(Getter("PhoneFormat"), String)
			End Get
			Set(value As String)
				Setter("PhoneFormat", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property ValidatePostalCodeFlag() As Boolean
			Get
				' Only stores the flag; nothing in this class reads it to validate anything.
				Return CType(Getter("ValidatePostalCodeFlag"), Boolean)
			End Get
			Set(value As Boolean)
				Setter("ValidatePostalCodeFlag", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property ValidateStateFlag() As Boolean
			Get
				Return CType(Getter("ValidateStateFlag"), Boolean)
			End Get
			Set(value As Boolean)
				Setter("ValidateStateFlag", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property VATPrefix() As String
			Get
				Return CType(Getter("VATPrefix"), String)
			End Get
			Set(value As String)
				Setter("VATPrefix", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property AddressInterface() As String
			Get
				' Declared after VATPrefix, yet the descriptor list places it fourth, right after
				' AddedOn.
				Return CType(Getter("AddressInterface"), String)
			End Get
			Set(value As String)
				Setter("AddressInterface", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property AuditContinentCode() As String
			Get
				Return CType(Getter("AuditContinentCode"), String)
			End Get
			Set(value As String)
				Setter("AuditContinentCode", value)
			End Set
		End Property

		<Bindable(True)>  _
		Public Overridable Property PrimaryLanguage() As String
			Get
				Return CType(Getter("PrimaryLanguage"), String)
			End Get
			Set(value As String)
				Setter("PrimaryLanguage", value)
			End Set
		End Property

		''' <summary>
		''' Shadows the base shared function, so the order below applies to calls resolved through
		''' ApplicationCountry.
		''' </summary>
		Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			Dim c As System.ComponentModel.PropertyDescriptorCollection
			Dim orderFilter As String() = New String(22) {}
			Dim attrFilter As Attribute() = New Attribute(0) {}
			' The list, not declaration order, decides the result. AddressInterface,
			' AuditContinentCode and PrimaryLanguage sit at the end of the class but at indices 3,
			' 4 and 18 here.
			orderFilter(0) = "ActiveFlag"
			orderFilter(1) = "AddedBy"
			orderFilter(2) = "AddedOn"
			orderFilter(3) = "AddressInterface"
			orderFilter(4) = "AuditContinentCode"
			orderFilter(5) = "ChangedBy"
			orderFilter(6) = "ChangedOn"
			orderFilter(7) = "ConcurrencyId"
			orderFilter(8) = "ContinentCode"
			orderFilter(9) = "ContinentDescription"
			orderFilter(10) = "CountryCode"
			orderFilter(11) = "CountryDescription"
			orderFilter(12) = "CurrencyCode"
			orderFilter(13) = "DisplayOrder"
			orderFilter(14) = "EuCountryFlag"
			orderFilter(15) = "ISO2CountryCode"
			orderFilter(16) = "PhoneCountryCode"
			orderFilter(17) = "PhoneFormat"
			orderFilter(18) = "PrimaryLanguage"
			orderFilter(19) = "ValidatePostalCodeFlag"
			orderFilter(20) = "ValidateStateFlag"
			' Under case-sensitive ordering VATPrefix would come before ValidatePostalCodeFlag,
			' because 'A' precedes 'a'; this list puts it last instead.
			orderFilter(21) = "VATPrefix"
			' Matches the <Bindable(True)> tag that every property above carries.
			attrFilter(0) = New BindableAttribute(True)
			' Descriptors come from the type that App.GetAPITypeForInterface returns for
			' ApplicationCountry.
			c = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationCountry)), attrFilter)
			' The listed names come first in this order, and any other descriptors follow
			' alphabetically.
			Return c.Sort(orderFilter)

		End Function

   End Class
End Namespace
