Imports System.ComponentModel
Imports TIMSS.Enumerations
Imports Milerel.API.Core

Namespace FundRaisingInfo

    ''' <summary>
    ''' The fundraising appeals of an organization unit.
    ''' </summary>
    <Serializable(), Description("FundRaisingAppeals"), Bindable(True), ListBindable(True)>
    Public Class FundRaisingAppeals
        Inherits BusinessObjectCollection

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor for the Serializable collection. Keep this exact signature,
        ''' because the formatter looks for it when rebuilding the object.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Protected Overrides Sub InitializeClass()
            ' A Name that is already set is kept, and only an empty one takes the class name as
            ' default.
            If Name.Length = 0 Then Name = "FundRaisingAppeals"
            MilerelNamespace = NamespaceEnum.FundRaisingInfo
            _List = GetType(FundRaisingAppeals)
            ' The resolved list type is looked up from _List, so _List must be assigned before
            ' this line. The item pair below follows the same order.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(FundRaisingAppeal)
            _ItemType = App.GetAPITypeForInterface(_Item)
        End Sub

        ''' <summary>
        ''' The FND_APPEAL table, one appeal per organization, unit and appeal code.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            ' An empty full name or caption falls back to _List.FullName or the fixed caption, so
            ' this relies on _List being set by InitializeClass. A column entry is either a bare
            ' name or Name=COLUMN when the table column is named differently. The last three names
            ' are the appeal's key fields.
            Schemas.Add(SchemaColumns.NewSchema(If(String.IsNullOrEmpty(strFullName), _List.FullName, strFullName),
                If(String.IsNullOrEmpty(strItemCaption), "Fundraising Appeal", strItemCaption), "FND_APPEAL", GetType(FundRaisingAppeal),
                "ActiveFlag,AddedBy=ADDOPER,AddedOn=ADDDATE,Appeal,BeginDate,Campaign,ChangedBy=MODOPER," &
                "ChangedOn=MODDATE,ConcurrencyId,DefaultHardCreditAckStandardLetterId," &
                "DefaultSoftCreditAckStandardLetterId,Description,EndDate,GoalAmount,InTributeToDescription," &
                "InTributeToMasterCustomer,InTributeToSubCustomer,Notes,OrganizationId=ORG_ID," &
                "OrganizationUnitId=ORG_UNIT_ID,SuggestedAmount,TributePrimaryContactAddressId," &
                "TributePrimaryContactMasterCustomer,TributePrimaryContactSubCustomer,AppealClassCode," &
                "DefaultAckLetterSignorCode,DefaultSalutationCode,TributePrimaryContactAddressTypeCode," &
                "TributeTypeCode",
                "OrganizationId", "OrganizationUnitId", "Appeal"))
        End Sub

        ''' <summary>
        ''' Shadows hides the base Item behind a typed version. Index range rules come from the base
        ''' collection.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As FundRaisingAppeal
            Get
                ' A stored item of another type throws InvalidCastException here, while a Nothing
                ' item comes back as Nothing.
                Return CType(MyBase.Item(nIndex), FundRaisingAppeal)
            End Get
        End Property

    End Class

End Namespace
