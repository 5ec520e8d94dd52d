' Holds a single process-wide dictionary from table name to metadata DataSet, reached only through
' Shared members. The private constructor prevents instances, so every caller shares the same
' entries.
Namespace API.Core
    <Serializable()> _
   Friend NotInheritable Class DataSetMetadataContainer
        Private Sub New()
        End Sub

        Public Shared Property DataSetMetadataContainer(ByVal tableName As String) As DataSet
            Get
                ' The indexer throws KeyNotFoundException for an unregistered table name, while
                ' GetMetadata returns Nothing in that case. Setting a value adds the table or
                ' replaces its entry.
                Return val_DataSetMetadataContainer(tableName)
            End Get
            Set(ByVal Value As DataSet)
                val_DataSetMetadataContainer(tableName) = Value
            End Set
        End Property
        ''' <summary>
        ''' The metadata registered for the table; Nothing when there is none.
        ''' </summary>
        Public Shared Function GetMetadata(ByVal tableName As String) As DataSet
            Dim metadata As DataSet = Nothing
            val_DataSetMetadataContainer.TryGetValue(tableName, metadata)
            Return metadata
        End Function

        Private Shared val_DataSetMetadataContainer As System.Collections.Generic.IDictionary(Of String, DataSet) = New System.Collections.Generic.Dictionary(Of String, DataSet)

    End Class
End Namespace
