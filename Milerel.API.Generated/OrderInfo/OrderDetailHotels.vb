' Holds the hotel reservations of order lines as a typed collection on BusinessObjectCollection.
' InitializeClass sets the list and item types, and InitializeSchema builds the ORDER_DETAIL_HOTEL
' schema through SchemaColumns.NewSchema, reading from the _List type that InitializeClass sets.
' The indexer, Find and Expand hide the base members so that callers get OrderDetailHotel and
' OrderDetailHotels results without casting.
Imports System.ComponentModel
Imports TIMSS.Enumerations
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace OrderInfo

    ''' <summary>
    ''' The hotel reservations booked through order lines.
    ''' </summary>
    <Serializable(), Description("OrderDetailHotels"), Bindable(True), ListBindable(True)>
    Public Class OrderDetailHotels
        Inherits BusinessObjectCollection

        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Protected Overrides Sub InitializeClass()
            ' Only an empty name is replaced, so a name that is already set stays.
            If Name.Length = 0 Then Name = "OrderDetailHotels"
            MilerelNamespace = NamespaceEnum.OrderInfo
            _List = GetType(OrderDetailHotels)
            ' This must follow the _List assignment because it is derived from _List, and the same
            ' order holds for _Item and _ItemType.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(OrderDetailHotel)
            _ItemType = App.GetAPITypeForInterface(_Item)
        End Sub

        ''' <summary>
        ''' The ORDER_DETAIL_HOTEL table, one hotel reservation per order number and line number.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Empty arguments fall back to the list type's full name and to "Order Detail Hotel".
            ' Entries without "=" map through ColumnOf, so HotelReservationBridgeId goes to
            ' HOTEL_RESERVATION_BRIDGE_ID. OrderNumber and OrderLineNumber get key positions 1 and
            ' 2 and become required, while every other entry gets position 0.
            Schemas.Add(SchemaColumns.NewSchema(If(String.IsNullOrEmpty(strFullName), _List.FullName, strFullName),
                If(String.IsNullOrEmpty(strItemCaption), "Order Detail Hotel", strItemCaption), "ORDER_DETAIL_HOTEL", GetType(OrderDetailHotel),
                "AddedBy=ADDOPER,AddedOn=ADDDATE,Address1,Address2,ChangedBy=MODOPER,ChangedOn=MODDATE,City," &
                "ConcurrencyId,CountryCode,CurrencyCode,EmailAddress,Employer,ErrorDescription,Fax,FirstName," &
                "HotelName,HotelReservationBridgeId,HotelReservationId,HotelReservationStatus,JobTitle,LastName," &
                "MiddleName,NamePrefix,NumberOfGuests,OrderLineNumber=ORDER_LINE_NO,OrderNumber=ORDER_NO,Phone," &
                "PostalCode,RegistrantType,RegistrantTypeCode,ReservationEndDate,ReservationStartDate,RoomBlockId," &
                "RoomDescription,RoomRate,State",
                "OrderNumber", "OrderLineNumber"))
        End Sub

        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderDetailHotel
            Get
                ' CType throws if the base item is not an OrderDetailHotel.
                Return CType(MyBase.Item(nIndex), OrderDetailHotel)
            End Get
        End Property

        Public Shadows Function Find(ByVal Match As Predicate(Of OrderDetailHotel)) As OrderDetailHotel
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of OrderDetailHotel))")
            ' Searches the expanded collection in order and returns the first match, or Nothing
            ' when no item matches.
            Return Expand().Cast(Of OrderDetailHotel)().FirstOrDefault(Function(oItem) Match(oItem))
        End Function

        Public Shadows Function Expand() As OrderDetailHotels
            ' DirectCast throws unless the base Expand returns an OrderDetailHotels.
            Return DirectCast(MyBase.Expand(), OrderDetailHotels)
        End Function

    End Class

End Namespace
