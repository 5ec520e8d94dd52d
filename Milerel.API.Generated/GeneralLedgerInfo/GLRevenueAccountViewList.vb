Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Security.Permissions
Imports System.Data
Imports System.Data.SqlTypes
Imports Milerel.Logging
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports MilerelAPI = Milerel.API.Generated
Imports TIMSS
Imports TIMSS.Enumerations

Namespace GeneralLedgerInfo

	''' <summary>
	''' Represents GLRevenueAccountVW
	''' </summary>
  <Description("GLRevenueAccountViewList"), Serializable(), _
  Bindable(True), ListBindable(True) _
  > _
	Partial Public Class GLRevenueAccountViewList
		Inherits BusinessObjectCollection

    ''' <summary>
    ''' The logger is Shared, so all instances use one logger and it is not part of the serialized
    ''' state.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
    
		#Region "General"
		''' <summary>
		''' Default constructor
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub 'New 

    Public Sub New(ByVal UserId As String, _
               ByVal OrgId As String, _
               ByVal OrgUnitId As String)
      MyBase.New(UserId, OrgId, OrgUnitId)

    End Sub

		''' <summary>
		''' Special constructor for use as a child list. Pass the child column's name in MyBase.New, and the parent object in the second argument.
		''' </summary>		
		''' <param name="Name">Name of this collection</param>
		''' <param name="ParentObject">Business object that holds this collection</param>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
      MyBase.New(Name, ParentObject)
    End Sub 'New 
    
    ''' <summary>
		''' Serialization constructor
		''' </summary>
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, _
       ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub 'New 

		''' <summary>
    ''' Initialize property values for this class.
		''' </summary>		
		Protected Overrides Sub InitializeClass()
      _logger.Debug("Entering InitializeClass()")
      
      ''set the list name
      If Me.Name.Length = 0 Then
        Name = "GLRevenueAccountViewList"
      End If
      'set the namespace
      Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.GeneralLedgerInfo
      'Set the type of the list
      _List = GetType(GLRevenueAccountViewList)
      ' InitializeSchema reads _List for the default schema name. If _List is still Nothing there,
      ' that line throws NullReferenceException.
      _ListType = [Global].App.GetAPITypeForInterface(_List)
      'set the item type for the collection
      _Item = GetType(GLRevenueAccountView)
      _ItemType = [Global].App.GetAPITypeForInterface(_Item)

      _logger.Debug("Exiting InitializeClass()")
		End Sub
		''' <summary>
		''' Provides access to the individual items in the list
    ''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As GLRevenueAccountView
			Get
				' An index below zero, or at or past Count, returns Nothing rather than throwing,
				' so callers must test the result. For a list of 3 items, only indexes 0 to 2
				' return an item.
				If ((nIndex >= 0) And (nIndex < Count)) Then
					Return DirectCast(MyBase.Item(nIndex), GLRevenueAccountView)
				Else
					Return Nothing
				End If
			End Get
		End Property
    
    ''' <summary>
    ''' Find returns only the first object found that matches the specified criteria.
    ''' </summary>
    ''' <param name="Match">This argument is the expression that determines which items match. If the items in the 
    ''' list are complex objects, use properties on the specific object to specify the match expression. 
    ''' For example, if FirstName is a member of the Customer object in the customer list, use 
    ''' Match:= Function(cust) cust.FamilyName = "Silver". The object on which FirstName is found is used 
    ''' as an implicit parameter in the Function.</param>
    ''' <returns>null if no matches found. Otherwise returns the matching item.</returns>
    ''' <remarks>Note that before calling this function the client code needs to call Fill() method with 
    ''' necessary parameters or include the parameters in the Match expression. This function operates 
    ''' only on the list in memory and will not query the database.</remarks>
    Public Overloads Function Find(ByVal Match As Predicate(Of GLRevenueAccountView)) As GLRevenueAccountView
      _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of GLRevenueAccountView))")
      ' The null check comes first so a missing predicate fails the same way even on an empty
      ' list. Without it, the failure would only show up as a NullReferenceException when the
      ' first item is tested.
      If Match Is Nothing Then
        Throw New System.ArgumentNullException("Match")
      End If
      ' The search runs over the list that Expand() returns, not over Me directly. Every element
      ' is cast with CType, so an element that is not a GLRevenueAccountView throws
      ' InvalidCastException instead of being skipped.
      Dim o As GLRevenueAccountViewList = Expand()
      Return (From BusinessObject As BusinessObject In o Select CType(BusinessObject, GLRevenueAccountView)).Where(Function(obj) Match(obj)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' Find returns all objects found that match the specified criteria.
    ''' </summary>
    ''' <param name="Match">This argument is the expression that determines which items match. If the items in the 
    ''' list are complex objects, use properties on the specific object to specify the match expression. 
    ''' For example, if FirstName is a member of the Customer object in the customer list, use 
    ''' Match:= Function(cust) cust.FamilyName = "Silver". The object on which FirstName is found is used 
    ''' as an implicit parameter in the Function.</param>
    ''' <returns>An empty list if no matches found. Otherwise returns list of matching objects.</returns>
    ''' <remarks>Note that before calling this function the client code needs to call Fill() method with 
    ''' necessary parameters or include the parameters in the Match expression. This function operates 
    ''' only on the list in memory and will not query the database.</remarks>
    Public Overloads Function FindAll(ByVal Match As Predicate(Of GLRevenueAccountView)) As List(Of GLRevenueAccountView)
      _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of GLRevenueAccountView))")
      If Match Is Nothing Then
        Throw New System.ArgumentNullException("Match")
      End If

      Dim o As GLRevenueAccountViewList = Expand()
      ' ToList builds a new list, so adding to or removing from the result leaves this collection
      ' unchanged. When nothing matches, the result is an empty list, never Nothing.
      Return (From BusinessObject As BusinessObject In o Select CType(BusinessObject, GLRevenueAccountView)).Where(Function(obj) Match(obj)).ToList()
    End Function

		''' <summary>
		''' Expand the list to include all items that qualify based on current filter options
    ''' </summary>
		Public Overloads Function Expand() As GLRevenueAccountViewList
      _logger.Debug(BusinessContext, "Executing Expand()")
			' The base result is narrowed to GLRevenueAccountViewList at run time. If
			' MyBase.Expand returns a collection of another type, the Return throws
			' InvalidCastException. The same holds for the other two Expand overloads.
			Dim baseList As BusinessObjectCollection = MyBase.Expand()
			Return baseList
		End Function

		''' <summary>
		''' Expand the list to include all items that qualify based on a new filter object
    ''' </summary>
		Public Overloads Function Expand(ByVal newFilter As Filter) As GLRevenueAccountViewList
      _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
      Dim baseList As BusinessObjectCollection = MyBase.Expand(newFilter)
			Return baseList
		End Function

		''' <summary>
		''' Expand the list based on a new filter object, optionally appending to the current items
    ''' </summary>
		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As GLRevenueAccountViewList
      _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
      Dim baseList As BusinessObjectCollection = MyBase.Expand(newFilter, append)
			Return baseList
		End Function
		#End Region

  End Class
End Namespace
