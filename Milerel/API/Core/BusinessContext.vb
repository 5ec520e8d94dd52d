' Carries the user, organization and organization-unit identity that data calls are made under,
' and passes itself to [Global] when filling read-only collections or data sets. The parameterless
' constructor keeps the field defaults ADMIN, STARTUP and STARTUP, and the three-argument
' constructor replaces them. DatabaseId and ActivityId always return empty strings.
Imports TIMSS.SqlObjects
Imports System.ComponentModel
Imports TIMSS.Interfaces
Imports Milerel.DataAccess
Imports Milerel.DataAccess.Interfaces
Imports TIMSS.Common

Namespace API.Core
    ''' <summary>
    ''' Summary of BusinessContext
    ''' </summary>
    <Serializable()> _
    Public Class BusinessContext
        Implements Milerel.Common.Core.IBusinessContext

#Region " Constructors for the class "
        Public Sub New()

        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            ' Me.New() runs the field initializers first, and the assignments below then overwrite
            ' them. A Nothing argument therefore stays Nothing and does not fall back to a
            ' default.
            Me.New()
            _UserId = UserId
            _OrgId = OrgId
            _OrgUnitId = OrgUnitId
        End Sub

#End Region

#Region " Constants "
        Private _UserId As String = "ADMIN"
        Private _OrgId As String = "STARTUP"
        Private _OrgUnitId As String = "STARTUP"

        Public ReadOnly Property UserId() As String Implements Milerel.Common.Core.IBusinessContext.UserId
            Get
                Return _UserId
            End Get
        End Property

        Public ReadOnly Property OrgId() As String Implements Milerel.Common.Core.IBusinessContext.OrgId
            Get
                Return _OrgId
            End Get
        End Property

        Public ReadOnly Property OrgUnitId() As String Implements Milerel.Common.Core.IBusinessContext.OrgUnitId
            Get
                Return _OrgUnitId
            End Get
        End Property

        Public ReadOnly Property DatabaseId() As String Implements Milerel.Common.Core.IBusinessContext.DatabaseId
            Get
                Return String.Empty
            End Get
        End Property

        Public ReadOnly Property ActivityId() As String Implements Milerel.Common.Core.IBusinessContext.ActivityId
            Get
                Return String.Empty
            End Get
        End Property

#End Region

        ''' <summary>
        ''' The read-only collection of a namespace's type, filled in this context.
        ''' </summary>
        Public Function GetCollectionReadOnly(ByVal [Namespace] As TIMSS.Enumerations.NamespaceEnum, ByVal TypeName As String) As BusinessObjectCollection
            ' Passes Me, so the collection is filled under this context's user and organization
            ' ids.
            Return [Global].GetCollectionReadOnly(Me, [Namespace], TypeName)
        End Function

        Public Function GetDataSet(ByVal RequestSet As IRequestSet) As DataSet
            Return [Global].GetDataSet(Me, RequestSet)
        End Function

        Public Overrides Function ToString() As String
            ' Order is OrgId, OrgUnitId, UserId, then the two empty ids. For example, a default
            ' context gives "STARTUP|STARTUP|ADMIN||".
            Return String.Format("{0}|{1}|{2}|{3}|{4}", OrgId, OrgUnitId, UserId, DatabaseId, ActivityId)
        End Function

    End Class

End Namespace
