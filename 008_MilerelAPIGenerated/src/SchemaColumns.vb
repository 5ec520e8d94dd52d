Imports System.Text.RegularExpressions
Imports Milerel.API.Core

''' <summary>
''' Builds the schemas that list only their columns: one value property per "Property" or
''' "Property=COLUMN" entry, of the kind that fits the item class's property of that name. An entry
''' without a column is stored in the column spelled like the name in upper case with its words
''' split by underscores, a DRATATIX prefix standing for USR (MasterCustomerId: MASTER_CUSTOMER_ID,
''' DRATATIXGrade: USR_GRADE). The named keys are required and numbered in the order given.
''' </summary>
Friend Module SchemaColumns

    Friend Function NewSchema(ByVal name As String, ByVal caption As String, ByVal tableName As String, ByVal itemType As Type, ByVal columns As String, ByVal ParamArray keys() As String) As Schema
        Dim schema As New Schema()
        schema.Name = name
        schema.ItemCaption = caption
        schema.TableName = tableName
        schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
        For Each entry As String In columns.Split(","c)
            Dim propertyName As String = entry.Split("="c)(0)
            Dim columnName As String = If(entry.Contains("="), entry.Split("="c)(1), ColumnOf(propertyName))
            Dim pi As ValuePropertyInfo
            Select Case Type.GetTypeCode(itemType.GetProperty(propertyName).PropertyType)
                Case TypeCode.String : pi = schema.AddNewStringValueProperty(propertyName, String.Empty, columnName, 0)
                Case TypeCode.Boolean : pi = schema.AddNewBooleanValueProperty(propertyName, String.Empty, columnName)
                Case TypeCode.DateTime : pi = schema.AddNewDateValueProperty(propertyName, String.Empty, columnName)
                Case TypeCode.Decimal : pi = schema.AddNewDecimalValueProperty(propertyName, String.Empty, columnName)
                Case TypeCode.Int64 : pi = schema.AddNewLongValueProperty(propertyName, String.Empty, columnName, False)
                Case Else : pi = schema.AddNewIntegerValueProperty(propertyName, String.Empty, columnName, Integer.MinValue, Integer.MaxValue)
            End Select
            pi.KeyPosition = Array.IndexOf(keys, propertyName) + 1
            pi.IsRequired = pi.KeyPosition > 0
        Next
        Return schema
    End Function

    Private Function ColumnOf(ByVal propertyName As String) As String
        Dim isUser As Boolean = propertyName.StartsWith("DRATATIX", StringComparison.OrdinalIgnoreCase)
        Dim words As String = If(isUser, propertyName.Substring(8), propertyName)
        words = Regex.Replace(words, "(?<=[a-z0-9])(?=[A-Z])|(?<=[A-Z])(?=[A-Z][a-z])", "_").ToUpperInvariant()
        Return If(isUser, "USR_" & words, words)
    End Function

End Module
