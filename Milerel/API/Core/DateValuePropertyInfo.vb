Imports System.Data.SqlClient
Imports Milerel.DataAccess
Imports TIMSS.Interfaces

Namespace API.Core


''' <summary>
''' Maps a date column between a DataRow and SQL text, and keeps one shared estimate of how far the
''' database server clock is from the local clock.
''' </summary>
Public Class DateValuePropertyInfo
    Inherits ValuePropertyInfo

    Friend _DateRule As Global.TIMSS.Enumerations.DateRuleEnum

#Region " Static Declarations "

    ''' <summary>
    ''' Shared by every instance and starts at MinValue, so the first read of ServerDateTime always
    ''' queries the server.
    ''' </summary>
    Private Shared _LastServerDateRefresh As DateTime = DateTime.MinValue
    ''' <summary>
    ''' The day, hour and minute parts of the server-minus-local offset are written together by
    ''' GetServerDateTime and added to the local clock by ServerDateTime. All three are 0 until the
    ''' first refresh.
    ''' </summary>
    Private Shared _ServerDaysOffset As Integer = 0
    Private Shared _ServerHoursOffset As Integer = 0
    Private Shared _ServerMinutesOffset As Integer = 0

#End Region

#Region " Properties "

    Public Property DateRule() As Global.TIMSS.Enumerations.DateRuleEnum
        Get
            Return Me._DateRule
        End Get
        Set(ByVal value As Global.TIMSS.Enumerations.DateRuleEnum)
            Me._DateRule = value
        End Set
    End Property

#End Region

#Region " Methods - Functions "

    Public Overrides Function GetColumnValue(ByVal Row As System.Data.DataRow) As Object
        ' A null cell yields Nothing rather than DBNull.
        If Row.IsNull(_ColumnName) OrElse Row(_ColumnName) Is Nothing Then Return Nothing
        Return CDate(Row(_ColumnName))
    End Function

    Public Overrides Sub SetColumnValue(ByVal Obj As BusinessObject, ByVal Row As System.Data.DataRow, ByVal Value As Object)
        If Value Is Nothing OrElse Value Is DBNull.Value Then
            Row(_ColumnName) = DBNull.Value
        Else
            ' A value that IsDate rejects writes nothing, so the row keeps its previous content.
            ' Date.MinValue is stored as a database null, so an unset Date structure never reaches
            ' the column.
            If TIMSS.Common.Functions.IsDate(Value) Then
                If CDate(Value) = Date.MinValue Then
                    Row(_ColumnName) = DBNull.Value
                Else
                    Row(_ColumnName) = CDate(Value)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns local time shifted by the cached offsets. The server is queried again only when the
    ''' last refresh is more than 15 minutes old.
    ''' </summary>
    Public Overloads Shared ReadOnly Property ServerDateTime() As DateTime
        Get
            Dim ReturnValue As DateTime = DateTime.Now()
            Const RefreshDelay As Double = 15

            'are we due for a refresh?
            If ReturnValue.AddMinutes(-RefreshDelay) > _LastServerDateRefresh Then
                ' Only the offsets set as a side effect are used. The server time it returns is
                ' discarded, and the result is rebuilt from the local clock below.
                GetServerDateTime()

                ' This is stamped only after the query returns. If GetServerDateTime throws, the
                ' stamp is unchanged and the next read tries again.
                _LastServerDateRefresh = DateTime.Now()
            End If

            ReturnValue = DateTime.Now()
            ReturnValue = ReturnValue.AddDays(_ServerDaysOffset)
            ReturnValue = ReturnValue.AddHours(_ServerHoursOffset)
            ReturnValue = ReturnValue.AddMinutes(_ServerMinutesOffset)

            Return ReturnValue
        End Get
    End Property

    ''' <summary>
    ''' Runs Select GetDate() through App.GetData and reads the first row of the result table. It
    ''' throws ApplicationException unless a result set with exactly one table comes back.
    ''' </summary>
    Private Shared Function GetServerDateTime() As DateTime
        Dim ResultSet As IResultSet = Nothing
        Dim Data As DataSet = Nothing
        Dim ServerDateTime As DateTime
        Dim Request As New Milerel.DataAccess.SimpleRequest("ServerDateTime", "Select GetDate() as ServerDateTime")

        ResultSet = App.GetData(Global.Milerel.API.Core.Application.GetContext(), Request)

        If Not ResultSet Is Nothing Then
            Data = ResultSet.Unpack()
        End If

        If Not Data Is Nothing AndAlso Not Data.Tables Is Nothing AndAlso Data.Tables.Count = 1 Then
            ServerDateTime = CDate(Data.Tables(0).Rows(0)("ServerDateTime"))
            'Data successfully fetched and is valid, let's carry on our calculations.
        Else
            'Data is empty for some reason...
            Throw New ApplicationException("Unable to determine Database Server Date / Time.")
        End If

        ServerTimeDaysOffset(ServerDateTime)
        ServerTimeHoursOffset(ServerDateTime)
        ServerTimeMinutesOffset(ServerDateTime)

        Return ServerDateTime
    End Function

    Private Shared Sub ServerTimeDaysOffset(ByVal ServerTime As DateTime)
        ' Crossing midnight counts as one day, and the hour offset evens it out. For example,
        ' server 00:10 against local 23:10 of the day before gives +1 day and -23 hours, a net +1
        ' hour.
        _ServerDaysOffset = (ServerTime.Date - System.DateTime.Now.Date).Days ' NOTE: Using .Date removes the time portion so that we only get the days as the 'diff' value.
    End Sub

    Private Shared Sub ServerTimeHoursOffset(ByVal ServerTime As DateTime)
        _ServerHoursOffset = ServerTime.Hour - System.DateTime.Now.Hour
    End Sub

    Private Shared Sub ServerTimeMinutesOffset(ByVal ServerTime As DateTime)
        ' The minute difference is snapped to a quarter-hour zone offset, with one minute of
        ' tolerance either way. Anything else, including small drift, becomes 0. For example,
        ' server :47 against local :02 gives 45, and server :05 against local :03 gives 0.
        Dim MinuteOffset As Integer = ServerTime.Minute - System.DateTime.Now.Minute

        If MinuteOffset >= 14 AndAlso MinuteOffset <= 16 Then
            _ServerMinutesOffset = 15
        ElseIf MinuteOffset <= -14 AndAlso MinuteOffset >= -16 Then
            _ServerMinutesOffset = -15
        ElseIf MinuteOffset >= 29 AndAlso MinuteOffset <= 31 Then
            _ServerMinutesOffset = 30
        ElseIf MinuteOffset <= -29 AndAlso MinuteOffset >= -31 Then
            _ServerMinutesOffset = -30
        ElseIf MinuteOffset >= 44 AndAlso MinuteOffset <= 46 Then
            _ServerMinutesOffset = 45
        ElseIf MinuteOffset <= -44 AndAlso MinuteOffset >= -46 Then
            _ServerMinutesOffset = -45
        Else
            _ServerMinutesOffset = 0
        End If
    End Sub

    ''' <summary>
    ''' Dates never get the N prefix, even for Unicode properties.
    ''' </summary>
    Public Overrides Function UnicodeQuotedValue(ByVal Value As Object) As String
        Return QuotedValue(Value)
    End Function

    Public Overrides Function QuotedValue(ByVal Value As Object) As String
        Dim FormattedValue As String = SQLValue(Value)

        If FormattedValue = "null" Then Return FormattedValue

        Return "'" & FormattedValue.Replace("'", "''") & "'"
    End Function
    Public Overrides Function SQLValue(ByVal Value As Object) As String
        'instances where the value is nothing: 
        ' * Roughly this would only come into play before the object is saved
        If Value Is Nothing Then Return "null"

        'instances where the value is not nothing, but may be DBNull
        ' * Loaded object can come into play here (Delete, update... etc)
        If Value Is DBNull.Value Then Return "null"

        Dim DateValue As DateTime
        ' Any value whose string form parses under the current culture is rewritten in the
        ' culture-independent sortable pattern yyyy-MM-ddTHH:mm:ss. Text that does not parse is
        ' returned unchanged.
        If DateTime.TryParse(CStr(Value), DateValue) Then
            Return CStr(DateValue.ToString(System.Globalization.DateTimeFormatInfo.InvariantInfo.SortableDateTimePattern))
        Else
            Return CStr(Value)
        End If
    End Function

#End Region

#Region " Overrides "

    Public Overrides Property DefaultValue() As Object
        Get

            If _DefaultValue Is Nothing Then
                If _IsRequired Then
                    Return Nothing
                Else
                    Return DBNull.Value
                End If
            Else
                ' A stored DBNull is replaced by Nothing in the field itself. This read then
                ' returns Date.MinValue through CType, and later reads take the branch above.
                If _DefaultValue Is DBNull.Value Then _DefaultValue = Nothing
                Return (CType(_DefaultValue, Date))
            End If
        End Get
        Set(ByVal value As Object)
            _DefaultValue = value
        End Set
    End Property

#End Region

End Class
End Namespace
