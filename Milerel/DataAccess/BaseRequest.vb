' Base for serializable request objects that implement IRequest. The Friend fields hold a
' request's name and the pieces that derived classes assemble into their SQL text, and each
' derived class must supply that text through SQL. The constructor records the metadata table name
' and, through DataSetMetadataContainer, decides once whether DiscardMetadata is set; the flag
' cannot change afterwards.
Imports Milerel.API.Core
Imports TIMSS
Imports TIMSS.SqlObjects
Imports TIMSS.Interfaces

Namespace DataAccess
    <Serializable()> _
    Public MustInherit Class BaseRequest
        Implements TIMSS.Interfaces.IRequest
        Friend _Name As String
        ' Statement parts the request classes build their SQL from.
        Friend _SQL As String
        Friend _TableName As String
        Friend _Columns As System.Collections.Specialized.NameValueCollection
        Friend _FromClause As System.Collections.Specialized.NameValueCollection
        Friend _WhereClause As System.Collections.Specialized.StringCollection
        Friend _OrderByClause As System.Collections.Specialized.StringCollection
        Friend _GroupByClause As System.Collections.Specialized.StringCollection
        Friend _DeleteAll As Boolean
        Private val_MetadataTableName As String
        Private val_DiscardMetadata As Boolean
        Private val_IsUdfRequest As Boolean

#Region "Constructor"
        Public Sub New(ByVal metadataTableName As String)
            val_MetadataTableName = metadataTableName

            ' A Nothing table name skips the container lookup and leaves DiscardMetadata False.
            If (metadataTableName Is Nothing) Then
                val_DiscardMetadata = False
            Else
                ' Not binds looser than Is, so this is True exactly when GetMetadata returns a
                ' non-Nothing object for this table name.
                val_DiscardMetadata = (Not (DataSetMetadataContainer.GetMetadata(metadataTableName)) Is Nothing)
            End If
        End Sub

#End Region

        Public Property Name() As String Implements TIMSS.Interfaces.IRequest.Name
            Get
                Return _Name
            End Get

            Set(ByVal Value As String)
                _Name = Value
            End Set
        End Property

        Public ReadOnly Property MetadataTableName() As String
            <DebuggerStepThrough()> _
            Get
                Return (Me.val_MetadataTableName)
            End Get
        End Property


        Public ReadOnly Property DiscardMetadata() As Boolean
            <DebuggerStepThrough()> _
            Get
                Return (Me.val_DiscardMetadata)
            End Get
        End Property

        '' Introduced for the Updation of audit trial in UPL while Calling the Login Procedures.
        Public Property IsUdfRequest() As Boolean
            Get
                Return val_IsUdfRequest
            End Get
            Set(ByVal value As Boolean)
                val_IsUdfRequest = value
            End Set
        End Property

        ''' <summary>
        ''' Each derived request returns its complete statement here, and the same member answers
        ''' IRequest.SQL.
        ''' </summary>
        Public MustOverride ReadOnly Property SQL() As String Implements TIMSS.Interfaces.IRequest.SQL


    End Class
End Namespace
