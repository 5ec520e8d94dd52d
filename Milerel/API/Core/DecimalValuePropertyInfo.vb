Namespace API.Core


''' <summary>
''' Maps a decimal column and checks writes against MinValue and MaxValue. Failures are recorded as
''' validation issues on the owning object rather than being rejected.
''' </summary>
Public Class DecimalValuePropertyInfo
    Inherits ValuePropertyInfo

#Region " Declarations "

    ''' <summary>
    ''' Both bounds default to 0, so without setup any negative value is flagged. A MaxValue of 0 or
    ''' less turns the upper bound check off.
    ''' </summary>
    Friend _MinValue As Decimal
    Friend _MaxValue As Decimal

#End Region

#Region " Properties "

    Public Property MaxValue() As Decimal
        Get
            Return _MaxValue
        End Get
        Set(ByVal value As Decimal)
            _MaxValue = value
        End Set
    End Property

    Public Property MinValue() As Decimal
        Get
            Return _MinValue
        End Get
        Set(ByVal value As Decimal)
            _MinValue = value
        End Set
    End Property

#End Region

#Region " Methods - Functions "

    Public Overrides Function GetColumnValue(ByVal Row As System.Data.DataRow) As Object
        If Row.IsNull(_ColumnName) OrElse Row(_ColumnName) Is Nothing Then
            ' A null cell reads as the Integer 0, not DBNull, so a null and a stored zero look
            ' alike to callers.
            Return 0
        Else
            Return CDec(Row(_ColumnName))
        End If
    End Function

    Public Overrides Sub SetColumnValue(ByVal Obj As BusinessObject, ByVal Row As System.Data.DataRow, ByVal Value As Object)
        If TypeOf Value Is DBNull OrElse Value Is Nothing Then
            ' Clearing the value also removes any earlier INVALID_PROPERTY_ISSUE for this object
            ' and property.
            Row(_ColumnName) = DBNull.Value
            Call Obj.ValidationIssues.Remove(Global.Milerel.API.Core.Validation.IssueBase.GetIssueKey("INVALID_PROPERTY_ISSUE", Obj, _Name))
            Return
        End If

        Dim IsValueNumeric As Boolean = TIMSS.Common.Functions.IsNumeric(Value)

        If IsValueNumeric Then
            ' This is a late-bound comparison on the raw value. For example, with MinValue 0 and
            ' MaxValue 100, both -1 and 150 raise the issue, while 50 clears it. In all three
            ' cases the value is still written to the row.
            If Value < _MinValue Then
                Call Obj.ValidationIssues.Assert(True, New Global.Milerel.API.Core.Validation.InvalidPropertyValue(Obj, Me, _Name))
            Else
                If _MaxValue > 0 AndAlso Value > _MaxValue Then
                    Call Obj.ValidationIssues.Assert(True, New Global.Milerel.API.Core.Validation.InvalidPropertyValue(Obj, Me, _Name))
                Else
                    Call Obj.ValidationIssues.Remove(Global.Milerel.API.Core.Validation.IssueBase.GetIssueKey("INVALID_PROPERTY_ISSUE", Obj, _Name))
                End If
            End If

            Row(_ColumnName) = Value
        Else
            ' Non-numeric input raises the issue and leaves the row untouched.
            Call Obj.ValidationIssues.Assert(True, New Global.Milerel.API.Core.Validation.InvalidPropertyValue(Obj, Me, _Name))
        End If
    End Sub

#End Region

#Region " Methods - Subs "

    Public Overrides Function UnicodeQuotedValue(ByVal Value As Object) As String
        ' This routine converts numerical propery values to SQL format
        Return QuotedValue(Value)
    End Function

    Public Overrides Function QuotedValue(ByVal Value As Object) As String
        If Value Is Nothing OrElse TypeOf Value Is DBNull Then
            Return "null"
        Else
            ' Formats with the invariant culture, so the decimal separator is always a period. No
            ' quotes are added.
            Return CDec(Value).ToString(System.Globalization.NumberFormatInfo.InvariantInfo)
        End If
    End Function

    Public Overrides Function SQLValue(ByVal Value As Object) As String
        ' This routine converts numerical propery values to SQL format 
        If Value Is Nothing OrElse TypeOf Value Is DBNull Then
            Return "null"
        Else
            ' Unlike QuotedValue, there is no CDec here, so the value's own string form is used as
            ' is.
            Return Convert.ToString(Value, System.Globalization.CultureInfo.InvariantCulture)
        End If
    End Function

#End Region

#Region " Overrides "

    Public Overrides Property DefaultValue() As Object
        Get

            ' An empty default gives 0 when the property is required and DBNull otherwise. Any
            ' other text must convert with CDec or the getter throws.
            If String.IsNullOrEmpty(_DefaultValue) Then
                If _IsRequired Then
                    Return 0
                Else
                    Return DBNull.Value
                End If
            End If
            Return CDec(_DefaultValue)
        End Get
        Set(ByVal value As Object)
            _DefaultValue = value
        End Set
    End Property

#End Region

End Class
End Namespace
