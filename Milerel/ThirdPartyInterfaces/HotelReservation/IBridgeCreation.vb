' Declares ways to create a bridge record, each taking a BusinessContext first and returning a
' Boolean. The four CreateBridge overloads differ in parameter count, so VB picks one by the
' arguments given. They identify the registrant by order number and line alone, by customer ids
' with an address id and meeting event, by explicit name, address and contact strings, or by a
' RegistrantDetails object from the imported TIMSS namespace. The second and third overloads also
' need a RegistrantTypeCode string, and GetRegistrantTypeCode returns a String from a meeting
' product and order detail BusinessObject.
Imports Milerel.API.Core
Imports TIMSS.ThirdPartyInterfaces.HotelReservation

Namespace ThirdPartyInterfaces.HotelReservation
Public Interface IBridgeCreation

    Function CreateBridge(ByVal BizContext As BusinessContext, _
                        ByVal OrderNumber As String, _
                        ByVal OrderLineNumber As Integer) As Boolean

    Function CreateBridge(ByVal BizContext As BusinessContext, _
                        ByVal MasterCustomerId As String, _
                        ByVal SubCustomerId As Integer, _
                        ByVal CustomerAddressId As Long, _
                        ByVal MeetingEventID As String, _
                        ByVal RegistrantTypeCode As String, _
                        ByVal OrderNumber As String, _
                        ByVal OrderLineNumber As Integer) As Boolean

    Function CreateBridge(ByVal BizContext As BusinessContext, _
                        ByVal MeetingEventID As String, _
                        ByVal FirstName As String, _
                        ByVal MiddleName As String, _
                        ByVal LastName As String, _
                        ByVal Address1 As String, _
                        ByVal Address2 As String, _
                        ByVal City As String, _
                        ByVal State As String, _
                        ByVal PostalCode As String, _
                        ByVal CountryCode As String, _
                        ByVal Phone As String, _
                        ByVal Fax As String, _
                        ByVal EMail As String, _
                        ByVal JobTitle As String, _
                        ByVal Employer As String, _
                        ByVal RegistrantTypeCode As String, _
                        ByVal OrderNumber As String, _
                        ByVal OrderLineNumber As Integer) As Boolean

    Function CreateBridge(ByVal BizContext As BusinessContext, _
                        ByVal RegistrantDetails As RegistrantDetails) As Boolean

    Function GetRegistrantTypeCode(ByVal MeetingProduct As BusinessObject, _
                                  ByVal OrderDetail As BusinessObject) As String
End Interface
End Namespace
