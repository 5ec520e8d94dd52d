' Holds a typed, bindable list of SubscriptionIssueAdvertisingAdPagesView items on top of
' BusinessObjectCollection, describing rows of the SUB_ISSUE_ADV_AD_PAGES_VW database view.
' InitializeClass sets the list's name, namespace and the interface and concrete types for list
' and item, and InitializeSchema then builds the column schema from the list type it recorded.
' Fill with eight key values rebuilds the shared Filter and hands off to the base Fill. Find and
' FindAll search the list returned by Expand(). The indexer, Add, Remove and Expand overloads wrap
' base members and cast their results to this list's own types.
Option Explicit On


Imports Milerel.API
Imports Milerel.API.Core
Imports System.ComponentModel
Imports Milerel.Logging
Imports System.Linq


Namespace SubscriptionInfo
    ''' <summary>
    ''' The attributes make the class serializable and let data-binding tools treat it both as a
    ''' bindable object and as a list source.
    ''' </summary>
    <System.Serializable(), _
     System.ComponentModel.Description("SubscriptionIssueAdvertisingAdPagesViewList"), _
    System.ComponentModel.Bindable(True), _
    ComponentModel.ListBindable(True)> _
Public Class SubscriptionIssueAdvertisingAdPagesViewList
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' Shared by every instance; all entry and exit tracing in this class goes through it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"
        ''' <summary>
        ''' Has an empty body, so only the base class's parameterless constructor runs.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit identifiers to the base collection
        ''' unchanged.
        ''' </summary>
        Public Sub New( _
               ByVal UserId As String, _
               ByVal OrgId As String, _
               ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Gives the base a name and a parent business object; a non-empty name here is kept by
        ''' InitializeClass.
        ''' </summary>
        Public Sub New( _
               ByVal Name As String, _
               ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor, which forwards the serialized state to the base so a
        ''' [Serializable] list can be rebuilt.
        ''' </summary>
        Public Sub New( _
               ByVal info As System.Runtime.Serialization.SerializationInfo, _
               ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

        ''' <summary>
        ''' Sets the class-level type information that InitializeSchema and the typed wrappers below
        ''' depend on.
        ''' </summary>
        Protected Overrides Sub InitializeClass()

            _logger.Debug("Entering InitializeClass()")
            ' The default name is applied only when none was given, so a name passed through the
            ' (Name, ParentObject) constructor survives.
            If Name.Length = 0 Then Name = "SubscriptionIssueAdvertisingAdPagesViewList"
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.SubscriptionInfo
            _List = GetType(SubscriptionIssueAdvertisingAdPagesViewList)
            ' Each interface type is mapped to the concrete API type the application registers for
            ' it, once for the list and once for the item.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(SubscriptionIssueAdvertisingAdPagesView)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")

        End Sub

        ''' <summary>
        ''' Shadows the base indexer with a typed one that returns Nothing for an out-of-range index
        ''' instead of throwing: with Count = 3, indexes 0 to 2 return items while -1 and 3 both
        ''' return Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As SubscriptionIssueAdvertisingAdPagesView
            Get
                If (nIndex >= 0) And (nIndex < Count) Then
                    ' CType throws if the stored element is not a
                    ' SubscriptionIssueAdvertisingAdPagesView.
                    Return CType(MyBase.Item(nIndex), SubscriptionIssueAdvertisingAdPagesView)
                Else
                    Return Nothing
                End If
            End Get
        End Property


        ''' <summary>
        ''' Returns the first element of the expanded list that satisfies Match, or Nothing when
        ''' none does.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of SubscriptionIssueAdvertisingAdPagesView)) As SubscriptionIssueAdvertisingAdPagesView

            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of SubscriptionIssueAdvertisingAdPagesView))")
            ' A missing predicate is rejected before Expand() is called, so no expansion work
            ' happens for a bad call.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")


            ' The search runs over whatever list Expand() returns, not over the indexer of this
            ' instance.
            Dim itemList As SubscriptionIssueAdvertisingAdPagesViewList = Expand()
            ' DirectCast throws InvalidCastException on any element that is not the view type;
            ' FirstOrDefault stops at the first match.
            Return (From obj As BusinessObject In itemList
                Select result = DirectCast(obj, SubscriptionIssueAdvertisingAdPagesView)
                Where Match(result)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Like Find, but collects every match in the expanded list's order into a new List; when
        ''' nothing matches, that list is empty rather than Nothing.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of SubscriptionIssueAdvertisingAdPagesView)) As List(Of SubscriptionIssueAdvertisingAdPagesView)

            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of SubscriptionIssueAdvertisingAdPagesView))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")


            Dim itemList As SubscriptionIssueAdvertisingAdPagesViewList = Expand()
            Return (From obj As BusinessObject In itemList
                Select result = DirectCast(obj, SubscriptionIssueAdvertisingAdPagesView)
                Where Match(result)).ToList()
        End Function

        ''' <summary>
        ''' The three Expand overloads add no logic of their own; each forwards to the base Expand
        ''' and casts the result to this list type, throwing if the base returns a different type.
        ''' </summary>
        Public Overloads Function Expand() As SubscriptionIssueAdvertisingAdPagesViewList
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), SubscriptionIssueAdvertisingAdPagesViewList)
        End Function


        Public Overloads Function Expand(ByVal newFilter As Filter) As SubscriptionIssueAdvertisingAdPagesViewList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            ' The filter argument is passed straight through; how it is applied is up to the base
            ' Expand.
            Return CType(MyBase.Expand(newFilter), SubscriptionIssueAdvertisingAdPagesViewList)
        End Function


        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As SubscriptionIssueAdvertisingAdPagesViewList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is forwarded as given; its effect is defined by the base Expand.
            Return CType(MyBase.Expand(newFilter, append), SubscriptionIssueAdvertisingAdPagesViewList)
        End Function

        ''' <param name="OrganizationId">Format: Char(8)  Type: String</param>
        ''' <param name="OrganizationUnitId">Format: Char(8)  Type: String</param>
        ''' <param name="MediaCode">Format: Char(5)  Type: String</param>
        ''' <param name="ProductId">Type: Long</param>
        ''' <param name="IssueSeq">Type: Long</param>
        ''' <param name="SupplementSeq">Type: Long</param>
        Public Overridable Overloads Sub Fill( _
                             ByVal OrganizationId As String, _
                             ByVal OrganizationUnitId As String, _
                             ByVal MediaCode As String, _
                             ByVal ProductId As Long, _
                             ByVal IssueSeq As Long, _
                             ByVal SupplementSeq As Long, _
                             ByVal ClassifiedAdPages As Decimal, _
                             ByVal DisplayAdPages As Decimal)

            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal MediaCode As String,ByVal ProductId As Long,ByVal IssueSeq As Long,ByVal SupplementSeq As Long,ByVal ClassifiedAdPages As Decimal,ByVal DisplayAdPages As Decimal)")
            ' Resetting first stops criteria from an earlier Fill call from piling up. Each
            ' argument, including the two Decimal page counts, then becomes a filter entry named
            ' after the matching schema property, added in key-position order 1 to 8.
            Filter.Reset()
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Filter.Add("MediaCode", MediaCode)
            Filter.Add("ProductId", ProductId)
            Filter.Add("IssueSeq", IssueSeq)

            Filter.Add("SupplementSeq", SupplementSeq)

            Filter.Add("ClassifiedAdPages", ClassifiedAdPages)

            Filter.Add("DisplayAdPages", DisplayAdPages)


            ' The parameterless base Fill loads rows using the Filter just built, so Reset and the
            ' Add calls must come first.
            Fill()
        End Sub


#Region "Business Object Methods"
        ''' <summary>
        ''' Returns Count - 1 after the base Add. If the base appends, a list of 4 items grows to 5
        ''' and the result is 4, the new item's index.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As SubscriptionInfo.SubscriptionIssueAdvertisingAdPagesView) As Integer

            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As SubscriptionInfo.SubscriptionIssueAdvertisingAdPagesView)")
            MyBase.Add(Item)
            Return Count - 1
        End Function
#End Region

#Region "Business Object Methods"


        ''' <summary>
        ''' Lets the base create and add a new item, then casts it to the view type. CType throws if
        ''' the base produces another type.
        ''' </summary>
        Public Overridable Overloads Function Add() As SubscriptionIssueAdvertisingAdPagesView
            _logger.Debug(BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), SubscriptionIssueAdvertisingAdPagesView)
        End Function

#End Region
#Region "Business Object Methods"


        ''' <summary>
        ''' Delegates removal to the base collection without any extra checks.
        ''' </summary>
        Public Overridable Sub Remove(ByVal Item As SubscriptionInfo.SubscriptionIssueAdvertisingAdPagesView)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As SubscriptionInfo.SubscriptionIssueAdvertisingAdPagesView)")
            MyBase.Remove(Item)
        End Sub

#End Region

        ''' <summary>
        ''' Builds the single schema for this list and registers it. The optional arguments override
        ''' the schema name and item caption, and Nothing or an empty string falls back to the
        ''' defaults. The default name reads _List, so InitializeClass must already have run.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            Dim s As Schema
            _logger.Debug("Entering InitializeSchema")
            s = New Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                s.Name = strFullName
            Else
                s.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                s.ItemCaption = strItemCaption
            Else
                s.ItemCaption = "Subscription Issue Advertising Ad Pages View"
            End If
            ' DatabaseObjectType marks the source as a database view rather than a table.
            s.TableName = "SUB_ISSUE_ADV_AD_PAGES_VW"
            s.UsePrimarySearchGroup = True
            s.DatabaseObjectType = DatabaseObjectTypeEnum.View
            ' All eight properties carry a KeyPosition from 1 to 8, but they are added in a
            ' different order from their key order. The key order is OrganizationId 1,
            ' OrganizationUnitId 2, MediaCode 3, ProductId 4, IssueSeq 5, SupplementSeq 6,
            ' ClassifiedAdPages 7 and DisplayAdPages 8, which is the same as Fill's argument
            ' order.
            s.Add(New DecimalValuePropertyInfo() With { _
                                  .Name = "ClassifiedAdPages", _
                                  .ColumnName = "CLASSIFIED_AD_PAGES", _
                                  .Type = GetType(Decimal), _
                                  .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                                  .Caption = "Classified Ad Pages", _
                                  .IsValueType = True, _
                                  .KeyPosition = 7, _
                                  .IsNumberGeneratedUpfront = False, _
                                  .Unicode = False, _
                                  .TypeRef = "decimal", _
                                  .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
                                  })
            s.Add(New DecimalValuePropertyInfo() With { _
                                  .Name = "DisplayAdPages", _
                                  .ColumnName = "DISPLAY_AD_PAGES", _
                                  .Type = GetType(Decimal), _
                                  .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                                  .Caption = "Display Ad Pages", _
                                  .IsValueType = True, _
                                  .KeyPosition = 8, _
                                  .IsNumberGeneratedUpfront = False, _
                                  .Unicode = False, _
                                  .TypeRef = "decimal", _
                                  .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
                                  })
            ' The three NUMERIC_ID properties share a range of twelve nines on each side, from
            ' -999999999999 to 999999999999.
            s.Add(New LongValuePropertyInfo() With { _
                                  .Name = "IssueSeq", _
                                  .ColumnName = "ISSUE_SEQ", _
                                  .Type = GetType(Long), _
                                  .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                                  .Caption = "Issue Seq", _
                                  .IsValueType = True, _
                                  .KeyPosition = 5, _
                                  .IsNumberGeneratedUpfront = False, _
                                  .Unicode = False, _
                                  .TypeRef = "NUMERIC_ID", _
                                  .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                                  .MinValue = -999999999999, _
                                  .MaxValue = 999999999999 _
                                  })
            ' Only key positions 1 to 4 are marked IsRequired. The two ORG strings allow up to 8
            ' characters, matching the Char(8) format in Fill's documentation.
            s.Add(New StringValuePropertyInfo() With { _
                                  .Name = "OrganizationId", _
                                  .ColumnName = "ORG_ID", _
                                  .Type = GetType(String), _
                                  .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                                  .Caption = "Organization Id", _
                                  .IsValueType = True, _
                                  .IsRequired = True, _
                                  .KeyPosition = 1, _
                                  .IsNumberGeneratedUpfront = False, _
                                  .Unicode = False, _
                                  .TypeRef = "ORG", _
                                  .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                                  .MinLength = 0, _
                                  .MaxLength = 8 _
                                  })
            s.Add(New StringValuePropertyInfo() With { _
                                  .Name = "OrganizationUnitId", _
                                  .ColumnName = "ORG_UNIT_ID", _
                                  .Type = GetType(String), _
                                  .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                                  .Caption = "Organization Unit Id", _
                                  .IsValueType = True, _
                                  .IsRequired = True, _
                                  .KeyPosition = 2, _
                                  .IsNumberGeneratedUpfront = False, _
                                  .Unicode = False, _
                                  .TypeRef = "ORG", _
                                  .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                                  .MinLength = 0, _
                                  .MaxLength = 8 _
                                  })
            s.Add(New LongValuePropertyInfo() With { _
                                  .Name = "ProductId", _
                                  .ColumnName = "PRODUCT_ID", _
                                  .Type = GetType(Long), _
                                  .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                                  .Caption = "Product Id", _
                                  .IsValueType = True, _
                                  .IsRequired = True, _
                                  .KeyPosition = 4, _
                                  .IsNumberGeneratedUpfront = False, _
                                  .Unicode = False, _
                                  .TypeRef = "NUMERIC_ID", _
                                  .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                                  .MinValue = -999999999999, _
                                  .MaxValue = 999999999999 _
                                  })
            s.Add(New LongValuePropertyInfo() With { _
                                  .Name = "SupplementSeq", _
                                  .ColumnName = "SUPPLEMENT_SEQ", _
                                  .Type = GetType(Long), _
                                  .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value, _
                                  .Caption = "Supplement Seq", _
                                  .IsValueType = True, _
                                  .KeyPosition = 6, _
                                  .IsNumberGeneratedUpfront = False, _
                                  .Unicode = False, _
                                  .TypeRef = "NUMERIC_ID", _
                                  .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public, _
                                  .MinValue = -999999999999, _
                                  .MaxValue = 999999999999 _
                                  })
            ' MediaCode is a code property whose values come from the AppCodeLookup. It is built
            ' as a variable rather than inline so that lookup parameters can be attached before it
            ' is added.
            Dim mediaCodeInfo As New CodePropertyInfo() With { _
                                  .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.AppCodeLookup, _
                                  .LookupName = "AppCodeLookup", _
                                  .Name = "MediaCode", _
                                  .ColumnName = "MEDIA_CODE", _
                                  .Type = GetType(String), _
                                  .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code, _
                                  .Caption = "Media Code", _
                                  .IsValueType = True, _
                                  .IsRequired = True, _
                                  .KeyPosition = 3, _
                                  .Unicode = False, _
                                  .TypeRef = "CODE_CODE", _
                                  .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public _
                                  }
            ' The Subsystem "SUB" and Type "MEDIA" parameters narrow the lookup to one group of
            ' codes.
            mediaCodeInfo.Parameters.Add(New CodeParameter("Subsystem", "SUB", False))
            mediaCodeInfo.Parameters.Add(New CodeParameter("Type", "MEDIA", False))
            s.Add(mediaCodeInfo)
            ' The schema becomes visible to the collection only once it is added to Schemas, after
            ' all its properties are in place.
            Schemas.Add(s)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

#Region "Property Descriptors"

        ''' <summary>
        ''' Shared method that returns the item type's property descriptors for binding. It resolves
        ''' the concrete item type and looks for a public static PropertyDescriptors method,
        ''' including inherited ones because of FlattenHierarchy.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim colPropertyDescriptors As Global.System.ComponentModel.PropertyDescriptorCollection
            Dim objAPIType As Type
            Dim mi As Reflection.MethodInfo

            objAPIType = App.GetAPITypeForInterface(GetType(SubscriptionIssueAdvertisingAdPagesView))
            mi = objAPIType.GetMethod("PropertyDescriptors", Global.System.Reflection.BindingFlags.FlattenHierarchy Or Global.System.Reflection.BindingFlags.Static Or Global.System.Reflection.BindingFlags.Public)
            ' When no such method exists, the standard TypeDescriptor properties of the concrete
            ' type are returned instead.
            If mi Is Nothing Then Return Global.System.ComponentModel.TypeDescriptor.GetProperties(objAPIType)
            ' Invoke gets Nothing as target and arguments because the method found is static and
            ' takes no parameters.
            colPropertyDescriptors = CType(mi.Invoke(Nothing, Nothing), Global.System.ComponentModel.PropertyDescriptorCollection)

            Return colPropertyDescriptors

        End Function

#End Region

    End Class
End Namespace
