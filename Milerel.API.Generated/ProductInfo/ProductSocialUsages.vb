Imports System.ComponentModel
Imports TIMSS.Enumerations
Imports Milerel.API.Core

Namespace ProductInfo

    ''' <summary>
    ''' The social controls used with products.
    ''' </summary>
    <Serializable(), Description("ProductSocialUsages"), Bindable(True), ListBindable(True)>
    Public Class ProductSocialUsages
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' Holds product social usage records as a typed collection. InitializeClass sets the
        ''' collection name, namespace, and the list and item types. InitializeSchema maps the
        ''' PRODUCT_SOCIAL_USAGE table, and the indexer casts each base item to ProductSocialUsage.
        ''' </summary>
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
            ' A name given to the constructor is kept; only an empty name is replaced.
            If Name.Length = 0 Then Name = "ProductSocialUsages"
            MilerelNamespace = NamespaceEnum.ProductInfo
            _List = GetType(ProductSocialUsages)
            ' The API type is resolved from _List, so _List must be assigned first.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(ProductSocialUsage)
            _ItemType = App.GetAPITypeForInterface(_Item)
        End Sub

        ''' <summary>
        ''' The PRODUCT_SOCIAL_USAGE table, one row per usage id.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' With empty arguments, the schema name falls back to _List.FullName and the caption
            ' to Product Social Control Usage, so InitializeClass must have set _List before this
            ' runs.
            Schemas.Add(SchemaColumns.NewSchema(If(String.IsNullOrEmpty(strFullName), _List.FullName, strFullName),
                If(String.IsNullOrEmpty(strItemCaption), "Product Social Control Usage", strItemCaption), "PRODUCT_SOCIAL_USAGE", GetType(ProductSocialUsage),
                "AddedBy=ADDOPER,AddedOn=ADDDATE,MasterCustomerId,ProductId,ProductSocialUsageId,SubCustomerId," &
                "SocialControlType",
                "ProductSocialUsageId"))
        End Sub

        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ProductSocialUsage
            Get
                ' The index goes straight to the base, with no range check here, and CType fails
                ' if the item is not a ProductSocialUsage.
                Return CType(MyBase.Item(nIndex), ProductSocialUsage)
            End Get
        End Property

    End Class

End Namespace
