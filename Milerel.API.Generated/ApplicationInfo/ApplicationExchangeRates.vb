Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports Milerel.API
Imports Milerel.API.Core
Imports Milerel.Contract

Namespace ApplicationInfo
    ''' <summary>
    '''   Defines a Add a new currency exchangratee
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable(), System.ComponentModel.Description("ApplicationExchangeRates"), System.ComponentModel.Bindable(True), System.ComponentModel.ListBindable(True)> _
    Public Class ApplicationExchangeRates
        Inherits BusinessObjectCollection
        Shared ReadOnly _logger As Logger = Logging.LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This is the constructor signature that ISerializable deserialization calls. It passes
        ''' the stored state to the base.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets application information (e.g., Name, Namespace, List and Item and Types)
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' A name supplied through the (Name, ParentObject) constructor is kept. Only an empty
            ' name gets the default.
            If Me.Name.Length = 0 Then Me.Name = "ApplicationExchangeRates"
            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo
            Me._List = GetType(ApplicationExchangeRates)
            ' _ListType and _ItemType hold whatever App maps the declared collection and item
            ' types to. PropertyDescriptors resolves the item type the same way.
            Me._ListType = [Global].App.GetAPITypeForInterface(Me._List)
            Me._Item = GetType(ApplicationExchangeRate)
            Me._ItemType = [Global].App.GetAPITypeForInterface(Me._Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' Enables access to an <see cref="ApplicationExchangeRate" /> item by its index in the collection
        ''' </summary>
        ''' <param name="nIndex"></param>
        ''' <remarks></remarks>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationExchangeRate
            Get
                ' An out-of-range index, negative or at least Count, returns Nothing instead of
                ' throwing. Callers must check for Nothing.
                If (nIndex >= 0 And nIndex < Me.Count) Then
                    Return CType(MyBase.Item(nIndex), ApplicationExchangeRate)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        '''   <para>Searches for the first <see cref="Milerel.API.Generated.ApplicationInfo.ApplicationExchangeRate" /> element that matches the conditions defined by the specified predicate.</para>
        ''' </summary>
        ''' <param name="Match"><para>The predicate that defines the conditions of the element to search for.</para></param>
        ''' <example><para>The following code example demonstrates how to use the Find method when SomeObject is a collection of "Items".</para><code language="none">Dim match As ApplicationExchangeRate = SomeObject.Find(Function(item) match.PropertyName = item.PropertyName)</code></example>
        ''' <remarks>
        '''   <para>The List(T) is searched forward starting at the first element and ending at the last element.</para>
        '''   <para>The predicate is a delegate to a method that returns true if the object passed to it matches the conditions defined in the delegate. The elements of the current List(T) are individually passed to the predicate.</para>
        ''' </remarks>
        Public Overloads Function Find(ByVal Match As Predicate(Of ApplicationExchangeRate)) As ApplicationExchangeRate
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ApplicationExchangeRate))")

            If Match Is Nothing Then
                Throw New ArgumentNullException(NameOf(Match))
            End If

            ' The search runs over the collection that Expand returns, not over the items
            ' currently held. Expand executes the business object before the predicate is applied.
            Dim currentCollection As ApplicationExchangeRates = Me.Expand()
            ' The predicate stops at the first match. If nothing matches, Nothing is returned.
            Return (From item As ApplicationExchangeRate In currentCollection Where Match(item)).FirstOrDefault()
        End Function

        ''' <summary>
        '''   <para>Retrieves all the <see cref="Milerel.API.Generated.ApplicationInfo.ApplicationExchangeRate" /> elements that match the conditions defined by the specified predicate.</para>
        ''' </summary>
        ''' <param name="Match"><para>The predicate that defines the conditions of the elements to search for.</para></param>
        ''' <example><para>The following code example demonstrates how to use the FindAll method when SomeObject is a collection of "Items".</para><code language="none">Dim matches As List(Of ApplicationExchangeRate) = SomeObject.FindAll(Function(item) match.PropertyName = item.PropertyName)</code></example>
        ''' <remarks>
        '''   <para>The List(Of T) is searched forward starting at the first element and ending at the last element.</para>
        '''   <para>The predicate is a delegate to a method that returns true if the object passed to it matches the conditions defined in the delegate. The elements of the current List(Of T) are individually passed to the predicate.</para>
        ''' </remarks>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of ApplicationExchangeRate)) As List(Of ApplicationExchangeRate)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationExchangeRate))")

            If Match Is Nothing Then
                Throw New ArgumentNullException(NameOf(Match))
            End If

            Dim currentCollection As ApplicationExchangeRates = Me.Expand()
            ' This always returns a list. When nothing matches, the list is empty rather than
            ' Nothing.
            Return (From item As ApplicationExchangeRate In currentCollection Where Match(item)).ToList()
        End Function

        ''' <summary>
        ''' Executes the business object
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Function Expand() As ApplicationExchangeRates
            _logger.Debug(Me.BusinessContext, "Executing Expand()")

            ' The base result must be an ApplicationExchangeRates or Nothing. Any other type makes
            ' CType throw InvalidCastException.
            Return CType(MyBase.Expand(), ApplicationExchangeRates)
        End Function

        ''' <summary>
        ''' Executes the business object given an applied filter
        ''' </summary>
        ''' <param name="newFilter">A filter containing the where conditions to be applied</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Function Expand(ByVal newFilter As Filter) As ApplicationExchangeRates
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

            Return CType(MyBase.Expand(newFilter), ApplicationExchangeRates)
        End Function

        ''' <summary>
        ''' Executes the business object given an applied filter
        ''' </summary>
        ''' <param name="newFilter">A filter containing the where conditions to be applied</param>
        ''' <param name="append">True if newFitler is to be merged with the existing filter, False otherwise</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationExchangeRates
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            Return CType(MyBase.Expand(newFilter, append), ApplicationExchangeRates)
        End Function

        ''' <summary>
        ''' Loads the business object collection given a user defined filter
        ''' </summary>
        ''' <param name="CurrencyCode">Currency code to be applied to the filter</param>
        ''' <param name="BaseCurrencyCode">Base Currency code to be applied to the filter</param>
        ''' <param name="XrateDate">Date to be applied to the filter</param>
        ''' <remarks></remarks>
        Public Overridable Overloads Sub Fill(ByVal CurrencyCode As String, ByVal BaseCurrencyCode As String, ByVal XrateDate As Date)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CurrencyCode As String,ByVal BaseCurrencyCode As String,ByVal XrateDate As Date)")

            ' Reset must come before the Add calls. Without it, conditions from an earlier Fill or
            ' Expand would be combined with these three.
            Me.Filter.Reset()
            Me.Filter.Add("CurrencyCode", CurrencyCode)
            Me.Filter.Add("BaseCurrencyCode", BaseCurrencyCode)
            ' CStr turns the date into a string in the current culture's format. A value whose
            ' time is midnight becomes a date-only string, for example "3/1/2024" rather than
            ' "3/1/2024 12:00:00 AM". The filter therefore receives text, not a Date.
            Me.Filter.Add("XrateDate", CStr(XrateDate))
            Me.Fill()
        End Sub

        ''' <summary>
        ''' Adds an existing ApplicationExchangeRate business object to the ApplicationExchangeRates business object collection
        ''' </summary>
        ''' <param name="Item">The ApplicationExchangeRate business object to add</param>
        ''' <remarks></remarks>
        Public Overridable Overloads Function Add(ByVal Item As ApplicationExchangeRate) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationExchangeRate)")

            MyBase.Add(Item)
            ' The index returned is Count - 1, which holds only if the base Add appends at the
            ' end. For example, with 4 items already present the new item reports index 4.
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Adds a new ApplicationExchangeRate business object to the ApplicationExchangeRates business object collection
        ''' </summary>
        ''' <remarks></remarks>
        Public Overridable Overloads Function Add() As ApplicationExchangeRate
            _logger.Debug(Me.BusinessContext, "Executing Add()")

            ' The base creates the new item and it is returned already cast, so callers need not
            ' cast it themselves.
            Return CType(MyBase.Add(), ApplicationExchangeRate)
        End Function

        ''' <summary>
        ''' Removes an ApplicationExchangeRate business object from the ApplicationExchangeRates business object collection
        ''' </summary>
        ''' <param name="Item">The ApplicationExchangeRate business object to remove from the collection</param>
        ''' <remarks></remarks>
        Public Overridable Overloads Sub Remove(ByVal Item As ApplicationExchangeRate)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationExchangeRate)")

            MyBase.Remove(Item)
        End Sub

        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim schema As New Milerel.API.Core.Schema

            If Not String.IsNullOrEmpty(strFullName) Then
                schema.Name = strFullName
            Else
                ' This reads _List, which InitializeClass sets. Without a name argument,
                ' InitializeClass must have run first.
                schema.Name = Me._List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                schema.ItemCaption = strItemCaption
            Else
                schema.ItemCaption = "Application Exchange Rate"
            End If

            schema.TableName = "APP_EXCHANGE_RATE"
            schema.UsePrimarySearchGroup = True
            schema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table

            ' AddedBy is required and limited to 20 characters. ChangedBy has the same limit but
            ' is not required.
            Dim schemaProperty0 As New Milerel.API.Core.StringValuePropertyInfo With
            {
                    .Name = "AddedBy",
                    .ColumnName = "ADDOPER",
                    .Type = GetType(String),
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Added by",
                    .IsValueType = True,
                    .IsRequired = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "USER_ID",
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
                    .MaxLength = 20
                }
            schema.Add(schemaProperty0)

            Dim schemaProperty1 As New Milerel.API.Core.DateValuePropertyInfo With
            {
                    .Name = "AddedOn",
                    .ColumnName = "ADDDATE",
                    .Type = GetType(Date),
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Added on",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "datetime",
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                }
            schema.Add(schemaProperty1)

            Dim schemaProperty2 As New Milerel.API.Core.StringValuePropertyInfo
            With schemaProperty2
                .Name = "BaseCurrencyCode"
                .ColumnName = "BASE_CURRENCY_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Base Currency"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                ' BaseCurrencyCode is the second part of the three-part key (CurrencyCode 1,
                ' BaseCurrencyCode 2, XrateDate 3). Key order comes from KeyPosition, not from the
                ' order the properties are added; CurrencyCode is added last but is key 1. Every
                ' key part is required and read-only on update, so changing one means deleting the
                ' row and adding a new one.
                .KeyPosition = CType(2, Short)
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CURRENCY"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' MinLength is 0, but IsRequired still demands a value.
                .MinLength = 0
                .MaxLength = 24
            End With
            schema.Add(schemaProperty2)

            Dim schemaProperty3 As New Milerel.API.Core.StringValuePropertyInfo With
            {
                    .Name = "ChangedBy",
                    .ColumnName = "MODOPER",
                    .Type = GetType(String),
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Modified by",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "USER_ID",
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
                    .MaxLength = 20
                }
            schema.Add(schemaProperty3)

            Dim schemaProperty4 As New Milerel.API.Core.DateValuePropertyInfo With
            {
                    .Name = "ChangedOn",
                    .ColumnName = "MODDATE",
                    .Type = GetType(Date),
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Modified on",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "datetime",
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                }
            schema.Add(schemaProperty4)

            ' ConcurrencyId is a Long because its upper bound, 999999999999, exceeds the Integer
            ' range.
            Dim schemaProperty5 As New Milerel.API.Core.LongValuePropertyInfo With
            {
                    .Name = "ConcurrencyId",
                    .ColumnName = "CONCURRENCY_ID",
                    .Type = GetType(Long),
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Concurrency ID",
                    .IsValueType = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "CONCURRENCY_ID",
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
                    .MinValue = 0,
                    .MaxValue = 999999999999
                }
            schema.Add(schemaProperty5)

            Dim schemaProperty6 As New Milerel.API.Core.DateValuePropertyInfo
            With schemaProperty6
                .Name = "EndDate"
                .ColumnName = "END_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "End Date"
                .IsValueType = True
                ' EndDate is read-only on both insert and update, so it cannot be set through this
                ' object at all.
                .IsReadOnly.OnInsert = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            schema.Add(schemaProperty6)

            ' The exchange rate is required and bounded between 0 and 1000000000.
            Dim schemaProperty7 As New Milerel.API.Core.DecimalValuePropertyInfo With
            {
                    .Name = "Xrate",
                    .ColumnName = "XRATE",
                    .Type = GetType(Decimal),
                    .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value,
                    .Caption = "Exchange Rate",
                    .IsValueType = True,
                    .IsRequired = True,
                    .IsNumberGeneratedUpfront = False,
                    .Unicode = False,
                    .TypeRef = "EXCHANGE_RATE",
                    .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
                    .MinValue = 0,
                    .MaxValue = 1000000000
                }
            schema.Add(schemaProperty7)

            Dim schemaProperty8 As New Milerel.API.Core.DateValuePropertyInfo
            With schemaProperty8
                .Name = "XrateDate"
                .ColumnName = "XRATE_DATE"
                .Type = GetType(Date)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Exchange Date"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                ' XrateDate is key part 3. Two rates for the same currency pair differ only by
                ' this date. Fill filters on the same three columns.
                .KeyPosition = CType(3, Short)
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            schema.Add(schemaProperty8)

            Dim schemaProperty9 As New Milerel.API.Core.CodePropertyInfo
            With schemaProperty9
                ' The currency code is a code property whose lookup is CurrencyCodeLookup, using
                ' custom activation.
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.CustomActivation
                .LookupName = "CurrencyCodeLookup"
                .Name = "CurrencyCode"
                .ColumnName = "CURRENCY_CODE"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Currency"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = CType(1, Short)
                .Unicode = False
                .TypeRef = "CURRENCY"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            schema.Add(schemaProperty9)

            ' The schema is registered only after all ten properties have been added.
            Me.Schemas.Add(schema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub


        ''' <summary>
        ''' This maps the item interface to its API type and uses that type's own public static
        ''' PropertyDescriptors, including an inherited one, when it has one.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
            Dim apiType As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationExchangeRate))

            Dim propertyDescriptorsMethod = apiType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)

            If propertyDescriptorsMethod Is Nothing Then
                ' With no such method, descriptors come from the standard TypeDescriptor
                ' reflection over the API type.
                Return TypeDescriptor.GetProperties(apiType)
            End If

            ' Invoke passes no target and no arguments, so the method it finds must be static and
            ' take no parameters.
            Return DirectCast(propertyDescriptorsMethod.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
        End Function
    End Class
End Namespace
