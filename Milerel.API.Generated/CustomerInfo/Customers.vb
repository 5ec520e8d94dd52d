Imports System
Imports System.Linq
Imports System.Collections.Generic
Imports System.ComponentModel
Imports TIMSS.Enumerations
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CustomerInfo
    ''' <summary>
    '''  Generated Class for the entity Customers.
    ''' </summary>
    <Serializable(), _
    Description("Customers"), _
    Bindable(True), _
    ListBindable(True)> _
    Partial Public Class Customers
        Inherits BusinessObjectCollection

        Friend _FieldsInvolvedInCustomerDuplicateCheck As CustomerDuplicateMatchFunctionDetails

        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        '''  Default constructor, creates a "Detached" instance.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        '''  Create a "Detached" instance.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String) 
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        '''  Create a "Detached" instance with the specified name.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        '''  Serialization constructor.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        '''  Initialize the class.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Only an empty name is replaced, so a name given to the named constructor is kept.
            If Me.Name.Length = 0 Then
                Me.Name = "Customers"
            End If
            Me.MilerelNamespace = NamespaceEnum.CustomerInfo

            ' _List and _Item must be set before their API types are looked up from them.
            _List = GetType(Customers)
            ' Set the List type.
            _ListType = App.GetAPITypeForInterface(_List)
            ' Get and save the wrapper type for the List class and all subclasses.
            _Item = GetType(Customer)
            ' Set the Item type.
            _ItemType = App.GetAPITypeForInterface(_Item)
            ' Get and save the wrapper type for the Item class and all subclasses.

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As Customer
            Get
                ' Returns Nothing, not an exception, for an out-of-range index: a negative index
                ' or one equal to or greater than Count.
                If nIndex >= 0 And nIndex < DirectCast(Me, List(Of BusinessObject)).Count Then
                    Return CType(MyBase.Item(nIndex),Customer)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        '''  Find the first Customer that matches the passed expression.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of Customer)) As Customer
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of Customer))")

            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' Searches the result of Expand() rather than only the items already held, so the
            ' current filter decides what is searched. Returns Nothing when no customer matches.
            Return (From obj As BusinessObject In Me.Expand()
                    Select cust = CType(obj,Customer)
                    Where Match(cust)).FirstOrDefault()
        End Function

        ''' <summary>
        '''  Find all Customers that match the passed expression.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of Customer)) As List(Of Customer)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of Customer))")

            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' Returns an empty list, never Nothing, when no customer matches.
            Return (From obj As BusinessObject In Me.Expand()
                    Select cust = CType(obj, Customer)
                    Where Match(cust)).ToList()
        End Function

        ''' <summary>
        '''  Expand the collection using the current filter.
        ''' </summary>
        Public Shadows Function Expand() As Customers
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(),Customers)
        End Function

        ''' <summary>
        '''  Expand the collection using the passed Filter, replacing the existing Filter.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As Customers
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter),Customers)
        End Function

        ''' <summary>
        '''  Expand the collection by appending to it's current contents.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As Customers
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' When append is True, the results are added to the current contents instead of
            ' replacing them.
            Return CType(MyBase.Expand(newFilter, append),Customers)
        End Function


        ''' <summary>
        '''  Fill the Customers collection with existing objects from the data store.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")
            ' Reset comes first so that conditions from an earlier filter are not combined with
            ' these two keys.
            MyBase.Filter.Reset()
            MyBase.Filter.Add("MasterCustomerId",MasterCustomerId)
            ' The sub customer ID is added as text, so 0 becomes "0".
            MyBase.Filter.Add("SubCustomerId",CStr(SubCustomerId))
            Fill()
        End Sub

        ''' <summary>
        '''  Add a Customer to the collection.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As Customer) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.Customer)")
            ' Appends straight to the underlying list instead of going through the base Add. The
            ' return value is the new item's index, so adding to a collection of 3 returns 3.
            DirectCast(Me, List(Of BusinessObject)).Add(DirectCast(Item,BusinessObject))
            Return DirectCast(Me, List(Of BusinessObject)).Count- 1
        End Function

        ''' <summary>
        '''  Create a new Customer and add it to the collection.
        ''' </summary>
        Public Overridable Shadows Function Add() As Customer
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base class creates the new item, and the cast relies on it creating a Customer.
            Return CType(MyBase.Add(),Customer)
        End Function

        ''' <summary>
        '''  Remove a Customer from the collection.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As Customer)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.Customer)")
            MyBase.Remove(DirectCast(Item,BusinessObject))
        End Sub
    End Class
End Namespace
