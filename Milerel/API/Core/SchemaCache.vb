' Builds empty DataTables that describe database tables and hands out copies of them.
' GetSchema(Schema) builds a missing entry under a lock. CreateSchemaTable takes a raw schema from
' PrefetchData, sets the primary key, and passes the table to AddSchema, which adds three
' bookkeeping columns and stores it. PrefetchData loads the raw schema through App.Execute
' together with the tables in the Schema's prefetch list. Raw and finished schemas live in
' separate DataSets, and only the finished set is emptied by Clear.
Imports Milerel.DataAccess
Imports System.Data.SqlClient
Imports Milerel.Core
Imports TIMSS.Configuration
Imports TIMSS.Logging
Imports TIMSS.SqlObjects


Namespace API.Core
	''' <summary>
	''' This class maintains the database schema for Milerel
	''' </summary>
	''' <remarks></remarks>
	<Serializable()>
	Public Class SchemaCache
        Implements IDisposable
        ''' <summary>
        ''' Finished schemas keyed by table name, each with its primary key and bookkeeping columns;
        ''' filled only by AddSchema.
        ''' </summary>
        Private _data As DataSet = New DataSet()
        ''' <summary>
        ''' Raw schemas as loaded. Nothing here removes them, so after Clear a schema is rebuilt
        ''' from this set without another query.
        ''' </summary>
        Private _prefetchData As DataSet = New DataSet()
        ''' <summary>
        ''' Guards _data in both GetSchema overloads and Clear. PrefetchData, CreateSchemaTable and
        ''' AddSchema take no lock of their own; here they run only beneath GetSchema(Schema)'s
        ''' lock.
        ''' </summary>
        Private _SyncRoot As New Object()

        ''' <summary>
        ''' The first miss sends one TableSchemaRequest per table in a single batch, so one round
        ''' trip can fill several entries. For example, "ORDERS" with the list "LINE,,CUSTOMER"
        ''' sends three requests, because RemoveEmptyEntries drops the empty entry. Entries are not
        ''' trimmed.
        ''' </summary>
        Private Function PrefetchData(ByVal TableName As String, ByVal PrefetchTableList As String) As DataTable
            ' if it's already been prefetched, return it
            Dim PrefetchTable As DataTable = _prefetchData.Tables(TableName)
            If PrefetchTable Is Nothing Then

                ' otherwise, load it
                Dim Requests As QueryRequestCollection = Nothing
                Try
                    Requests = New QueryRequestCollection()
                    Requests.Add(New TableSchemaRequest(TableName))
                    If (Not String.IsNullOrEmpty(PrefetchTableList)) Then
                        Dim Tables() As String = PrefetchTableList.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                        For Each Table As String In Tables
                            ' skip already loaded tables
                            If (Not _prefetchData.Tables.Contains(Table)) Then
                                Requests.Add(New TableSchemaRequest(Table))
                            End If
                        Next
                    End If

                    Dim Results As QueryResultCollection = App.Execute(New BusinessContext(), Requests)
                    For Each Result As IQueryResult In Results
                        If ((Not Result Is Nothing) AndAlso (Result.Success)) Then
                            ' Only the first table of each result is kept, cloned so it holds no
                            ' rows. Failed or null results are skipped silently, and the check
                            ' below is what reports a missing TableName.
                            _prefetchData.Tables.Add(Result.DataSet.Tables(0).Clone())
                        End If
                    Next

                    PrefetchTable = _prefetchData.Tables(TableName)
                    If PrefetchTable Is Nothing Then
                        Throw New InvalidOperationException("No schema could be loaded for table " & TableName & ".")
                    End If
                Catch ex As Exception
                    Throw
                End Try
            End If

            ' The copy shields the cached raw schema from CreateSchemaTable's changes. It belongs
            ' to no DataSet, so AddSchema can add it to _data.
            Return PrefetchTable.Clone()
        End Function

        Public Function GetSchema(ByVal TableName As String) As DataTable
            SyncLock _SyncRoot
            Dim Table As DataTable = _data.Tables(TableName)
            If (Not Table Is Nothing) Then
                Return Table.Clone()
            End If
            Return Nothing
            End SyncLock
        End Function

        Public Function GetSchema(ByVal Schema As Schema) As DataTable
            Dim TableName As String = Schema.TableName
            ' The whole lookup runs under the lock so a concurrent build or clear is never seen
            ' half done.
            SyncLock _SyncRoot
            If (Not _data.Tables.Contains(TableName)) Then
                CreateSchemaTable(Schema)
            End If

            Dim Table As DataTable = _data.Tables(TableName)
            Return Table.Clone()
            End SyncLock
        End Function

        Private Function CreateSchemaTable(ByVal Schema As Schema) As DataTable
            Dim TableName As String = Schema.TableName
            ' table schema
            ' this is a hack/work around for the database views issue where the column name is not uppercase in the schema
            Dim Table As DataTable = PrefetchData(TableName, Schema.PrefetchSchemas)
            ' The match ignores case, so "ORDER_vw" also has its column names upper-cased to line
            ' up with the upper-cased key names below.
            If Table.TableName.ToUpper.Contains("_VW") Then 'Temp fix for reporting schemas
                For Each column As DataColumn In Table.Columns
                    column.ColumnName = column.ColumnName.ToUpper
                Next
            End If
            ' primary key from schema primary key
            Dim PrimaryKey(Schema.PrimaryKey.Count - 1) As DataColumn
            Dim Index As Integer = 0
            For Each pi As PropertyInfo In Schema.PrimaryKey
                ' Each key property must be a ValuePropertyInfo, or the cast throws
                ' InvalidCastException.
                PrimaryKey(Index) = Table.Columns(CType(pi, ValuePropertyInfo).ColumnName.ToUpper())
                Index += 1
            Next
            Table.PrimaryKey = PrimaryKey

            AddSchema(Table)
            Return Table
        End Function

        ''' <summary>
        ''' The three columns are nullable, with defaults 2, an empty string and False, so new rows
        ''' start with them set. A name already in _data leaves both the table and _data untouched.
        ''' </summary>
        Private Sub AddSchema(ByVal Table As DataTable)
            If (Not _data.Tables.Contains(Table.TableName)) Then
                Dim Column As DataColumn
                ' there are specific columns every table will have
                If (Not Table.Columns.Contains("_ObjectState")) Then
                    Column = New DataColumn("_ObjectState", GetType(Integer))
                    Column.AllowDBNull = True
                    Column.DefaultValue = 2
                    Table.Columns.Add(Column)
                End If
                If (Not Table.Columns.Contains("_GUID")) Then
                    Column = New DataColumn("_GUID", GetType(String))
                    Column.AllowDBNull = True
                    Column.DefaultValue = String.Empty
                    Table.Columns.Add(Column)
                End If
                If (Not Table.Columns.Contains("_HasTemporaryKey")) Then
                    Column = New DataColumn("_HasTemporaryKey", GetType(Boolean))
                    Column.AllowDBNull = True
                    Column.DefaultValue = False
                    Table.Columns.Add(Column)
                End If

                _data.Tables.Add(Table)
            End If
        End Sub

        Public Function Count() As Integer
            Return _data.Tables.Count
        End Function

        ''' <summary>
        ''' An empty name removes every finished schema and returns True only if at least one
        ''' existed. Any other name returns True only if that name was present.
        ''' </summary>
        Public Function Clear(Optional ByVal TableName As String = "") As Boolean
            Dim Removed As Boolean = False
            SyncLock _SyncRoot
            If (TableName = "") Then
                Removed = _data.Tables.Count > 0
                _data.Tables.Clear()
            Else
                If (_data.Tables.Contains(TableName)) Then
                    _data.Tables.Remove(TableName)
                    Removed = True
                End If
            End If
            End SyncLock
            Return Removed
        End Function

        ''' <summary>
        ''' Must be the last call: _data becomes Nothing, so every later member that reads it
        ''' throws. _prefetchData is left as it is.
        ''' </summary>
        Friend Sub Dispose() Implements IDisposable.Dispose
            If Not _data Is Nothing Then
                _data.Clear()
                _data.Dispose()
            End If
            _data = Nothing
        End Sub
	End Class
End Namespace
