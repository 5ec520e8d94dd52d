Imports TIMSS.Shared
Namespace API.Core
''' <summary>
''' Only the shared method below does any work; no instance state is kept.
''' </summary>
<Serializable()> _
Public Class MockDataHelper

    ''' <summary>
    ''' Reads every Property element in the XML file whose IsCommitted attribute is "false", in any
    ''' case. It builds a ValuePropertyInfo for each one and groups them by the SQLName of the
    ''' element two levels above. Any exception, including one from the parallel loop, makes the
    ''' whole method return Nothing.
    ''' </summary>
    Public Shared Function GetProperties(filePath As String) As Dictionary(Of String, List(Of ValuePropertyInfo))
        Dim properties As Dictionary(Of String, List(Of ValuePropertyInfo))

        Try
            Dim doc As XDocument = XDocument.Load(filePath)
            ' The Dictionary and its Lists are not thread-safe, so every access from the parallel
            ' loop below goes through this one lock.
            Dim thisLock As Object = New Object()
            properties = New Dictionary(Of String, List(Of ValuePropertyInfo))

            If Not doc Is Nothing Then
                Dim parentNodes As IEnumerable(Of XElement) = doc.Root.Descendants("Property")

                ' Elements with no IsCommitted attribute, or with any value other than "false",
                ' are left out.
                Dim parentCustomFields = From e In parentNodes
                                         Where e.Attribute("IsCommitted") IsNot Nothing AndAlso String.Equals(e.Attribute("IsCommitted").Value, "false", StringComparison.InvariantCultureIgnoreCase)

                If parentCustomFields IsNot Nothing AndAlso parentCustomFields.Any() Then
                    ' The elements are processed in parallel, so the order of properties inside
                    ' each table's list can change from run to run.
                    Parallel.ForEach(parentCustomFields, Sub(propElement)
                                                             Dim propInfo As ValuePropertyInfo
                                                             ' A missing SQLName on the grandparent element
                                                             ' throws, and the Catch below turns that into a
                                                             ' Nothing result.
                                                             Dim tableName As String = propElement.Parent.Parent.Attribute("SQLName").Value

                                                             ' Checking and adding inside the lock stops two
                                                             ' threads from both adding the same table key, which
                                                             ' would make Dictionary.Add throw.
                                                             SyncLock thisLock
                                                                 If Not properties.ContainsKey(tableName) Then
                                                                     properties.Add(tableName, New List(Of ValuePropertyInfo)())
                                                                 End If
                                                             End SyncLock

                                                             ' The type name is matched without case. Any
                                                             ' unrecognised name becomes a String property, but a
                                                             ' missing Type attribute throws.
                                                             Select Case propElement.Attribute("Type").Value.ToLower()
                                                                 Case "date"
                                                                     propInfo = New DateValuePropertyInfo()
                                                                     propInfo.Type = GetType(DateTime)
                                                                     Exit Select

                                                                 Case "decimal"
                                                                     propInfo = New DecimalValuePropertyInfo()
                                                                     propInfo.Type = GetType(Decimal)
                                                                     Exit Select

                                                                 Case "integer"
                                                                     propInfo = New IntegerValuePropertyInfo()
                                                                     propInfo.Type = GetType(Integer)
                                                                     Exit Select

                                                                 Case "long"
                                                                     propInfo = New LongValuePropertyInfo()
                                                                     propInfo.Type = GetType(Long)
                                                                     Exit Select

                                                                 Case "boolean"
                                                                     propInfo = New BooleanValuePropertyInfo()
                                                                     propInfo.Type = GetType(Boolean)
                                                                     Exit Select

                                                                 Case Else
                                                                     propInfo = New StringValuePropertyInfo()
                                                                     propInfo.Type = GetType(String)
                                                                     Exit Select
                                                             End Select

                                                             ' The Name, SQLName and Caption attributes are all
                                                             ' required; if any is absent, the whole load fails.
                                                             propInfo.Name = propElement.Attribute("Name").Value
                                                             propInfo.ColumnName = propElement.Attribute("SQLName").Value
                                                             propInfo.Caption = propElement.Attribute("Caption").Value
                                                             ' Every loaded entry is marked as a custom value
                                                             ' property, whatever type it was given above.
                                                             propInfo.IsValueType = True
                                                             propInfo.IsCustom = True
                                                             propInfo.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value

                                                             ' List.Add is not thread-safe, so the add must run
                                                             ' under the same lock as the dictionary check.
                                                             SyncLock thisLock
                                                                 properties(tableName).Add(propInfo)
                                                             End SyncLock

                                                         End Sub)
                End If
            End If
        Catch ex As Exception
            ' Partial results are thrown away, so callers get either the complete map or Nothing.
            properties = Nothing
        End Try

        Return properties
    End Function


End Class
End Namespace
