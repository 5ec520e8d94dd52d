' Obtains a hotel reservation bridge ID for a registrant from an external service and records it
' against an order line. The four CreateBridge overloads form a chain. The order-line version
' looks up the order detail and meeting product, and the customer version resolves name, address
' and employer. The field version fills a RegistrantDetails object, and the last overload sends
' the request and saves the returned ID as an OrderDetailHotels row. Callers may enter the chain
' at any level. GetRegistrantTypeCode derives the registrant type by following a dotted property
' path configured on the meeting product, starting from the order detail.
Imports Milerel.ThirdPartyInterfaces.HotelReservation
Imports TIMSS.ThirdPartyInterfaces

Namespace ThirdPartyInterfaces.HotelReservation
    ''' <summary>
    ''' This is a Bridge Creation Class. 
    ''' </summary>
    Public Class BridgeCreation
        Implements IBridgeCreation
        ''' <summary>
        ''' One logger shared by every instance; each call passes the business context along with
        ''' the message.
        ''' </summary>
        Private Shared _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Create a Bridge for the given order line 
        ''' </summary>
        ''' <param name="BizContext"></param>
        ''' <param name="OrderNumber"></param>
        ''' <param name="OrderLineNumber"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CreateBridge(ByVal BizContext As Milerel.API.Core.BusinessContext,
                                   ByVal OrderNumber As String, ByVal OrderLineNumber As Integer) As Boolean Implements IBridgeCreation.CreateBridge
            _logger.Debug(BizContext, "Executing CreateBridge")
            'Get Order Details
            Dim oOrderDetails As Milerel.API.Core.BusinessObjectCollection = GetCollection(BizContext, TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderDetails")
            ' Order number and line number together narrow the lookup to one order line; only the
            ' first match is used below.
            oOrderDetails.Filter.Add("OrderNumber", OrderNumber)
            oOrderDetails.Filter.Add("OrderLineNumber", OrderLineNumber.ToString())
            oOrderDetails.Fill()
            ' A missing order line ends the chain with False rather than an exception, so callers
            ' must check the result.
            If oOrderDetails.Count = 0 Then
                _logger.Warn(BizContext, "No Order Detail entry found to complete the CreateBridge")
                Return False
            End If
            Dim oOrderDetail As Milerel.API.Core.BusinessObject = oOrderDetails(0)

            'Fetch the meeting product to get the hotel reservation event id.
            Dim oMeetingProducts As Milerel.API.Core.BusinessObjectCollection = GetCollection(BizContext, TIMSS.Enumerations.NamespaceEnum.MeetingInfo, "MeetingProducts")
            ' The meeting product is matched through the product on the order line; its
            ' HotelReservationEventID identifies the hotel event sent to the service.
            oMeetingProducts.Filter.Add("ProductId", oOrderDetail.GetPropertyValue("ProductId"))
            oMeetingProducts.Fill()
            If oMeetingProducts.Count = 0 Then
                _logger.Warn(BizContext, "No Meeting Product entry found to complete the CreateBridge")
                Return False
            End If

            'calculate the registrant type code
            Dim sRegistrantTypeCode As String = GetRegistrantTypeCode(oMeetingProducts(0), oOrderDetails(0))

            ' The registrant is identified by the ship-to customer, sub-customer and address of
            ' the order line; the values from GetPropertyValue are converted implicitly to the
            ' overload's parameter types.
            Return CreateBridge(BizContext, oOrderDetail.GetPropertyValue("ShipMasterCustomerId"), oOrderDetail.GetPropertyValue("ShipSubCustomerId"),
                                oOrderDetail.GetPropertyValue("ShipAddressId"), oMeetingProducts(0).GetPropertyValue("HotelReservationEventID"),
                                sRegistrantTypeCode,
                                OrderNumber, OrderLineNumber)
        End Function

        ''' <summary>
        ''' Creates a Bridge Id for the given customer 
        ''' </summary>
        ''' <param name="BizContext"></param>
        ''' <param name="MasterCustomerId"></param>
        ''' <param name="SubCustomerId"></param>
        ''' <param name="CustomerAddressId"></param>
        ''' <param name="MeetingEventID"></param>
        ''' <param name="OrderNumber"></param>
        ''' <param name="OrderLineNumber"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CreateBridge(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal CustomerAddressId As Long, ByVal MeetingEventID As String, ByVal RegistrantTypeCode As String,
                                     ByVal OrderNumber As String, ByVal OrderLineNumber As Integer) As Boolean Implements IBridgeCreation.CreateBridge
            ' Stays empty when the customer has no primary employer.
            Dim sEmployer As String = String.Empty

            Dim oCustomers As Milerel.API.Core.BusinessObjectCollection = GetCollection(BizContext, TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "Customers")
            Dim oCustomerAddressDetails As Milerel.API.Core.BusinessObjectCollection = GetCollection(BizContext, TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "CustomerAddressDetails")
            Dim oCustomerAddresses As Milerel.API.Core.BusinessObjectCollection = GetCollection(BizContext, TIMSS.Enumerations.NamespaceEnum.CustomerInfo, "CustomerAddresses")

            oCustomers.Filter.Add("MasterCustomerId", MasterCustomerId)
            oCustomers.Filter.Add("SubCustomerId", SubCustomerId)
            oCustomers.Fill()

            ' A CustomerAddressId of zero or less skips both address lookups, so the address comes
            ' from the customer's PrimaryAddress in the branches below.
            If CustomerAddressId > 0 Then
                oCustomerAddressDetails.Filter.Add("MasterCustomerId", MasterCustomerId)
                oCustomerAddressDetails.Filter.Add("SubCustomerId", SubCustomerId)
                oCustomerAddressDetails.Filter.Add("CustomerAddressId", CustomerAddressId)
                oCustomerAddressDetails.Fill()

                oCustomerAddresses.Filter.Add("CustomerAddressId", CustomerAddressId)
                oCustomerAddresses.Fill()
            End If

            ' Exactly one customer must match; zero or several matches log an error and return
            ' False.
            If oCustomers.Count = 1 Then
                Dim oCustomer As Milerel.API.Core.BusinessObject = oCustomers(0)
                Dim oCustomerAddressDetail As Milerel.API.Core.BusinessObject
                Dim oAddress As Milerel.API.Core.BusinessObject
                ' The address detail comes from the lookup only when it produced exactly one row;
                ' otherwise the customer's PrimaryAddress is used.
                If oCustomerAddressDetails.Count = 1 Then
                    oCustomerAddressDetail = oCustomerAddressDetails(0)
                Else
                    oCustomerAddressDetail = oCustomer.GetPropertyValue("PrimaryAddress")
                    oAddress = oCustomerAddressDetail.GetPropertyValue("Address")
                End If

                ' The address record comes from the CustomerAddresses lookup when it yielded
                ' exactly one row, otherwise from the Address of the address detail chosen above.
                If oCustomerAddresses.Count = 1 Then
                    oAddress = oCustomerAddresses(0)
                Else
                    oAddress = oCustomerAddressDetail.GetPropertyValue("Address")
                End If

                Dim oCustomerEmployer As Milerel.API.Core.BusinessObject = oCustomer.GetPropertyValue("PrimaryEmployer")
                If oCustomerEmployer IsNot Nothing Then
                    sEmployer = oCustomerEmployer.GetPropertyValue("LabelName")
                End If

                ' Phone, fax, email and job title are the customer's primary values and do not
                ' depend on the chosen address.
                Return CreateBridge(BizContext, MeetingEventID, oCustomer.GetPropertyValue("FirstName"), oCustomer.GetPropertyValue("MiddleName"),
                                    oCustomer.GetPropertyValue("LastName"), oAddress.GetPropertyValue("Address1"), oAddress.GetPropertyValue("Address2"),
                                    oAddress.GetPropertyValue("City"), oAddress.GetPropertyValue("State"), oAddress.GetPropertyValue("PostalCode"),
                                    oAddress.GetPropertyValue("CountryCodeString"), oCustomer.GetPropertyValue("PrimaryPhone"), oCustomer.GetPropertyValue("PrimaryFax"),
                                    oCustomer.GetPropertyValue("PrimaryEmailAddress"), oCustomer.GetPropertyValue("PrimaryJobTitle"), sEmployer, RegistrantTypeCode,
                                    OrderNumber, OrderLineNumber)
            Else
                _logger.Error(BizContext, "Invalid Customer. Could not create Bridge ID.")
                Return False
            End If
        End Function

        ''' <summary>
        ''' Overloaded version of Create Bridge that builds a RegistrantDetails object from the given values and completes the Bridge 
        ''' </summary>
        ''' <param name="BizContext"></param>
        ''' <param name="MeetingEventID"></param>
        ''' <param name="FirstName"></param>
        ''' <param name="MiddleName"></param>
        ''' <param name="LastName"></param>
        ''' <param name="Address1"></param>
        ''' <param name="Address2"></param>
        ''' <param name="City"></param>
        ''' <param name="State"></param>
        ''' <param name="PostalCode"></param>
        ''' <param name="CountryCode"></param>
        ''' <param name="Phone"></param>
        ''' <param name="Fax"></param>
        ''' <param name="EMail"></param>
        ''' <param name="JobTitle"></param>
        ''' <param name="Employer"></param>
        ''' <param name="OrderNumber"></param>
        ''' <param name="OrderLineNumber"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CreateBridge(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal MeetingEventID As String,
                                     ByVal FirstName As String, ByVal MiddleName As String, ByVal LastName As String, ByVal Address1 As String,
                                     ByVal Address2 As String, ByVal City As String, ByVal State As String, ByVal PostalCode As String,
                                     ByVal CountryCode As String, ByVal Phone As String, ByVal Fax As String, ByVal EMail As String, ByVal JobTitle As String, ByVal Employer As String,
                                     ByVal RegistrantTypeCode As String, ByVal OrderNumber As String, ByVal OrderLineNumber As Integer) As Boolean Implements IBridgeCreation.CreateBridge

            ' Org and unit come from the business context; the remaining fields are copied from
            ' the arguments, except the last name and the country code.
            Dim oRegistrantDetails As New TIMSS.ThirdPartyInterfaces.HotelReservation.RegistrantDetails()

            With oRegistrantDetails
                .OrgID = BizContext.OrgId
                .OrgUnitID = BizContext.OrgUnitId
                .MeetingEventID = MeetingEventID
                ' An empty last name falls back to the first name, then to the middle name; a
                ' customer with only a first name is sent with that name as both first and last
                ' name.
                If String.IsNullOrEmpty(LastName) Then
                    If String.IsNullOrEmpty(FirstName) Then
                        .LastName = MiddleName
                    Else
                        .LastName = FirstName
                    End If
                Else
                    .LastName = LastName
                End If
                .FirstName = FirstName
                .MiddleName = MiddleName
                .Address1 = Address1
                .Address2 = Address2
                .City = City
                .State = State
                .PostalCode = PostalCode
                ' The country is reduced to a two-letter code before sending.
                .CountryCode = GetISO2CountryCode(BizContext, CountryCode)
                .JobTitle = JobTitle
                .Employer = Employer
                .Phone = Phone
                .Fax = Fax
                .EmailAddress = EMail
                .RegistrantTypeCode = RegistrantTypeCode
                .OrderNumber = OrderNumber
                .OrderLineNumber = OrderLineNumber
            End With

            ' Hands the filled object to the overload that calls the service and stores the
            ' result.
            Return CreateBridge(BizContext, oRegistrantDetails)

        End Function

        ''' <summary>
        ''' Codes of more than two characters are looked up in ApplicationCountries; a single match
        ''' with a non-empty ISO2CountryCode supplies the result.
        ''' </summary>
        Private Function GetISO2CountryCode(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal CountryCode As String) As String
            Dim _ISO2CountryCode As String = String.Empty
            If CountryCode.Length > 2 Then
                Dim oCountries As Milerel.API.Core.BusinessObjectCollection = GetCollection(BizContext, TIMSS.Enumerations.NamespaceEnum.ApplicationInfo, "ApplicationCountries")
                oCountries.Filter.Add("CountryCode", CountryCode)
                oCountries.Fill()
                If oCountries.Count = 1 Then
                    _ISO2CountryCode = oCountries(0).GetPropertyValue("ISO2CountryCode")
                End If
                ' With no usable match the first two characters are kept; for example, an
                ' unmatched USA becomes US.
                If String.IsNullOrEmpty(_ISO2CountryCode) Then
                    _ISO2CountryCode = CountryCode.Substring(0, 2)
                End If
            Else
                ' Codes of two characters or fewer are returned unchanged.
                _ISO2CountryCode = CountryCode
            End If
            Return _ISO2CountryCode
        End Function

        ''' <summary>
        ''' Called the Server to complete the CreateBridge. Upon successful completion, inserts the value obtained to the CreateBridge table 
        ''' </summary>
        ''' <param name="BizContext"></param>
        ''' <param name="RegistrantDetails">Registrant Details Object</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CreateBridge(ByVal BizContext As Milerel.API.Core.BusinessContext, ByVal RegistrantDetails As TIMSS.ThirdPartyInterfaces.HotelReservation.RegistrantDetails) As Boolean Implements IBridgeCreation.CreateBridge
            ' Partner ID, user name, password, version and host URL are read from the cached
            ' PASSKEY interface parameters on each call.
            Dim oRequestMessage As New TIMSS.Server.HotelReservation.Messages.CreateBridgeRequest()
            With oRequestMessage
                .PartnerID = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValue("PASSKEY", "PARTNER_ID", Nothing)
                .UserName = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValue("PASSKEY", "USER_NAME", Nothing)
                ' The stored password is decrypted before it is placed in the request.
                .Password = TIMSS.Common.Encryption.Decrypt(Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValue("PASSKEY", "PASSWORD", Nothing))
                .Version = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValue("PASSKEY", "VERSION", Nothing)
                ' Only the exact value TEST selects the test host URL; any other value, including
                ' none, selects the production URL.
                If (Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValue("PASSKEY", "HOST_SERVER_TYPE", Nothing) = "TEST") Then
                    .URL = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValue("PASSKEY", "TEST_HOST_URL", Nothing)
                Else
                    .URL = Milerel.CacheStore.Proxy.CachedApplicationInterfaceParameter.GetParamValue("PASSKEY", "PRODUCTION_HOST_URL", Nothing)
                End If
                .RegistrantDetails = RegistrantDetails
            End With

            ' The request is sent through the current delivery strategy, and the call waits for
            ' the response.
            Dim oResponse As TIMSS.Server.HotelReservation.Messages.CreateBridgeResponse = App.CurrentDeliveryStrategy.ProcessSync(oRequestMessage)

            ' An empty bridge ID counts as failure: the service's error text is logged and then
            ' thrown, so this path raises an exception instead of returning False, and no record
            ' is saved.
            If String.IsNullOrEmpty(oResponse.BridgeId) Then
                _logger.Error(BizContext, String.Format("Unable to get the Bridge ID. Review the Errors : {0}", oResponse.ErrorMessage))
                Throw New Exception(oResponse.ErrorMessage)
            End If

            ' The overall result is the outcome of saving the bridge record.
            Return AddBridgeRecordToOrderDetailHotels(RegistrantDetails, oResponse.BridgeId)
        End Function

        ''' <summary>
        ''' Inserts the value obtained on completing the Bridge in TIMSS server to the CreateBridge table 
        ''' </summary> 
        ''' <param name="RegistrantDetails"></param>
        ''' <param name="BridegeID"></param>
        ''' <returns>Boolean status value</returns>
        ''' <remarks></remarks>
        Private Function AddBridgeRecordToOrderDetailHotels(ByVal RegistrantDetails As TIMSS.ThirdPartyInterfaces.HotelReservation.RegistrantDetails, ByVal BridegeID As String) As Boolean
            ' The row is saved under a new ADMIN business context built from the registrant's org
            ' and unit, not under the caller's context.
            Dim oOrderDetailHotels As Milerel.API.Core.BusinessObjectCollection = GetCollection(New Milerel.API.Core.BusinessContext("ADMIN", RegistrantDetails.OrgID, RegistrantDetails.OrgUnitID), TIMSS.Enumerations.NamespaceEnum.OrderInfo, "OrderDetailHotels")
            ' CObj makes the new row late-bound, so the property names below are resolved only at
            ' run time.
            With CObj(oOrderDetailHotels.Add())
                .OrderNumber = RegistrantDetails.OrderNumber
                .OrderLineNumber = RegistrantDetails.OrderLineNumber
                .HotelReservationBridgeId = BridegeID
                .LastName = RegistrantDetails.LastName
                .FirstName = RegistrantDetails.FirstName
                .MiddleName = RegistrantDetails.MiddleName
                .Address1 = RegistrantDetails.Address1
                .Address2 = RegistrantDetails.Address2
                .City = RegistrantDetails.City
                .State = RegistrantDetails.State
                .PostalCode = RegistrantDetails.PostalCode
                .Phone = RegistrantDetails.Phone
                .Fax = RegistrantDetails.Fax
                .EmailAddress = RegistrantDetails.EmailAddress
                .JobTitle = RegistrantDetails.JobTitle
                .Employer = RegistrantDetails.Employer
                .CountryCode = RegistrantDetails.CountryCode
                .RegistrantTypeCode = RegistrantDetails.RegistrantTypeCode
            End With
            ' Returns the Save result as the final status of the whole chain.
            Return oOrderDetailHotels.Save()
        End Function

        ''' <summary>
        ''' Gets the RegistrantTypeCode based on the value setup on the meeting product and session  
        ''' </summary>
        ''' <param name="MeetingProduct"></param>
        ''' <param name="OrderDetail"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetRegistrantTypeCode(ByVal MeetingProduct As Milerel.API.Core.BusinessObject, ByVal OrderDetail As Milerel.API.Core.BusinessObject) As String Implements IBridgeCreation.GetRegistrantTypeCode
            Dim sRegistrantTypeCode As String = String.Empty
            ' Without a meeting product the result is an empty string, and no default is
            ' consulted.
            If MeetingProduct Is Nothing Then
                Return ""
            End If

            If OrderDetail IsNot Nothing Then
                ' Braces around the configured path are removed, so {A.B.C} becomes A.B.C.
                Dim sRegistrantTypeSource As String = MeetingProduct.GetPropertyValue("RegistrantTypeSource").ToString().Replace("{", String.Empty).Replace("}", String.Empty)
                If sRegistrantTypeSource.Length > 0 Then
                    ' Every segment but the last names a property to step through from the order
                    ' detail, and the last names the property holding the code.
                    Dim ValueSource As String() = sRegistrantTypeSource.Split(".")
                    Dim BuDetail As Object = OrderDetail
                    Dim PlevelCount As Integer
                    If ValueSource.Length > 1 Then
                        ' For A.B.C the loop runs for indexes 0 and 1, moving from the order
                        ' detail to its A and then to that object's B; when the loop completes,
                        ' PlevelCount is 2 and points at C.
                        For PlevelCount = 0 To ValueSource.Length - 2
                            BuDetail = CType(BuDetail, Milerel.API.Core.BusinessObject).GetPropertyValue(ValueSource(PlevelCount))
                            ' A null step ends the walk, leaving BuDetail null so nothing is read
                            ' below.
                            If (BuDetail Is Nothing) Then
                                Exit For
                            End If
                            ' When a step yields a collection, its first item is followed; an
                            ' empty collection ends the walk as null.
                            If (TypeOf (BuDetail) Is Milerel.API.Core.BusinessObjectCollection) Then
                                If (CType(BuDetail, Milerel.API.Core.BusinessObjectCollection).Count = 0) Then
                                    BuDetail = Nothing
                                    Exit For
                                End If
                                BuDetail = CType(BuDetail, Milerel.API.Core.BusinessObjectCollection)(0)
                            End If
                        Next
                    End If
                    ' For a one-segment path the loop is skipped, PlevelCount stays 0 and the
                    ' property is read directly from the order detail.
                    If Not (BuDetail Is Nothing) Then
                        If (CType(BuDetail, Milerel.API.Core.BusinessObject).GetPropertyValue(ValueSource(PlevelCount)) IsNot Nothing) Then
                            sRegistrantTypeCode = CType(BuDetail, Milerel.API.Core.BusinessObject).GetPropertyValue(ValueSource(PlevelCount)).ToString()
                        End If
                    End If
                End If
            End If

            ' A missing path, a broken step or a null value all leave the code empty and fall back
            ' to the product's DefaultRegistrantTypeSource.
            If (String.IsNullOrEmpty(sRegistrantTypeCode)) Then
                sRegistrantTypeCode = MeetingProduct.GetPropertyValue("DefaultRegistrantTypeSource")
            End If

            Return sRegistrantTypeCode
        End Function

    End Class
End Namespace
