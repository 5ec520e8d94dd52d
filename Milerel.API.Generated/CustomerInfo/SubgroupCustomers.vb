' Narrows the inherited Customers list to SubgroupCustomer items. InitializeClass records the list
' and item types, mapping each to a concrete API type through [Global].App. The shadowing members
' then cast the base results to the subgroup types. Find and FindAll search the list returned by
' Expand rather than the current contents. Fill(MasterCustomerId, SubCustomerId) replaces the
' filter with those two keys before the parameterless Fill runs. PropertyDescriptors asks the
' resolved item type for its descriptors by reflection.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace CustomerInfo
    ''' <summary>
    ''' Serializable list of Customer objects
    ''' </summary>
    <Serializable()>
    <Description("SubgroupCustomers")>
    <Bindable(True)>
    <ListBindable(True)>
    Public Class SubgroupCustomers
        Inherits Customers

#Region "Constructor"

        ''' <summary>
        ''' One logger shared by all instances, written to at Debug level.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
        End Sub
        ''' <summary>
        ''' Constructs object from known key field values.
        ''' </summary>
        ''' <param name="UserId">if null, will be loaded from context.  If not null, must match context (i.e. used for passing in from business layer)</param>
        ''' <param name="OrgId">if null, will be loaded from context.  If not null, must match context (i.e. used for passing in from business layer)</param>
        ''' <param name="OrgUnitId">if null, will be loaded from context.  If not null, must match context (i.e. used for passing in from business layer)</param>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' Constructs new (empty) object of the corresponding type 
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)

        End Sub

        ''' <summary>
        ''' Serialization Constructor
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)

        End Sub

#End Region

#Region "Public Interface"


        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name that is already set, such as one passed to the (Name, ParentObject)
            ' constructor, is kept; only an empty name gets the default.
            If Name.Length = 0 Then Name = "SubgroupCustomers"
            MilerelNamespace = NamespaceEnum.CustomerInfo
            _List = GetType(SubgroupCustomers)
            ' _List holds the interface-side type, and _ListType holds the concrete type that the
            ' application maps it to; the item pair below follows the same pattern.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(SubgroupCustomer)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As SubgroupCustomer
            Get
                ' An out-of-range index returns Nothing instead of throwing. For example, with
                ' Count 3, index 3 or -1 both give Nothing.
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return CType(MyBase.Item(nIndex), SubgroupCustomer)
                End If
                Return Nothing
            End Get
        End Property

        Public Shadows Function Find(ByVal Match As Predicate(Of SubgroupCustomer)) As SubgroupCustomer
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of SubgroupCustomer))")
            If (Match Is Nothing) Then
                Throw (New ArgumentNullException("Match"))
            End If
            ' The predicate runs over the expanded list, not over this instance's current items.
            ' The first match in that list's order is returned, or Nothing when no item matches.
            Dim oList As SubgroupCustomers = Me.Expand()
            Return oList.Select(Function(obj) CType(obj, SubgroupCustomer)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function

        Public Shadows Function FindAll(ByVal Match As Predicate(Of SubgroupCustomer)) As List(Of SubgroupCustomer)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of SubgroupCustomer))")
            If (Match Is Nothing) Then
                Throw (New ArgumentNullException("Match"))
            End If
            Dim oList As SubgroupCustomers = Me.Expand()
            ' The result is a new List; it is empty when no item matches.
            Return oList.Select(Function(obj) CType(obj, SubgroupCustomer)).Where(Function(obj) Match(obj)).ToList
        End Function


        Public Shadows Function Expand() As SubgroupCustomers
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' The base result must be a SubgroupCustomers instance, or CType throws
            ' InvalidCastException.
            Return CType(MyBase.Expand(), SubgroupCustomers)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter) As SubgroupCustomers
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), SubgroupCustomers)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As SubgroupCustomers
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), SubgroupCustomers)
        End Function

        Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")
            ' Resetting first keeps conditions from an earlier call from combining with the new
            ' ones. For example, after Fill("A1", 0), a call to Fill("B2", 1) filters only on B2
            ' and 1.
            MyBase.Filter.Reset()
            MyBase.Filter.Add("MasterCustomerId", MasterCustomerId)
            MyBase.Filter.Add("SubCustomerId", SubCustomerId)
            Fill()
        End Sub

        Public Overridable Overloads Function Add(ByVal Item As SubgroupCustomer) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.SubgroupCustomer)")
            MyBase.Add(Item)
            ' The returned index assumes the base Add appends at the end. If Count is 4 after the
            ' add, this returns 3.
            Return Me.Count - 1
        End Function


        Public Overridable Overloads Function Add() As SubgroupCustomer
            _logger.Debug(Me.BusinessContext, "Executing Add()")

            ' The item created by the base Add is cast to SubgroupCustomer.
            Return CType(MyBase.Add(), SubgroupCustomer)
        End Function

        Public Overridable Overloads Sub Remove(ByVal Item As SubgroupCustomer)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.SubgroupCustomer)")
            MyBase.Remove(Item)
        End Sub

        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            ' Both parameters are ignored, and the list type's full name and a fixed caption are
            ' passed instead. This relies on InitializeClass having already set _List.
            MyBase.InitializeSchema(_List.FullName, "SubgroupCustomers")
            _logger.Debug("Exiting InitializeSchema")
            Return

        End Sub

        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim oType As Type = [Global].App.GetAPITypeForInterface(GetType(SubgroupCustomer))
            ' FlattenHierarchy also finds a public static PropertyDescriptors method declared on a
            ' base type. When no such method exists, TypeDescriptor.GetProperties on the resolved
            ' type is used instead.
            Dim oMethodInfo As System.Reflection.MethodInfo = oType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
            If oMethodInfo IsNot Nothing Then
                ' A null target is passed because the method is static, and no arguments are
                ' passed.
                Return CType(oMethodInfo.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
            Return System.ComponentModel.TypeDescriptor.GetProperties(oType)
        End Function
#End Region

    End Class

End Namespace
