Imports System.Text.RegularExpressions
Imports Milerel.API.Core

''' <summary>
''' Builds the schemas that list only their columns: one value property per "Property" or
''' "Property=COLUMN" entry, of the kind that fits the item class's property of that name. An entry
''' without a column is stored in the column spelled like the name in upper case with its words
''' split by underscores, a DRATATIX prefix standing for USR (MasterCustomerId: MASTER_CUSTOMER_ID,
''' DRATATIXGrade: USR_GRADE). An entry ending in ":SUBSYSTEM/TYPE" is a code property whose codes are
''' that APP_CODE list (LineStatusCode:ORD/LINE_STATUS). The named keys are required and numbered in
''' the order given.
''' </summary>
Friend Module SchemaColumns

    Friend Function NewSchema(ByVal name As String, ByVal caption As String, ByVal tableName As String, ByVal itemType As Type, ByVal columns As String, ByVal ParamArray keys() As String) As Schema
        Dim schema As New Schema()
        schema.Name = name
        schema.ItemCaption = caption
        schema.TableName = tableName
        schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
        For Each entry As String In columns.Split(","c)
            Dim codes() As String = entry.Split(":"c, "/"c)
            Dim propertyName As String = codes(0).Split("="c)(0)
            Dim columnName As String = If(codes(0).Contains("="), codes(0).Split("="c)(1), ColumnOf(propertyName))
            Dim pi As ValuePropertyInfo
            If codes.Length = 3 Then
                Dim code As CodePropertyInfo = schema.AddNewCodeProperty(propertyName, String.Empty, columnName)
                code.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
                code.LookupName = "AppCodeLookup"
                code.Parameters.Add(New CodeParameter("Subsystem", codes(1), False))
                code.Parameters.Add(New CodeParameter("Type", codes(2), False))
                pi = code
            Else
                Select Case Type.GetTypeCode(itemType.GetProperty(propertyName).PropertyType)
                    Case TypeCode.String : pi = schema.AddNewStringValueProperty(propertyName, String.Empty, columnName, 0)
                    Case TypeCode.Boolean : pi = schema.AddNewBooleanValueProperty(propertyName, String.Empty, columnName)
                    Case TypeCode.DateTime : pi = schema.AddNewDateValueProperty(propertyName, String.Empty, columnName)
                    Case TypeCode.Decimal : pi = schema.AddNewDecimalValueProperty(propertyName, String.Empty, columnName)
                    Case TypeCode.Int64 : pi = schema.AddNewLongValueProperty(propertyName, String.Empty, columnName, False)
                    Case Else : pi = schema.AddNewIntegerValueProperty(propertyName, String.Empty, columnName, Integer.MinValue, Integer.MaxValue)
                End Select
            End If
            pi.KeyPosition = Array.IndexOf(keys, propertyName) + 1
            pi.IsRequired = pi.KeyPosition > 0
        Next
        Return schema
    End Function

    ''' <summary>
    ''' Adds one list property per "Property=Namespace.Collection:Pairs" entry, typed as the item
    ''' class's property of that name, which reads all matching rows when it returns a collection
    ''' and the first one (MaxOccurs 1) otherwise. Pairs are "Source>Target", "Name" where both
    ''' sides share the name, or a number as the source ("0>PrioritySeq") for a constant; without
    ''' pairs the rows join on the parent's keys by name. Rows joined on the parent's keys belong to
    ''' it and are saved with it (Cascading); rows joined on any other value are looked up
    ''' (Prerequisite).
    ''' </summary>
    Friend Sub AddLists(ByVal schema As Schema, ByVal itemType As Type, ByVal ParamArray lists() As String)
        Dim keys As String = String.Join(",", From p In schema.OfType(Of ValuePropertyInfo)() Where p.KeyPosition > 0 Order By p.KeyPosition Select p.Name)
        For Each entry As String In lists
            Dim parts() As String = (entry & ":" & keys).Split("="c, ":"c)
            Dim pi As New ListPropertyInfo()
            pi.Name = parts(0)
            pi.Type = itemType.GetProperty(parts(0)).PropertyType
            pi.PropertyType = PropertyTypeEnum.List
            pi.IsValueType = False
            pi.AccessModifier = AccessModifiers.Public
            pi.Relationship.TargetCollectionInterface = GetType(SchemaColumns).Assembly.GetType("Milerel.API.Generated." & parts(1), True)
            pi.Relationship.MaxOccurs = If(GetType(BusinessObjectCollection).IsAssignableFrom(pi.Type), 0, 1)
            pi.Relationship.RelationshipType = RelationshipTypeEnum.Cascading
            For Each pair As String In parts(2).Split(","c)
                Dim source As String = pair.Split(">"c)(0)
                Dim rule As ValuePropogationFlags = ValuePropogationFlags.Copy
                If Char.IsDigit(source(0)) Then
                    ' A constant is a property without a column whose default value is the number.
                    Dim constant As IntegerValuePropertyInfo = schema.AddNewIntegerValueProperty(pi.Name & pair.Split(">"c)(1), String.Empty, Integer.MinValue, Integer.MaxValue)
                    constant.DefaultValue = CInt(source)
                    source = constant.Name
                    rule = ValuePropogationFlags.DoNotCopy
                ElseIf CType(schema(source), ValuePropertyInfo).KeyPosition = 0 Then
                    pi.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
                End If
                pi.Relationship.Add(New RelationshipPair(source, pair.Split(">"c).Last(), True, rule))
            Next
            schema.Add(pi)
        Next
    End Sub

    Private Function ColumnOf(ByVal propertyName As String) As String
        Dim isUser As Boolean = propertyName.StartsWith("DRATATIX", StringComparison.OrdinalIgnoreCase)
        Dim words As String = If(isUser, propertyName.Substring(8), propertyName)
        words = Regex.Replace(words, "(?<=[a-z0-9])(?=[A-Z])|(?<=[A-Z])(?=[A-Z][a-z])", "_").ToUpperInvariant()
        Return If(isUser, "USR_" & words, words)
    End Function

End Module
