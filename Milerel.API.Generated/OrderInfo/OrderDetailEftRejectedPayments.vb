Imports System.ComponentModel
Imports Milerel.API.Core
Imports TIMSS.Enumerations

Namespace OrderInfo
    '''<summary>
    '''   OrderDetailEftRejectedPayments Collection Class
    '''</summary>
    <Serializable(), System.ComponentModel.Description("OrderDetailEftRejectedPayments"), ComponentModel.Bindable(True), ComponentModel.ListBindable(True)>
    Public Class OrderDetailEftRejectedPayments
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' A single logger is shared by every instance of the collection.
        ''' </summary>
        Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger

#Region "Constructors"

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' New constructor
        ''' </summary>
        ''' <param name="Name">List Name </param>
        ''' <param name="ParentObject">Parent Business Object</param>
        ''' <remarks>20387</remarks>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            ' Ties the list to a parent business object under the given name, and InitializeClass
            ' keeps that name.
            MyBase.New(Name, ParentObject)
        End Sub


        ''' <summary>
        ''' Deserialization constructor for the Serializable collection; the state is restored by
        ''' the base class.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Methods"

        Protected Overrides Sub InitializeClass()
            ' Initialize BO name to something unique
            _logger.Debug("Entering InitializeClass()")
            ' The name is defaulted only when it is empty, so a name passed through the (Name,
            ' ParentObject) constructor is kept. Name must not be Nothing here, or .Length throws.
            If Me.Name.Length = 0 Then Me.Name = "OrderDetailEftRejectedPayments"

            Me.MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.OrderInfo
            ' _List and _Item hold the interface types. _ListType and _ItemType hold the concrete
            ' API types resolved from them, and both pairs must be set before items or schema are
            ' built.
            _List = GetType(OrderDetailEftRejectedPayments)
            ' Get API Collection Type.
            _ListType = [Global].App.GetAPITypeForInterface(_List)

            ' Get API Item Type
            _Item = GetType(OrderDetailEftRejectedPayment)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#Region "Collection"

        ''' <summary>
        ''' <para>Zero-Based Index Variable</para>
        ''' <para>Retrieves an object from a list using the supplied index</para>
        ''' </summary>
        ''' <param name="nIndex">
        ''' <para>Type:<c>Integer</c></para>
        ''' <para>Use:<c>Required</c></para> 
        ''' </param>
        ''' <returns> type:<c>OrderDetailEftRejectedPayment</c> </returns>
        ''' <remarks>This property allows you to access the OrderDetailEftRejectedPayments by specifying the ordinal number of the object in the list. The problems with this is 
        ''' that the number of the object in the list can change when deletes occur.</remarks>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As OrderDetailEftRejectedPayment
            Get
                ' An index outside 0 to Count - 1, negative included, returns Nothing instead of
                ' throwing. A Nothing result can therefore mean either a bad index or an empty
                ' collection.
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return DirectCast(MyBase.Item(nIndex), OrderDetailEftRejectedPayment)
                Else
                    Return Nothing
                End If
            End Get
        End Property
        ''' <summary>
        ''' Retrieves the first object that matches a given criteria from the Order Detail Eft Rejected Pymts collection.
        ''' </summary>
        ''' <param name="Match">The criteria that must be satisfied by the object to be retrieved. For example, Function(Item as OrderDetailEftRejectedPayment) (Item.OrderDetailEftRejectedPymtId = "1")</param>
        ''' <returns>A Order Detail Eft Rejected Pymt object that meets the given criteria, or Nothing (Visual Basic) or null (C#) if the object does not exist.</returns>        
        ''' <remarks>The OrderDetailEftRejectedPayments represents the collection of Order Detail Eft Rejected Pymts business objects. </remarks>
        ''' <example>
        ''' The following example checks if a given Order Detail Eft Rejected Pymt ID is already present in the collection.
        ''' <code lang="VB">
        '''	Imports Milerel.API
        '''	
        '''	Class Sample 
        '''		Public Shared sub Main()
        '''			Dim OrderDetailEftRejectedPymts As OrderDetailEftRejectedPayments = new OrderDetailEftRejectedPayments()
        '''	 		Dim OrderDetailEftRejectedPymt As OrderDetailEftRejectedPayment = OrderDetailEftRejectedPymts.Find(Function(OrderDetailEftRejectedPymt As OrderDetailEftRejectedPayment) OrderDetailEftRejectedPymt.OrderDetailEftRejectedPymtId = "1")
        '''			If OrderDetailEftRejectedPymt is Nothing Then 
        '''				Console.WriteLine("Order Detail Eft Rejected Pymt with ID 1 does not exist.")
        '''			End If
        '''		End Sub 
        '''	End Class
        ''' </code>
        ''' <code lang="CS">
        '''	using Milerel.API;
        '''	
        '''	class Sample { 
        '''		public static void Main() { 
        '''			OrderDetailEftRejectedPayments OrderDetailEftRejectedPymts = new OrderDetailEftRejectedPayments();
        '''			OrderDetailEftRejectedPayment OrderDetailEftRejectedPymt = OrderDetailEftRejectedPymts.Find(item => item.OrderDetailEftRejectedPymtId == "1");
        '''			if (OrderDetailEftRejectedPymt == null)
        '''				Console.WriteLine("Order Detail Eft Rejected Pymt with ID \"1\" does not exist.");
        '''		} 
        '''	}
        ''' </code> 
        ''' </example>
        Shadows Function Find(ByVal Match As Predicate(Of OrderDetailEftRejectedPayment)) As OrderDetailEftRejectedPayment
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of OrderDetailEftRejectedPayment))")
            ' Checked before Expand() so that a null predicate fails at once without loading
            ' anything.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Runs Expand() with the current Filter before matching rather than searching only the
            ' items already held, so each call can grow the collection. Returns the first match in
            ' collection order, or Nothing when none match.
            Return Expand().Select(Function(obj) DirectCast(obj, OrderDetailEftRejectedPayment)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Retrieves all objects that matches a given criteria from the Order Detail Eft Rejected Pymts collection.
        ''' </summary>
        ''' <param name="Match">The criteria that must be satisfied by the objects to be retrieved. For example, Function(Item as OrderDetailEftRejectedPayment) (Item.OrderDetailEftRejectedPymtId = "1")</param>
        ''' <returns>A list of Order Detail Eft Rejected Pymt objects that meet the given criteria; the list is empty if no object matches.</returns>        
        ''' <remarks>The OrderDetailEftRejectedPayments represents the collection of Order Detail Eft Rejected Pymts business objects. </remarks>
        ''' <example>
        ''' The following example checks if a given Order Detail Eft Rejected Pymt ID is already present in the collection.
        ''' <code lang="VB">
        '''	Imports Milerel.API
        '''	
        '''	Class Sample 
        '''		Public Shared sub Main()
        '''			Dim OrderDetailEftRejectedPymts As OrderDetailEftRejectedPayments = new OrderDetailEftRejectedPayments()
        '''	 		Dim Matches As List(Of OrderDetailEftRejectedPayment) = OrderDetailEftRejectedPymts.FindAll(Function(OrderDetailEftRejectedPymt As OrderDetailEftRejectedPayment) OrderDetailEftRejectedPymt.OrderDetailEftRejectedPymtId = "1")
        '''			If Matches.Count = 0 Then 
        '''				Console.WriteLine("Order Detail Eft Rejected Pymt with ID 1 does not exist.")
        '''			End If
        '''		End Sub 
        '''	End Class
        ''' </code>
        ''' <code lang="CS">
        '''	using Milerel.API;
        '''	
        '''	class Sample { 
        '''		public static void Main() { 
        '''			OrderDetailEftRejectedPayments OrderDetailEftRejectedPymts = new OrderDetailEftRejectedPayments();
        '''			List&lt;OrderDetailEftRejectedPayment&gt; matches = OrderDetailEftRejectedPymts.FindAll(item => item.OrderDetailEftRejectedPymtId == "1");
        '''			if (matches.Count == 0)
        '''				Console.WriteLine("Order Detail Eft Rejected Pymt with ID \"1\" does not exist.");
        '''		} 
        '''	}
        ''' </code> 
        ''' </example>
        Shadows Function FindAll(ByVal Match As Predicate(Of OrderDetailEftRejectedPayment)) As List(Of OrderDetailEftRejectedPayment)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of OrderDetailEftRejectedPayment))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Uses the same Expand() path as Find, so it can also load more items first. Returns a
            ' new list that is empty, never Nothing, when nothing matches.
            Return Expand().Select(Function(obj) DirectCast(obj, OrderDetailEftRejectedPayment)).Where(Function(obj) Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' Call this method to load additional data into the collection object's Items collection. The existing Filter object will be used to get additional items.
        ''' </summary>
        ''' <returns> type:<c>OrderInfo.OrderDetailEftRejectedPayments</c> </returns>
        Overloads Function Expand() As OrderDetailEftRejectedPayments
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' CType throws InvalidCastException unless the base Expand returns an instance of this
            ' collection type.
            Return CType(MyBase.Expand(), OrderDetailEftRejectedPayments)
        End Function
        ''' <summary>
        ''' Call this method to load additional data into the collection object's Items collection based on a specified filter object passed to the method.
        ''' </summary>
        ''' <param name="newFilter">Filter object to use to get additional items in the items collection.</param>
        ''' <returns> type:<c>OrderInfo.OrderDetailEftRejectedPayments</c> </returns>
        Overloads Function Expand(ByVal newFilter As Filter) As OrderDetailEftRejectedPayments
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), OrderDetailEftRejectedPayments)
        End Function
        ''' <summary>
        ''' Call this method to load additional data into the collection object's Items collection based on a specified filter object passed to the method.
        ''' </summary>
        ''' <param name="newFilter">Filter object to use to get additional items in the items collection.</param>
        ''' <param name="append">True to indicate that new items should be added to the items collection, false otherwise.</param>
        ''' <returns> type:<c>OrderInfo.OrderDetailEftRejectedPayments</c> </returns>
        Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As OrderDetailEftRejectedPayments
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), OrderDetailEftRejectedPayments)
        End Function


        Public Overridable Overloads Sub Fill(ByVal OrderDetailEftRejectedPymtId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal OrderDetailEftRejectedPymtId As Long)")
            ' Reset must come before Add. Otherwise conditions left over from an earlier query
            ' would still narrow the Fill, and it could return no row for an id that exists.
            Me.Filter.Reset()
            Me.Filter.Add("OrderDetailEftRejectedPymtId", OrderDetailEftRejectedPymtId)
            ' Fill runs only after the filter holds the single id condition. The id is the key
            ' property of this schema, so at most one row is expected.
            Me.Fill()
        End Sub

        Public Overridable Overloads Function Add(ByVal Item As Global.Milerel.API.Generated.OrderInfo.OrderDetailEftRejectedPayment) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As OrderInfo.OrderDetailEftRejectedPayment)")
            MyBase.Add(Item)
            ' The result is the index of the last item after the add. It equals the new item's
            ' index only when the base Add appends. For example, with 3 items held, this returns
            ' 3. The index stops being valid once an earlier item is removed.
            Return Me.Count - 1
        End Function

        Public Overridable Overloads Function Add() As OrderDetailEftRejectedPayment
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base creates the new item, and CType throws InvalidCastException if that item is
            ' not an OrderDetailEftRejectedPayment.
            Return CType(MyBase.Add(), OrderDetailEftRejectedPayment)
        End Function

        ''' <summary>
        ''' Removing an item shifts the index of every later item down by one, so indexes held from
        ''' before the removal become stale.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As OrderDetailEftRejectedPayment)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As OrderInfo.OrderDetailEftRejectedPayment)")
            MyBase.Remove(Item)
        End Sub

#End Region

#Region "Schema"

        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim oSchema As Schema = New Schema()
            ' A caller-supplied name takes priority. An empty string and Nothing both fall back to
            ' the type's full name.
            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                ' The default schema name is read from _List. InitializeClass must therefore have
                ' set _List before schema setup runs, or this line throws NullReferenceException.
                oSchema.Name = _List.FullName
            End If
            ' Empty or Nothing falls back to the default caption below.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                oSchema.ItemCaption = "Order Detail Eft Rejected Pymt"
            End If
            ' Every property below maps to a column of this table. ColumnName must match the table
            ' exactly.
            oSchema.TableName = "ORDER_DETAIL_EFT_REJECTED_PYMT"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            Dim oAddedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
            With oAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value 'ADDED for CSLA
                .Caption = "Added By"
                .IsValueType = True

                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' Both user columns allow 0 to 20 characters. A length of 0 is within range even
                ' though the column is required.
                .MaxLength = 20
            End With
            oSchema.Add(oAddedBy)

            Dim oAddedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
            With oAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value 'ADDED for CSLA
                .Caption = "Added On"
                .IsValueType = True

                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(oAddedOn)

            Dim oChangedBy As StringValuePropertyInfo = New StringValuePropertyInfo()
            With oChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value 'ADDED for CSLA
                .Caption = "Changed By"
                .IsValueType = True

                ' ChangedBy and ChangedOn set no IsRequired, unlike AddedBy and AddedOn.
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
            End With
            oSchema.Add(oChangedBy)

            Dim oChangedOn As DateValuePropertyInfo = New DateValuePropertyInfo()
            With oChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value 'ADDED for CSLA
                .Caption = "Changed On"
                .IsValueType = True

                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(oChangedOn)

            Dim oConcurrencyId As StringValuePropertyInfo = New StringValuePropertyInfo()
            With oConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value 'ADDED for CSLA
                .Caption = "Concurrency Id"
                .IsValueType = True

                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' The concurrency value is a string of at most 9 characters and is required on
                ' every row.
                .MaxLength = 9
            End With
            oSchema.Add(oConcurrencyId)

            Dim oCustomerEftInfoId As LongValuePropertyInfo = New LongValuePropertyInfo()
            With oCustomerEftInfoId
                .Name = "CustomerEftInfoId"
                .ColumnName = "CUS_EFT_INFO_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value 'ADDED for CSLA
                .Caption = "Customer Eft Info Id"
                .IsValueType = True

                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0.0
                ' Limits are Doubles. 999999999999.0 is twelve nines, exactly representable as a
                ' Double and well within Int64, so the range is 0 to 999,999,999,999.
                .MaxValue = 999999999999.0
            End With
            oSchema.Add(oCustomerEftInfoId)

            ' The amount is held as a string of at most 9 characters, not as a number.
            ' "123456.78", for example, already uses all 9 characters, so any arithmetic on it
            ' needs parsing first.
            Dim oDueAmount As StringValuePropertyInfo = New StringValuePropertyInfo()
            With oDueAmount
                .Name = "DueAmount"
                .ColumnName = "DUE_AMOUNT"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value 'ADDED for CSLA
                .Caption = "Due Amount"
                .IsValueType = True

                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "AMOUNT"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 9
            End With
            oSchema.Add(oDueAmount)

            Dim oDueDate As DateValuePropertyInfo = New DateValuePropertyInfo()
            With oDueDate
                .Name = "DueDate"
                .ColumnName = "DUE_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value 'ADDED for CSLA
                .Caption = "Due Date"
                .IsValueType = True

                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(oDueDate)

            Dim oOrderDetailEftRejectedPymtId As LongValuePropertyInfo = New LongValuePropertyInfo()
            With oOrderDetailEftRejectedPymtId
                .Name = "OrderDetailEftRejectedPymtId"
                .ColumnName = "ORDER_DETAIL_EFT_REJECTED_PYMT_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value 'ADDED for CSLA
                .Caption = "Order Detail Eft Rejected Pymt Id"
                ' The id is auto-numbered and is the only key column in this schema. It is also
                ' the column that Fill(Long) filters on.
                .IsAutoNumbered = True
                .IsValueType = True

                .IsRequired = True
                ' KeyPosition 1 makes this the first and only part of the primary key.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0.0
                .MaxValue = 999999999999.0
            End With
            oSchema.Add(oOrderDetailEftRejectedPymtId)

            Dim oOrderLineNumber As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            With oOrderLineNumber
                .Name = "OrderLineNumber"
                .ColumnName = "ORDER_LINE_NO"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value 'ADDED for CSLA
                .Caption = "Order Line Number"
                .IsValueType = True

                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                ' Line numbers are limited to 0 through 999.
                .MaxValue = 999
            End With
            oSchema.Add(oOrderLineNumber)

            Dim oOrderNumber As StringValuePropertyInfo = New StringValuePropertyInfo()
            With oOrderNumber
                .Name = "OrderNumber"
                .ColumnName = "ORDER_NO"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value 'ADDED for CSLA
                .Caption = "Order Number"
                .IsValueType = True

                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 10
            End With
            oSchema.Add(oOrderNumber)

            Dim oOrderPaymentScheduleNumber As LongValuePropertyInfo = New LongValuePropertyInfo()
            With oOrderPaymentScheduleNumber
                .Name = "OrderPaymentScheduleNumber"
                .ColumnName = "ORDER_PAYMENT_SCHEDULE_NO"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value 'ADDED for CSLA
                .Caption = "Order Payment Schedule Number"
                .IsValueType = True

                ' This is the only numeric reference with no IsRequired set, so a row may carry no
                ' payment schedule number.
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0.0
                .MaxValue = 999999999999.0
            End With
            oSchema.Add(oOrderPaymentScheduleNumber)

            Dim oOrderPaymentScheduleSeq As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            With oOrderPaymentScheduleSeq
                .Name = "OrderPaymentScheduleSeq"
                .ColumnName = "ORDER_PAYMENT_SCHEDULE_SEQ"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value 'ADDED for CSLA
                .Caption = "Order Payment Schedule Seq"
                .IsValueType = True

                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SORT_ORDER"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                ' The schedule sequence is limited to 0 through 999.
                .MaxValue = 999
            End With
            oSchema.Add(oOrderPaymentScheduleSeq)

            Dim oRejectedPymtCollectionAttempts As IntegerValuePropertyInfo = New IntegerValuePropertyInfo()
            With oRejectedPymtCollectionAttempts
                .Name = "RejectedPymtCollectionAttempts"
                .ColumnName = "REJECTED_PYMT_COLLECTION_ATTEMPTS"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value 'ADDED for CSLA
                .Caption = "Rejected Pymt Collection Attempts"
                .IsValueType = True

                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "numeric"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                ' Collection attempts are limited to 0 through 99,999.
                .MaxValue = 99999
            End With
            oSchema.Add(oRejectedPymtCollectionAttempts)

            ' The schema is registered only after all properties are added, so it never appears in
            ' Schemas half-built.
            Me.Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

            ' Resolves the concrete API type registered for the item interface. The descriptors
            ' describe that type, not the interface.
            Dim its As System.Type = [Global].App.GetAPITypeForInterface(GetType(OrderDetailEftRejectedPayment))

            ' FlattenHierarchy lets a public static PropertyDescriptors declared on a base class
            ' of the item type be found as well. If more than one public static overload with that
            ' name exists, GetMethod throws AmbiguousMatchException.
            Dim itsPropertyDescriptors As Reflection.MethodInfo = its.GetMethod("PropertyDescriptors", _
                                                              System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Static Or _
                                                              System.Reflection.BindingFlags.Public)

            ' When the type declares no such method, the descriptors come from
            ' TypeDescriptor.GetProperties on the concrete type instead.
            If itsPropertyDescriptors Is Nothing Then Return System.ComponentModel.TypeDescriptor.GetProperties(its)

            ' Invoked with no target and no arguments, so the method must be static and take no
            ' parameters. DirectCast throws InvalidCastException if it returns anything other than
            ' a PropertyDescriptorCollection.
            Return DirectCast(itsPropertyDescriptors.Invoke(Nothing, Nothing), PropertyDescriptorCollection)

        End Function

#End Region

#End Region


    End Class

End Namespace
