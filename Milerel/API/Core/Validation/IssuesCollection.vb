Imports Milerel.API.Core.ValidationIssues
Imports System.Reflection
Imports Milerel.Logging
Imports TIMSS.Common


Namespace API.Core.Validation

#Region "Validation collection classes"

    ''' <summary>
    ''' Issues collection class to store the validation issues raised by the Li-API application.
    ''' </summary>
    ''' <remarks>
    ''' This class works like a CollectionBase but is a dictionary, 
    ''' in that the elements are stored with a Key and are sorted by that Key value.  
    ''' This class was modeled to be similar to a standard .NET collection 
    ''' (dictionaries sort and then add) but with an index added as well. 
    ''' </remarks>
    <Serializable()> _
    Public Class IssuesCollection
        Inherits CollectionBase
        Implements IDisposable

#Region "Private data"
        ''' <summary>
        ''' Event triggered when a validation issue is raised.
        ''' </summary>
        Public Event IssueRaised(ByVal sender As Object, ByVal e As IssueEventArgs)
        Public Event IssuesReset(ByVal sender As Object, ByVal e As EventArgs)
        ''' <summary>
        ''' Holds the keys of the issues in List, in the same order. Every insert and remove must
        ''' touch both at the same position, because the keys are located by binary search on this
        ''' list.
        ''' </summary>
        Private _Index As ArrayList
        Private _Comparer As CaseInsensitiveComparer
        Private _Owner As BusinessObjectCollection
        ''' <summary>
        ''' One flag turns off both the IssueRaised event and the owner's issue-added events.
        ''' </summary>
        Private _TriggerValidationIssueEvent As Boolean = True
#End Region


        Private Shared _logger As Logger = LogManager.GetLogger("Milerel.ValidationIssues")

        ''' <summary>
        ''' New collection issue empty constructor
        ''' </summary>
        Public Sub New()
            ' Without an owner, Add applies no automatic answers and notifies no owner.
            _Owner = Nothing 'no individual object validation issues generated.
        End Sub

        ''' <summary>
        ''' New collection issue constructor
        ''' </summary>
        ''' <param name="Owner">Owner object</param>
        Public Sub New(ByVal Owner As BusinessObjectCollection)
            _Owner = Owner 'set the business object collection owner
        End Sub

        Public Property TriggerValidationIssueEvent() As Boolean
            Get
                Return _TriggerValidationIssueEvent
            End Get
            Set(ByVal Value As Boolean)
                _TriggerValidationIssueEvent = Value
            End Set
        End Property

#Region "Index Find"
        ''' <summary>
        ''' Description: Implement the indexer - works just like a standard property
        ''' </summary>
        ''' <param name="Key">The Key value.</param>
        ''' <returns>
        ''' A Issue object matching the specified Key parameter.
        ''' </returns>
        ''' <remarks>
        ''' SYNTAX: Value = ValidationIssue("Key")
        ''' </remarks>
        Default Public ReadOnly Property Item(ByVal Key As String) As IssueBase
            Get
                ' A missing key gives a negative index, which the integer indexer turns into
                ' Nothing.
                Return Me.Item(IndexOf(Key))
            End Get
        End Property

        ''' <summary>
        ''' Description: Implement the indexer - works just like a standard property
        ''' </summary>
        ''' <param name="Index">A valid, zero-based collection index.</param>
        ''' <returns>
        ''' A Issue object matching the specified index value.
        ''' </returns>
        ''' <remarks>
        ''' SYNTAX: Value = MyAddress(Index)
        ''' </remarks>
        Default Public ReadOnly Property Item(ByVal Index As Integer) As IssueBase
            Get
                ' An index out of range returns Nothing rather than throwing.
                If Index >= 0 AndAlso Index < Me.List.Count Then
                    Return CType(Me.List.Item(Index), IssueBase)
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region
        Public ReadOnly Property BusinessContext() As BusinessContext
            Get
                If Not _Owner Is Nothing Then
                    Return _Owner.BusinessContext
                Else
                    ' Without an owner, each call returns a new BusinessContext, so nothing set on
                    ' it is kept.
                    Return New BusinessContext
                End If
            End Get
        End Property


#Region "Collection modification"
        ''' <summary>
        ''' Description: Take responsibility for maintaining validation issues collection.
        '''              Use the Index methods to get a list of validation issues.  The Index methods
        '''              stores the cross-reference between key and collections.List.
        ''' </summary>
        ''' <param name="Issue">Issue to add (or replace) into collection, sorted by key.</param>
        ''' <returns>Returns the array index this Issue (validation) was stored in (or replaced).</returns>
        ''' <remarks>
        ''' SYNTAX: Collection.Add(Key, Value)
        ''' </remarks>
        Public Function Add(ByVal Issue As IssueBase) As Integer
            Dim iPos As Integer
            Dim Response As StandardResponseEnum


            If _logger.IsDebugEnabled() Then
                ' A failure while building the log text is only logged, so the issue is still
                ' added.
                Try
                    _logger.Debug(Me.BusinessContext, String.Format("About to add ValidationIssue to {0}: Message: {1}", Issue.ToString, Issue.Message))
                Catch ex As Exception
                    _logger.Error(Me.BusinessContext, "Exception while trying to log Validation Issue and its Message", ex)
                End Try
            End If
            If Not _Owner Is Nothing Then 'if no owner assigned, don't create autoreponse

                'Check autoresponse
                Response = App.AutoResponses.GetResponse(_Owner.ItemType, Issue.GetType)
                ' An Ignore answer drops the issue, and None keeps it unanswered. Any other answer
                ' is selected only if the issue offers it among its own responses.
                Select Case Response
                    Case StandardResponseEnum.Ignore
                        'Do nothing
                        If _logger.IsDebugEnabled() Then
                            _logger.Debug(Me.BusinessContext, "Ignoring the issue")
                        End If
                        ' Nothing is stored and no event is raised; callers get -1 instead of an
                        ' index.
                        Return -1
                    Case StandardResponseEnum.None
                        If _logger.IsDebugEnabled() Then
                            _logger.Debug(Me.BusinessContext, "No autoresponse found")
                        End If
                    Case Else
                        'Have an autoresponse, and it already doesn't have a value.
                        If Issue.Responses.Contains(Response.ToString) Then
                            'Create the response
                            If _logger.IsDebugEnabled() Then
                                Try
                                    _logger.Debug(Me.BusinessContext, String.Format("Responding with: {0}", Response.ToString()))
                                Catch ex As Exception
                                    _logger.Error(Me.BusinessContext, "Exception while trying to log Validation Issue Response", ex)
                                End Try
                            End If
                            Issue.Responses.SelectedResponse = Issue.Responses.Item(Response)
                        End If
                End Select
            End If

            'Do the work here.
            iPos = IndexOf(Issue)
            ' BinarySearch returns the bitwise complement of the insertion point when the key is
            ' absent, for example -3, and Not(-3) = 2. A key that is already there, ignoring case,
            ' replaces the stored issue in place. The key text kept in _Index stays as first
            ' added, and the replacement raises IssueRaised through OnSetComplete.
            If iPos < 0 Then
                'Adding a new Issue
                iPos = Not (iPos) 'calc index to insert

                'Sync InnerHashtable and InnerList
                List.Insert(iPos, Issue)
                ' List.Insert fires OnInsertComplete first, so IssueRaised handlers run before
                ' this key is in _Index.
                _Index.Insert(iPos, Issue.Key)
            Else
                'Updating Existing Issue
                List.Item(iPos) = Issue
            End If

            ' Trigger ValidationIssueIssued event so that customers can get access to the issue.
            ' Only trigger the event if the collection is owned by a business object
            If TriggerValidationIssueEvent AndAlso Not _Owner Is Nothing Then
                ' If we add an issue to the collection of validation issues on an object, we really mean for the entity itself and not the AddressType or PhoneType 
                ' object that has been added to the entity. So, use the ParentGuid Key to identify the object that owns the collection of Validation Issues and trigger the event
                'as this is necessary to handle the addresses & clean up
                'otherwise, we will add the issue to the owning business object else there is no need to trigger the event
                If Issue.Key.Contains("Milerel.API.Base.CustomerInfo.AddressValidationIssue") OrElse Issue.Key.Contains("Milerel.API.Base.MarketingInfo.ProspectAddressValidationIssue") Then
                    ' The key is matched on substrings, so the first branch whose type name
                    ' appears in the key wins.
                    _Owner.TriggerAddressValidationIssueAddedEvent(Issue)
                ElseIf Issue.Key.Contains("Milerel.API.Base.CustomerInfo.DuplicateCustomerMatchesFoundIssue") Then
                    _Owner.TriggerDuplicateCustomerExistsValidationIssueAddedEvent(Issue)
                ElseIf Issue.Key.Contains("Milerel.API.Base.OrderInfo.MultipleSolicitorFoundIssue") Then
                    _Owner.TriggerMultipleSolicitorExistsValidationIssueAddedEvent(Issue)
                ElseIf Issue.Key.Contains("Milerel.API.Base.OrderInfo.CertificationExpirationIssue") Then
                    _Owner.TriggerCertificationExpirationIssueAddedEvent(Issue)
                ElseIf Issue.Key.Contains("Milerel.API.Base.MarketingInfo.DuplicateCustomerMatchesProspectIssue") Then
                    _Owner.TriggerDuplicateCustomerToProspectExistsValidationIssueAddedEvent(Issue)
                Else
                    ' Every other issue type goes to the owner's general issue-added event.
                    _Owner.TriggerValidationIssueAddedEvent(Issue)
                End If
            End If

            'Finally, return the index where this Issue is now located.
            Return iPos
        End Function

        ''' <summary>
        ''' Description: Removes an Issue from the collection, indexed by using the Item property.
        ''' </summary>
        ''' <param name="Issue">The Issue to remove</param>
        ''' <remarks>
        ''' SYNTAX: Address.Remove(Address.ValidationIssues.IndexOf("Key"))
        ''' </remarks>
        Public Overloads Sub Remove(ByVal Issue As IssueBase)
            ' A Nothing issue is ignored.
            If Not Issue Is Nothing Then
                Remove(Issue.Key)
            End If
        End Sub

        ''' <summary>
        ''' Description: Removes an Issue from the collection, indexed by Key.
        ''' </summary>
        ''' <param name="Key">The Key value.</param>
        ''' <remarks>
        ''' SYNTAX: collection.Remove("Key")
        ''' </remarks>
        Public Overloads Sub Remove(ByVal Key As String)
            Dim i As Integer

            i = IndexOf(Key)
            If i >= 0 Then
                'index found, remove from both List and Index
                List.RemoveAt(i)
                ' The same position in both lists keeps them aligned.
                _Index.RemoveAt(i)
            End If

        End Sub


        ''' <summary>
        ''' Description: Removes a specific Issue from the collection, indexed by Business Object GUID.
        ''' </summary>
        ''' <remarks>
        ''' SYNTAX: Address.Remove(BusinessObject)
        ''' </remarks>
        Public Overloads Sub Remove(ByVal BusinessObject As BusinessObject)
            Dim issue As IssueBase
            Dim removeList As New ArrayList
            Dim key As String
            Dim objIssue As IssueBase

            ' Keys are collected first and removed afterwards, because List cannot change while it
            ' is being enumerated.
            For Each issue In List

                objIssue = issue

                ' Issues with no ParentGuid are never removed here.
                If Not objIssue.ParentGuid Is Nothing AndAlso objIssue.ParentGuid = BusinessObject.Guid Then
                    'BusinessObject may (most likely will) contain multiple issues
                    removeList.Add(objIssue.Key)
                End If

                objIssue = Nothing

            Next

            For Each key In removeList

                Remove(key)

            Next

            ' IssuesReset is raised even when no issue matched.
            RaiseEvent IssuesReset(Me, EventArgs.Empty)

        End Sub
#End Region

        ''' <summary>
        ''' Removes issues one at a time by key, so OnClearComplete is not called. IssuesReset is
        ''' raised once at the end, even for an empty collection.
        ''' </summary>
        Public Overloads Sub RemoveAll()
            Dim issue As IssueBase
            Dim removeList As New ArrayList
            Dim key As String
            Dim objIssue As IssueBase

            For Each issue In List

                objIssue = issue

                removeList.Add(objIssue.Key)

                objIssue = Nothing

            Next

            For Each key In removeList

                Remove(key)

            Next

            RaiseEvent IssuesReset(Me, EventArgs.Empty)

        End Sub

#Region "Collection Data"
        ''' <summary>
        ''' Description: Checks to see if the Issue collection contains the specified Key.
        ''' </summary>
        ''' <param name="Key">The Key value.</param>
        ''' <returns>Whether the Issue is contained in the collection.</returns>
        ''' <remarks>
        ''' SYNTAX: collection.Contains("Key")
        ''' </remarks>
        Public Function Contains(ByVal Key As String) As Boolean
            Return IndexOf(Key) >= 0
        End Function

        ''' <summary>
        ''' Description: Checks to see if the Issue collection contains the specified Issue.
        ''' </summary>
        ''' <param name="Issue">The Issue object.</param>
        ''' <returns>The index of the Issue in the collection.</returns>
        ''' <remarks>
        ''' SYNTAX: Index = ValidationIssues.IndexOf(Issue)
        ''' </remarks>
        Public Function IndexOf(ByVal Issue As IssueBase) As Integer
            Return IndexOf(Issue.Key)
        End Function

        ''' <summary>
        ''' Description: Checks to see if the Issue collection contains the specified Key value.
        ''' </summary>
        ''' <param name="Key">The key to check for.</param>
        ''' <returns>The index of the key in the colleciton.</returns>
        ''' <remarks>
        ''' SYNTAX: Index = ValidationIssues.IndexOf("Key")
        ''' </remarks>
        Public Function IndexOf(ByVal Key As String) As Integer
            ' The index and its comparer are created on first use, so every path reaches them
            ' through IndexOf.
            If _Index Is Nothing Then
                _Index = New ArrayList
                _Comparer = New CaseInsensitiveComparer
            End If
            ' The search is correct only while _Index stays sorted with this same case-insensitive
            ' comparer. Add keeps that order by inserting at the position returned here.
            Return _Index.BinarySearch(Key, _Comparer)
        End Function

        ''' <summary>
        ''' Purpose : Clear all no error issues which doesn't requires a response
        ''' </summary>
        Public Sub ClearResponseNotRequiredIssues()
            Dim issue As IssueBase
            Dim removeList As New ArrayList
            Dim key As String
            Dim objIssue As IssueBase

            For Each issue In List

                objIssue = issue

                'a no error issue doesn't requires a response can be removed from the collection. no need to ask the user to clear it
                If objIssue.Severity <> IssueSeverityEnum.Error AndAlso Not objIssue.ResponseRequired Then
                    removeList.Add(objIssue.Key)
                End If

                objIssue = Nothing

            Next

            For Each key In removeList

                Remove(key)

            Next

            ' IssuesReset is raised even when nothing was removed.
            RaiseEvent IssuesReset(Me, EventArgs.Empty)

        End Sub
        ''' <summary>
        ''' Counts issues that block the record: errors, plus issues still waiting for a required
        ''' answer. An issue that meets both conditions is counted once.
        ''' </summary>
        Public Function ErrorCount() As Integer

            Dim countErrors As Integer
            Dim issue As IssueBase
            For Each issue In List
                If issue.Severity = IssueSeverityEnum.Error OrElse
                    (issue.ResponseRequired AndAlso Not issue.Responded) Then
                    countErrors += 1
                End If
            Next

            Return countErrors

        End Function

#End Region

#Region "Events"
        ''' <summary>
        ''' Description: Internal call. Do not call this, use the Add method.
        ''' </summary>
        ''' <param name="index">The index value.</param>
        ''' <param name="value">The Issue object.</param>
        Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
            ' Raised for new keys only; replacements go through OnSetComplete.
            If TriggerValidationIssueEvent Then
                RaiseEvent IssueRaised(Me, New IssueEventArgs(CType(value, IssueBase)))
            End If
        End Sub

        ''' <summary>
        ''' Description: Internal call. Not intended to be called by developers
        ''' </summary>
        ''' <param name="Index">Index of the item in the array list</param>
        ''' <param name="OldValue">Old value of the item</param>
        ''' <param name="NewValue">New value of the item</param>
        Protected Overrides Sub OnSetComplete(ByVal Index As Integer, ByVal OldValue As Object, ByVal NewValue As Object)
            If TriggerValidationIssueEvent Then
                RaiseEvent IssueRaised(Me, New IssueEventArgs(CType(NewValue, IssueBase)))
            End If
        End Sub

        ''' <summary>
        ''' Description: Internal Call. Not intended to be called by developers
        ''' </summary>
        Protected Overrides Sub OnClearComplete()
            ' The base Clear empties List only, so _Index is emptied here to keep the two aligned.
            If Not _Index Is Nothing AndAlso _Index.Count > 0 Then
                _Index.Clear()
            End If
            'Raise the Issues Reset event with this collection as sender.
            RaiseEvent IssuesReset(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Holds no resources, so there is nothing to release.
        ''' </summary>
        Public Sub Dispose() Implements System.IDisposable.Dispose
        End Sub
#End Region


#Region "Validation Control"
        Public Sub Assert(ByVal ErrorCondition As Boolean, ByVal Issue As IssueBase)
            ' True records the issue; false removes any issue with the same key, and a missing key
            ' is ignored.
            If ErrorCondition Then
                Add(Issue)
            Else
                Remove(Issue.Key)
            End If
        End Sub

        Public Function HandleResponseRequiredIssue(ByVal IssueKey As String, Optional ByVal ResetResponseValue() As String = Nothing, Optional ByVal RemoveResponseValue() As String = Nothing) As Boolean
            Dim Issue As IssueBase

            ' Nothing when the key is absent. The Contains check below runs first, so Responded is
            ' never read on Nothing.
            Issue = Me(IssueKey)

            ' Default answers: "no" resets the issue so it can be answered again, and "yes"
            ' removes it.
            If ResetResponseValue Is Nothing Then ResetResponseValue = {"no"}
            If RemoveResponseValue Is Nothing Then RemoveResponseValue = {"yes"}

            If Me.Contains(IssueKey) AndAlso Issue.Responded Then
                ' The lowercased answer is checked against the reset values first, so a value in
                ' both lists resets. The lists must hold lowercase values to match.
                If Utilities.StringInArr(Issue.Responses.SelectedResponse.Value.ToLower, ResetResponseValue) Then
                    ' re-set the response value. so that it can be taken again
                    Issue.Responses.ResetResponded()
                ElseIf Utilities.StringInArr(Issue.Responses.SelectedResponse.Value.ToLower, RemoveResponseValue) Then
                    Me.Remove(IssueKey)
                End If
            Else
                Return False
            End If
            ' True whenever an answer was given, even if it matched neither list and the issue
            ' stays untouched.
            Return True
        End Function

        Public Function HandleResponseRequiredIssue(ByVal IssueKey As String, ByRef UserResponseValue As String, Optional ByVal ResetResponseValue() As String = Nothing, Optional ByVal RemoveResponseValue() As String = Nothing) As Boolean
            Dim Issue As IssueBase

            Issue = Me(IssueKey)

            If ResetResponseValue Is Nothing Then ResetResponseValue = {"no"}
            If RemoveResponseValue Is Nothing Then RemoveResponseValue = {"yes"}

            If Me.Contains(IssueKey) AndAlso Issue.Responded Then
                ' Passed back with its original case, before the lowercase comparison.
                UserResponseValue = Issue.Responses.SelectedResponse.Value
                If Utilities.StringInArr(Issue.Responses.SelectedResponse.Value.ToLower, ResetResponseValue) Then
                    ' re-set the response value. so that it can be taken again
                    Issue.Responses.ResetResponded()
                ElseIf Utilities.StringInArr(Issue.Responses.SelectedResponse.Value.ToLower, RemoveResponseValue) Then
                    Me.Remove(IssueKey)
                End If
            Else
                ' Empty when the issue is absent or has no answer yet.
                UserResponseValue = ""
                Return False
            End If
            Return True
        End Function

#End Region

    End Class
    <Serializable()> Public Class ValidationFriendlyMessage
        Private _ValidationTypeName As String
        Private _ValidationType As Type

        Sub New(ByVal ValidationTypeName As String, ByVal ValidationType As Type)
            _ValidationTypeName = ValidationTypeName
            _ValidationType = ValidationType
        End Sub

        Public ReadOnly Property ValidationTypeName() As String
            Get
                Return _ValidationTypeName
            End Get
        End Property

        Public ReadOnly Property ValidationType() As Type
            Get
                Return _ValidationType
            End Get
        End Property
    End Class
    <Serializable()> Public Class ValidationFriendlyMessages
        Private Const C_RESOURCE_NAMESPACE As String = "Milerel.Validation.FriendlyMessages.FriendlyMessages"
        Private Const C_RESOURCE_ASSEMBLY_NAME As String = "Milerel.Validation.FriendlyMessages.dll"
        Private _Asm As Reflection.Assembly
        Private _ValidationTypeName As String

        Public Sub New(ByVal ValidationTypeName As String)
            _ValidationTypeName = ValidationTypeName
            Initialize()
        End Sub

        Protected Sub Initialize()
            Dim FriendlyMessageGeneratedDLLFileName As String
            FriendlyMessageGeneratedDLLFileName = GetFriendlyMessageGeneratedDLLFileName()
            If _Asm Is Nothing Then
                _Asm = LoadResourceAssembly(FriendlyMessageGeneratedDLLFileName)
            End If
        End Sub

        Protected Function GetFriendlyMessageGeneratedDLLFileName() As String
            ' The resource library is looked for only in the application's base directory.
            Return System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, C_RESOURCE_ASSEMBLY_NAME)
        End Function

        Protected Function LoadResourceAssembly(ByVal AssemblyFileName As String) As Reflection.Assembly
            Dim Asm As Reflection.Assembly = Nothing
            ' A missing file leaves _Asm as Nothing, and every friendly message is then empty.
            If IO.File.Exists(AssemblyFileName) Then
                Asm = Reflection.Assembly.LoadFile(AssemblyFileName)
            End If
            Return Asm
        End Function

        Public Function GetFriendlyValidationMessage() As String
            Dim ResourceManager As System.Resources.ResourceManager
            Dim ResourceText As String

            If Not _Asm Is Nothing Then
                ' A new ResourceManager is built on each call.
                ResourceManager = GetResourceManager(C_RESOURCE_NAMESPACE, _Asm)
                ResourceText = ResourceManager.GetString(_ValidationTypeName)
                ' GetString returns Nothing for an unknown name, so callers always get a string
                ' and never Nothing.
                If String.IsNullOrEmpty(ResourceText) Then
                    ResourceText = String.Empty
                End If
            Else
                ResourceText = String.Empty
            End If

            Return ResourceText
        End Function


        Protected Function GetResourceManager(ByVal ResourceNamespace As String, ByVal AssemblyReference As Reflection.Assembly) As System.Resources.ResourceManager
            'Modify the line below to match the Namespace you chose
            Return New System.Resources.ResourceManager(ResourceNamespace, AssemblyReference)
        End Function

    End Class
#End Region

End Namespace
