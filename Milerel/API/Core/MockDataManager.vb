Imports System.Collections.Concurrent

Namespace API.Core
    ''' <summary>
    ''' Keeps, in memory, the values of custom properties that are designed but not yet committed
    ''' to the database. It is on when the file named by the Designer setting MockDataFile
    ''' (attribute RelativePath, against the application folder) exists; that file defines the
    ''' properties per table (see MockDataHelper). Values are keyed "Table_Property_Key", where Key
    ''' is the object's Guid until it is saved and its UniqueKey afterwards.
    ''' </summary>
    Public NotInheritable Class MockDataManager
        Private Shared ReadOnly _Values As New ConcurrentDictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private Shared _Properties As Dictionary(Of String, List(Of ValuePropertyInfo))
        Private Shared ReadOnly _SyncRoot As New Object

        Private Shared ReadOnly Property MockDataFile As String
            Get
                Dim configuredPath As String = TIMSS.Configuration.Settings.GetStringValue("Designer", "MockDataFile", "RelativePath")
                If String.IsNullOrEmpty(configuredPath) Then
                    Return String.Empty
                End If
                Return IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, configuredPath))
            End Get
        End Property

        Public Shared ReadOnly Property MockDataEnabled As Boolean
            Get
                Dim fileName As String = MockDataFile
                Return fileName.Length > 0 AndAlso IO.File.Exists(fileName)
            End Get
        End Property

        ''' <summary>
        ''' The uncommitted properties of the table; Nothing when it has none.
        ''' </summary>
        Public Shared Function GetMockProps(ByVal TableName As String, ByVal businessContext As BusinessContext) As List(Of ValuePropertyInfo)
            SyncLock _SyncRoot
                If _Properties Is Nothing Then
                    _Properties = MockDataHelper.GetProperties(MockDataFile)
                End If
            End SyncLock
            Dim props As List(Of ValuePropertyInfo) = Nothing
            If _Properties IsNot Nothing Then
                _Properties.TryGetValue(TableName, props)
            End If
            Return props
        End Function

        Public Shared Sub SetMockPropertyValue(ByVal MockDataKey As String, ByVal Value As Object)
            _Values(MockDataKey) = Value
        End Sub

        ''' <summary>
        ''' The stored value converted to DataType; Nothing when none was stored.
        ''' </summary>
        Public Shared Function GetMockPropertyValue(ByVal MockDataKey As String, ByVal DataType As Type) As Object
            Dim value As Object = Nothing
            If Not _Values.TryGetValue(MockDataKey, value) OrElse value Is Nothing OrElse value Is DBNull.Value Then
                Return Nothing
            End If
            Return Convert.ChangeType(value, DataType, Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Moves the values kept under a new object's Guid to the UniqueKey it got when saved.
        ''' </summary>
        Public Shared Sub SetMockDataUniqueKey(ByVal ObjectGuid As String, ByVal UniqueKey As String)
            Dim suffix As String = "_" & ObjectGuid
            For Each key As String In _Values.Keys.Where(Function(k) k.EndsWith(suffix, StringComparison.OrdinalIgnoreCase)).ToList()
                Dim value As Object = Nothing
                If _Values.TryRemove(key, value) Then
                    _Values(key.Substring(0, key.Length - suffix.Length) & "_" & UniqueKey) = value
                End If
            Next
        End Sub
    End Class
End Namespace
