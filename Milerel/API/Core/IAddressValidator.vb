' Describes an address validation service. Connection and output settings go in through string
' properties, where ConnectionTimeout is the only Integer, or as code and value pairs through
' PutContext, PutOption, SetConnectionProperty and SetProperty. SetProperty also takes a type
' string. Validate reports its outcome as a Boolean. The address parts, company name, carrier
' route, delivery point, district and the postal error code and description are all exposed as
' read-write string properties.
Namespace API.Core
Public Interface IAddressValidator

#Region "Functions"
    Function Validate() As Boolean
    Sub PutContext(ByVal Code As String, ByVal Value As String)
    Sub PutOption(ByVal Code As String, ByVal Value As String)
    Sub SetConnectionProperty(ByVal Code As String, ByVal Value As String)
    Sub SetProperty(ByVal Type As String, ByVal Code As String, ByVal Value As String)
#End Region

#Region "Input Properties"
    Property OutputCasing() As String
    Property OutputRecordType() As String
    Property OutputFormattedOnFail() As String
    Property OutputMultinationalCharacters() As String
    Property OutputPostalCodeSeparator() As String
    Property Host() As String
    Property Port() As String
    Property Path() As String
    Property AccountId() As String
    Property AccountPassword() As String
    Property ConnectionType() As String
    Property ConnectionTimeout() As Integer
#End Region

#Region "Output Properties"
    Property AddressLine1() As String
    Property AddressLine2() As String
    Property AddressLine3() As String
    Property AddressLine4() As String
    Property State() As String
    Property City() As String
    Property PostalCode() As String
    Property County() As String
    Property Country() As String
    Property CompanyName() As String
    Property PostalCarrierRoute() As String
    Property PostalDeliveryPoint() As String
    Property CongressionalDistrict() As String
#End Region

#Region "Additional Validator Properties"
    ''' <summary>
    ''' Takes a whole address as one string, unlike the separate line, city and postal properties.
    ''' </summary>
    Sub Parse(ByVal AddressData As String)
#End Region

#Region "Additional Response Properties"
    Property PostalErrorCode() As String
    Property PostalErrorDescription() As String
#End Region
End Interface
End Namespace
