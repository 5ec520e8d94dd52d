Imports System.ComponentModel
Imports TIMSS.Enumerations
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace OrderInfo

    ''' <summary>
    ''' The free shipping offers of an organization unit.
    ''' </summary>
    <Serializable(), Description("OrderFreeShippings"), Bindable(True), ListBindable(True)>
    Public Class OrderFreeShippings
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' Shared by every instance; Fill logs through it together with the instance's
        ''' BusinessContext.
        ''' </summary>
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
            ' Only an empty Name is replaced, so a name passed through the Name and ParentObject
            ' constructor is kept.
            If Name.Length = 0 Then Name = "OrderFreeShippings"
            MilerelNamespace = NamespaceEnum.OrderInfo
            ' InitializeSchema falls back to _List.FullName when no full name is passed, so it
            ' relies on _List being set here first.
            _List = GetType(OrderFreeShippings)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(OrderFreeShipping)
            _ItemType = App.GetAPITypeForInterface(_Item)
        End Sub

        ''' <summary>
        ''' The ORD_FREE_SHIPPING table, one offer per organization, unit and free shipping id.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' Empty arguments fall back to the list type's full name and the caption "Order Free
            ' Shipping". Entries written as Property=COLUMN name their column explicitly. The
            ' three trailing names are the same three properties that Fill filters on.
            Schemas.Add(SchemaColumns.NewSchema(If(String.IsNullOrEmpty(strFullName), _List.FullName, strFullName),
                If(String.IsNullOrEmpty(strItemCaption), "Order Free Shipping", strItemCaption), "ORD_FREE_SHIPPING", GetType(OrderFreeShipping),
                "ActiveFlag,AddedBy=ADDOPER,AddedOn=ADDDATE,ChangedBy=MODOPER,ChangedOn=MODDATE,ConcurrencyId," &
                "CouponOnlyFlag,Description,FreeShippingId,MarketCodeOnlyFlag,MembersOnlyFlag," &
                "MembersOnlyOrderTotalAmount,OrderTotalAmount,OrganizationId=ORG_ID,OrganizationUnitId=ORG_UNIT_ID," &
                "ValidFromDate,ValidToDate",
                "OrganizationId", "OrganizationUnitId", "FreeShippingId"))
        End Sub

        ''' <summary>
        ''' This performs no range check, so an out-of-range index is left to the base indexer. The
        ''' cast throws InvalidCastException if a stored item is not an OrderFreeShipping.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As OrderFreeShipping
            Get
                Return CType(MyBase.Item(nIndex), OrderFreeShipping)
            End Get
        End Property

        ''' <summary>
        ''' FreeShippingId comes first among the parameters, but the filters are added in schema key
        ''' order. The filter names must match the property names listed in InitializeSchema.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal FreeShippingId As String, ByVal OrganizationId As String, ByVal OrganizationUnitId As String)
            _logger.Debug(BusinessContext, "Executing Fill(FreeShippingId As String, OrganizationId As String, OrganizationUnitId As String)")
            ' This clears conditions left by an earlier call, so only these three apply.
            Filter.Reset()
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Filter.Add("FreeShippingId", FreeShippingId)
            ' The base Fill loads rows using the filter built above.
            Fill()
        End Sub

    End Class

End Namespace
