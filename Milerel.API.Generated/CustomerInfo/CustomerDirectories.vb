Option Explicit On

Imports System.ComponentModel
Imports System.IO
Imports System.Linq
Imports System.Runtime.Serialization
Imports Microsoft.VisualBasic
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Logging

Namespace CustomerInfo
	''' <summary>
	''' Typed collection of CustomerDirectory items, stored in CUS_DIRECTORY and keyed by customer
	''' ID and sub ID.
	''' </summary>
	<Serializable()> _
	<Description("CustomerDirectories")> _
	<Bindable(True)> _
	<ListBindable(True)> Public Class CustomerDirectories
		Inherits BusinessObjectCollection 

		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

		''' <summary>
		''' Constructs a default instance of the collection for top level collections requiring no parent
		''' </summary>
		Public Sub New()
		End Sub

		''' <summary>
		''' Constructs an instance of the collection for top level collections requiring no parent
		''' </summary>
		''' <param name="UserId">The ID of the user creating this collection instance</param>
		''' <param name="OrgId">The organization for the user creating this collection instance</param>
		''' <param name="OrgUnitId">The working unit for the user creating this collection instance</param>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		''' <summary>
		''' Constructs an instance of the collection and initializes its parent object
		''' </summary>
		''' <param name="Name">The name of this collection instance.  This is usually the property name in the parent object that owns this collection instance.</param>
		''' <param name="ParentObject">The parent object instance that owns this collection instance.</param>
		Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' This constructor is needed to deserialize the Serializable collection.
		''' </summary>
		Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
			MyBase.New(info, context)
		End Sub

		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			' A name already set by the parent constructor is kept. The default applies only when
			' the name is empty.
			If Me.Name.Length = 0 Then Me.Name = "CustomerDirectories"
			Me.MilerelNamespace = NamespaceEnum.CustomerInfo
			_List = GetType(CustomerDirectories)
			' The declared list and item types are resolved through App to the concrete API types
			' used at run time.
			_ListType = App.GetAPITypeForInterface(Me._List)
			_Item = GetType(CustomerInfo.CustomerDirectory)
			_ItemType = App.GetAPITypeForInterface(Me._Item)

			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' Default item property in VB.Net is used to access a Customer Directory at the specified index in the collection.
		'''    If the selected index is out of range, this property returns NOTHING.
		''' </summary>
		''' <param name="nIndex">The index of the requested item in the collection</param>
		''' <value>The item instance</value>
		''' <remarks>You can use this property to retrieve an item at a known position from this collection</remarks>
		Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CustomerDirectory
			Get
				' Both bounds are checked, so a negative or too-large index returns Nothing
				' instead of throwing. For example, with 3 items, index 3 or -1 gives Nothing.
				If nIndex >= 0 And nIndex < MyBase.Count Then
					Return DirectCast(MyBase.Item(nIndex), CustomerDirectory)
				Else
					Return Nothing
				End If
			End Get
		End Property

		''' <summary>
		''' Returns the first item from the collection that meets a specified condition
		''' </summary>
		''' <param name="Match">The specified condition</param>
		''' <returns>An instance of CustomerInfo.CustomerDirectory</returns>
		''' <remarks>This method searches the collection and returns the first item that meets the condition as specified by the parameter.
		'''			If the parameter is NOTHING, the method throws an ArgumentNullException.
		''' </remarks>
		Public Overloads Function Find(ByVal Match As Predicate(Of CustomerDirectory)) As CustomerDirectory
			_logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerDirectory))")

			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			' The search runs over the expanded collection returned by Expand, not over the
			' current contents as they stand.
			Dim exp As CustomerDirectories = Me.Expand()
			' Every element is cast to CustomerDirectory, so any other element type raises
			' InvalidCastException. The predicate stops at the first match, and an empty result
			' gives Nothing.
			Return exp.Select(Function(obj As BusinessObject) CType(obj, CustomerDirectory)).
				Where(Function(obj As CustomerDirectory) Match(obj)).
				FirstOrDefault()

		End Function

		''' <summary>
		''' Returns a list of items from the collection that meets a specified condition
		''' </summary>
		''' <param name="Match">The specified condition</param>
		''' <returns>A list of items of type CustomerInfo.CustomerDirectory</returns>
		''' <remarks>This method searches the collection and returns the all the items that meet the condition as specified by the parameter.
		'''			If the parameter is NOTHING, the method throws an ArgumentNullException.
		''' </remarks>
		Public Overloads Function FindAll(ByVal Match As Predicate(Of CustomerDirectory)) As List(Of CustomerDirectory)
			_logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerDirectory))")

			If Match Is Nothing Then
				Throw New ArgumentNullException("Match")
			End If

			Dim exp As CustomerDirectories = Me.Expand()
			' Every element is tested, and no match gives an empty list rather than Nothing.
			Return exp.Select(Function(obj As BusinessObject) CType(obj, CustomerDirectory)).
				Where(Function(obj As CustomerDirectory) Match(obj)).
				ToList()

		End Function

		''' <summary>
		''' Expands the collection instance.  
		''' </summary>
		''' <remarks>This method requests the object to retrieve child collection/object property values 
		''' based on the CustomerInfo.CustomerDirectory's Filters list object property defined in the the object's schema.
		''' </remarks>
		Public Overloads Function Expand() As CustomerDirectories
			_logger.Debug(Me.BusinessContext, "Executing Expand()")
			' DirectCast throws if the base returns a collection that is not CustomerDirectories.
			Return DirectCast(MyBase.Expand, CustomerDirectories)
		End Function

		Public Overloads Function Expand(ByVal newFilter As Filter) As CustomerDirectories
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
			Return DirectCast(MyBase.Expand(newFilter), CustomerDirectories)
		End Function

		Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerDirectories
			_logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return DirectCast(MyBase.Expand(newFilter, append), CustomerDirectories)
		End Function

		''' <summary>
		''' Fills the collection instance with the records of the specified customer.
		''' </summary>
		''' <remarks>The method resets the Filter property before setting the customer filter values.</remarks>
		Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)
			_logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer)")
			' The filter is reset first so that conditions from an earlier Fill or Expand are not
			' combined with the new customer keys.
			Me.Filter.Reset()
			Me.Filter.Add("MasterCustomerId", MasterCustomerId)
			Me.Filter.Add("SubCustomerId",SubCustomerId)
			' Fill runs only after both key values are set, matching key positions 1 and 2 in the
			' schema.
			Fill()
		End Sub

		''' <summary>
		''' Adds a CustomerInfo.CustomerDirectory item to the collection
		''' </summary>
		''' <param name="Item">The instance of CustomerInfo.CustomerDirectory to be added to the collection</param>
		''' <remarks>You can use this method to insert a new item instance of CustomerInfo.CustomerDirectory to the collection.  The method
		''' creates an item of type CustomerInfo.CustomerDirectory at the end of the collection and assigns the specified item instance into
		''' it.
		''' </remarks>
		Public Overridable Overloads Function Add(ByVal Item As CustomerDirectory) As Integer
			_logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerDirectory)")
			MyBase.Add(Item)
			' Returns the position of the new item as Count - 1 after the add. For example, adding
			' to 3 items returns 3.
			Return MyBase.Count - 1
		End Function

		''' <summary>
		''' Adds a new instance of the CustomerInfo.CustomerDirectory object to the collection
		''' </summary>
		''' <remarks>This method creates a new instance of CustomerInfo.CustomerDirectory and assigns it to the collection.  The calling
		'''		function has to add content into the item so that it will stay in the collection after it is returned.
		''' </remarks>
		Public Overridable Overloads Function Add() As CustomerDirectory
			_logger.Debug(Me.BusinessContext, "Executing Add()")
			' The new item is returned for the caller to fill in. Per the summary above, it stays
			' in the collection only once content is added.
			Return DirectCast(MyBase.Add(), CustomerDirectory)
		End Function

		''' <summary>
		''' Removes a CustomerInfo.CustomerDirectory item from the collection if it exists
		''' </summary>
		''' <param name="Item">The instance of CustomerInfo.CustomerDirectory to be removed from the collection</param>
		''' <remarks>You can use this method to remove the item if it exists in the collection.  The method
		''' removes the matching item instance instance from the collection.
		''' </remarks>
		Public Overridable Overloads Sub Remove(ByVal Item As CustomerDirectory)
			_logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerDirectory)")
			MyBase.Remove(Item)
		End Sub

		''' <summary>
		''' Initializes the schema dictionary for this collection
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")

			'customer directories
			Dim s = New Schema()
			' A name or caption passed in by the caller replaces the default. Nothing or an empty
			' string falls back to the list type name and "Customer Directory".
			If Not String.IsNullOrEmpty(strFullName) Then
				s.Name = strFullName
			Else
				s.Name = Me._List.FullName
			End If

			If Not String.IsNullOrEmpty(strItemCaption) Then
				s.ItemCaption = strItemCaption
			Else
				s.ItemCaption = "Customer Directory"
			End If

			s.TableName = "CUS_DIRECTORY"
			s.UsePrimarySearchGroup = True
			s.DatabaseObjectType = 0

			Dim pMasterCustomerId As New StringValuePropertyInfo()
			With pMasterCustomerId
                .Name = "MasterCustomerId"
				.ColumnName = "MASTER_CUSTOMER_ID"
				.Type = GetType(System.String)
				.PropertyType = 0
				.Caption = "Customer ID"
				.IsValueType = True
                .IsRequired = True
                ' MasterCustomerId is the first part of the composite key, and SubCustomerId at
                ' position 2 is the second.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = 1
				' The maximum length comes from the cached CUS / CUSTOMER_ID_LENGTH application
				' parameter when the schema is built. CInt throws if that value is not numeric.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			s.Add(pMasterCustomerId)
		    
			Dim pSubCustomerId As New IntegerValuePropertyInfo()
			With pSubCustomerId
                .Name = "SubCustomerId"
				.ColumnName = "SUB_CUSTOMER_ID"
				.Type = GetType(System.Int32)
				.PropertyType = 0
				.Caption = "Sub ID"
				.IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "SUB_SEQUENCE"
				.AccessModifier = 1
				' Sub IDs are limited to 0 through 999.
				.MinValue = 0
				.MaxValue = 999
			End With
			s.Add(pSubCustomerId)
 
			Dim pDirectoryDescription As New StringValuePropertyInfo()
			With pDirectoryDescription
				.Name = "DirectoryDescription"
				.ColumnName = "DIRECTORY_DESCRIPTION"
				.Type = GetType(System.String)
				.PropertyType = 0
				.Caption = "Directory Description"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "COMMENTS_LONG"
				.AccessModifier = 1
				.MaxLength = 2000
			End With
			s.Add(pDirectoryDescription)
		    
			Dim pAddedBy As New StringValuePropertyInfo()
			With pAddedBy
                .Name = "AddedBy"
				.ColumnName = "ADDOPER"
				.Type = GetType(System.String)
				.PropertyType = 0
				.Caption = "Added by"
				.IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = 1
				.MaxLength = 20
			End With
			s.Add(pAddedBy)
		    
			Dim pAddedOn As New DateValuePropertyInfo()
			With pAddedOn
                .Name = "AddedOn"
				.ColumnName = "ADDDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = 0
				.Caption = "Added on"
				.IsValueType = True
                .IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = 1
			End With
			s.Add(pAddedOn)
		    
			Dim pChangedBy As New StringValuePropertyInfo()
			With pChangedBy
                .Name = "ChangedBy"
				.ColumnName = "MODOPER"
				.Type = GetType(System.String)
				.PropertyType = 0
				.Caption = "Modified by"
				.IsValueType = True
                .IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "USER_ID"
				.AccessModifier = 1
				.MaxLength = 20
			End With
			s.Add(pChangedBy)
		    
			Dim pChangedOn As New DateValuePropertyInfo()
			With pChangedOn
                .Name = "ChangedOn"
				.ColumnName = "MODDATE"
				.Type = GetType(System.DateTime)
				.PropertyType = 0
				.Caption = "Modified on"
				.IsValueType = True
                .IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = 1
			End With
			s.Add(pChangedOn)

			Dim pConcurrencyId As New LongValuePropertyInfo()
			With pConcurrencyId
                .Name = "ConcurrencyId"
				.ColumnName = "CONCURRENCY_ID"
				.Type = GetType(System.Int64)
				.PropertyType = 0
				.Caption = "Concurrency ID"
				.IsValueType = True
                .IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CONCURRENCY_ID"
				.AccessModifier = 1

				.MinValue = 0
				' This limit is 12 digits, beyond the Integer range, so the literal is a Long, as
				' the Int64 column type requires.
				.MaxValue = 999999999999
			End With
			s.Add(pConcurrencyId)

			' The schema takes effect only once it is added here, with its properties in the order
			' they were added above.
			Me.Schemas.Add(s)
			_logger.Debug("Exiting InitializeSchema")
		End Sub

		Public Overloads Shared Function PropertyDescriptors() As Global.System.ComponentModel.PropertyDescriptorCollection
			Dim theType = App.GetAPITypeForInterface(GetType(CustomerDirectory))
			' FlattenHierarchy lets a public static PropertyDescriptors inherited by the concrete
			' item type be found as well.
			Dim pi = theType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.FlattenHierarchy Or _
				 Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
			If pi Is Nothing Then
				' With no such method, the descriptors come from the concrete type's own
				' properties.
				Return TypeDescriptor.GetProperties(theType)
			Else
				' The method is static and takes no arguments, so both Invoke arguments are
				' Nothing.
				Return DirectCast(pi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
		End Function

	End Class

End Namespace
