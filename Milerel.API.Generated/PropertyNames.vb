' The names the web repositories give the generated types: a collection's ClassName (the name
' Global.GetCollection takes) and an object's Properties (the property names its filters take).
Namespace CustomerInfo
    Partial Public Class Customer
        ''' <summary>
        ''' A Const value is copied into each calling assembly when that assembly is compiled, so a
        ''' changed string only reaches callers that are rebuilt. Each value spells its own
        ''' identifier exactly.
        ''' </summary>
        Public Class Properties
            Public Const MasterCustomerId As String = "MasterCustomerId"
            Public Const SubCustomerId As String = "SubCustomerId"
        End Class
        ''' <summary>
        ''' PropertyNames repeats MasterCustomerId with the same value as Properties, so either
        ''' nested class yields the identical string.
        ''' </summary>
        Public Class PropertyNames
            Public Const MasterCustomerId As String = "MasterCustomerId"
        End Class
    End Class
    Partial Public Class Customers
        ''' <summary>
        ''' Each ClassName value equals the simple name of the collection class that declares it.
        ''' </summary>
        Public Const ClassName As String = "Customers"
    End Class
    Partial Public Class CustomerAddressDetail
        ''' <summary>
        ''' If these names were given to SchemaColumns.NewSchema without a column, ColumnOf would
        ''' split them at case changes: CustomerAddressId becomes CUSTOMER_ADDRESS_ID and
        ''' PrioritySeq becomes PRIORITY_SEQ.
        ''' </summary>
        Public Class Properties
            Public Const MasterCustomerId As String = "MasterCustomerId"
            Public Const SubCustomerId As String = "SubCustomerId"
            Public Const CustomerAddressId As String = "CustomerAddressId"
            Public Const PrioritySeq As String = "PrioritySeq"
        End Class
    End Class
    Partial Public Class CustomerAddressDetails
        Public Const ClassName As String = "CustomerAddressDetails"
    End Class
    Partial Public Class CustomerAddressDetailStructure
        Public Class Properties
            Public Const RecordType As String = "RecordType"
        End Class
    End Class
    Partial Public Class CustomerAddressDetailStructures
        Public Const ClassName As String = "CustomerAddressDetailStructures"
    End Class
    Partial Public Class CustomerAddressViewList
        Public Const ClassName As String = "CustomerAddressViewList"
    End Class
    Partial Public Class CustomerCreditCard
        Public Class Properties
            Public Const MasterCustomerId As String = "MasterCustomerId"
            Public Const SubCustomerId As String = "SubCustomerId"
            Public Const CustomerCreditCardProfileId As String = "CustomerCreditCardProfileId"
            ''' <summary>
            ''' ColumnOf keeps a leading run of capitals together and splits only before the capital
            ''' that starts a lower-case word, so CCReference would map to CC_REFERENCE and
            ''' CCExpirationDate to CC_EXPIRATION_DATE.
            ''' </summary>
            Public Const CCReference As String = "CCReference"
            Public Const CCExpirationDate As String = "CCExpirationDate"
        End Class
    End Class
    Partial Public Class CustomerCreditCards
        Public Const ClassName As String = "CustomerCreditCards"
    End Class
    Partial Public Class CustomerOrderCreditCardDetailView
        ''' <summary>
        ''' These three names are spelled the same as the first three in
        ''' CustomerCreditCard.Properties.
        ''' </summary>
        Public Class Properties
            Public Const MasterCustomerId As String = "MasterCustomerId"
            Public Const SubCustomerId As String = "SubCustomerId"
            Public Const CustomerCreditCardProfileId As String = "CustomerCreditCardProfileId"
        End Class
    End Class
    Partial Public Class CustomerOrderCreditCardDetailViewList
        Public Const ClassName As String = "CustomerOrderCreditCardDetailViewList"
    End Class
    Partial Public Class CustomerEftInfoList
        Public Const ClassName As String = "CustomerEftInfoList"
    End Class
End Namespace

Namespace CommunityInfo
    Partial Public Class DRATATIXCccOrderAttendance
        ''' <summary>
        ''' The CommunityInfo types hold their names in a class called PropertyNames, not
        ''' Properties, so callers must reach them through that nested name.
        ''' </summary>
        Public Class PropertyNames
            ''' <summary>
            ''' The Cmt prefix is an ordinary word to ColumnOf, which would turn this into
            ''' CMT_ORDER_NUMBER. Only a DRATATIX prefix becomes USR.
            ''' </summary>
            Public Const CmtOrderNumber As String = "CmtOrderNumber"
            Public Const CmtOrderLineNumber As String = "CmtOrderLineNumber"
            Public Const CmtAttendanceId As String = "CmtAttendanceId"
            Public Const CmtRateCode As String = "CmtRateCode"
            Public Const CmtRateStructure As String = "CmtRateStructure"
            Public Const CmtSessionType As String = "CmtSessionType"
        End Class
    End Class
    Partial Public Class DRATATIXCustomerSharedMembershipInfoView
        Public Class PropertyNames
            Public Const OrderNumber As String = "OrderNumber"
            Public Const OrderLineNumber As String = "OrderLineNumber"
        End Class
    End Class
End Namespace

Namespace AccountingInfo
    Partial Public Class ARBatch
        Public Class Properties
            Public Const Batch As String = "Batch"
        End Class
    End Class
    Partial Public Class ARBatches
        Public Const ClassName As String = "ARBatches"
    End Class
End Namespace

Namespace PersonaSecurityInfo
    Partial Public Class PersonaSecurityUserFavorite
        ''' <summary>
        ''' ColumnOf would map these to PERSONA_SECURITY_USER_ID, FAVORITE_TYPE_CODE and
        ''' PRODUCT_CODE.
        ''' </summary>
        Public Class Properties
            Public Const PersonaSecurityUserId As String = "PersonaSecurityUserId"
            Public Const FavoriteTypeCode As String = "FavoriteTypeCode"
            Public Const ProductCode As String = "ProductCode"
        End Class
    End Class
    Partial Public Class PersonaSecurityUserFavorites
        ''' <summary>
        ''' As with the other collections, this value must stay equal to the class name that
        ''' Global.GetCollection is asked for.
        ''' </summary>
        Public Const ClassName As String = "PersonaSecurityUserFavorites"
    End Class
End Namespace
