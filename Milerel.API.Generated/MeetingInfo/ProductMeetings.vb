' Wraps a collection of ProductMeeting objects over the BusinessObjectCollection base, adding
' casts so callers get ProductMeeting and ProductMeetings instead of the base types.
' InitializeClass records the list and item types that the base works with, and each constructor
' passes its arguments straight to the base. Lookups go through Expand, whose result is cast back
' to ProductMeetings and then filtered with a caller's predicate. Fill(ProductId) resets the
' shared Filter before calling the base Fill, so any criteria set earlier are dropped.
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace MeetingInfo
    <Serializable()>
    <System.ComponentModel.Description("ProductMeetings")>
    <System.ComponentModel.Bindable(True)>
    <System.ComponentModel.ListBindable(True)>
    Partial Public Class ProductMeetings
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance, and each public member logs its entry at debug
        ''' level.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(Name As String, ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets the collection's Name, namespace and list and item types; an empty Name falls back
        ''' to "ProductMeetings".
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            If Name.Length = 0 Then Name = "ProductMeetings"
            MilerelNamespace = NamespaceEnum.MeetingInfo
            _List = GetType(ProductMeetings)
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(ProductMeeting)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        ''' An out-of-range index returns Nothing instead of throwing: with Count 3, index 3 or -1
        ''' gives Nothing, and index 2 gives the last item.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(nIndex As Integer) As ProductMeeting
            Get
                If nIndex >= 0 And nIndex < Count Then
                    Return DirectCast(MyBase.Item(nIndex), ProductMeeting)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Match is checked before any expansion. The expanded collection is searched with each
        ''' element cast to ProductMeeting, and the first match is returned, or Nothing when none
        ''' match. An element that is not a ProductMeeting makes DirectCast throw
        ''' InvalidCastException.
        ''' </summary>
        Public Overloads Function Find(Match As Predicate(Of ProductMeeting)) As ProductMeeting
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductMeeting))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            Return Expand().Select(Of ProductMeeting)(Function(obj As BusinessObject)
                                                          Return DirectCast(obj, ProductMeeting)
                                                      End Function).Where(Function(bo As ProductMeeting) Match(bo)).FirstOrDefault
        End Function

        ''' <summary>
        ''' Runs the same pipeline as Find but collects every match into a new List, which is empty
        ''' when nothing matches.
        ''' </summary>
        Public Overloads Function FindAll(Match As Predicate(Of ProductMeeting)) As List(Of ProductMeeting)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductMeeting))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            Return Expand().Select(Of ProductMeeting)(Function(obj As BusinessObject)
                                                          Return DirectCast(obj, ProductMeeting)
                                                      End Function).Where(Function(bo As ProductMeeting) Match(bo)).ToList
        End Function
        ''' <summary>
        ''' Each Expand overload only casts the base result to ProductMeetings, so Find and FindAll
        ''' can treat it as a typed sequence.
        ''' </summary>
        Public Overloads Function Expand() As ProductMeetings
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand, ProductMeetings)
        End Function

        Public Overloads Function Expand(newFilter As Filter) As ProductMeetings
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), ProductMeetings)
        End Function

        Public Overloads Function Expand(newFilter As Filter, append As Boolean) As ProductMeetings
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), ProductMeetings)
        End Function

        ''' <summary>
        ''' Reset drops earlier filter criteria so only the product id applies; for example,
        ''' ProductId 42 is added as the string "42" before the parameterless Fill runs.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ProductId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal ProductId As Long)")
            Filter.Reset()
            Filter.Add("ProductId", CStr(ProductId))
            Fill()
        End Sub
        ''' <summary>
        ''' Returns Count - 1 after the base Add, the last position; with 3 items before the call it
        ''' returns 3.
        ''' </summary>
        Public Overridable Overloads Function Add(Item As MeetingInfo.ProductMeeting) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As MeetingInfo.ProductMeeting)")
            MyBase.Add(DirectCast(Item, BusinessObject))
            Return Count - 1
        End Function
        ''' <summary>
        ''' The base Add creates the new item, and its result is cast to ProductMeeting.
        ''' </summary>
        Public Overridable Overloads Function Add() As ProductMeeting
            _logger.Debug(BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), ProductMeeting)
        End Function

        Public Overridable Overloads Sub Remove(Item As ProductMeeting)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As MeetingInfo.ProductMeeting)")
            MyBase.Remove(DirectCast(Item, BusinessObject))
        End Sub
    End Class
End Namespace
