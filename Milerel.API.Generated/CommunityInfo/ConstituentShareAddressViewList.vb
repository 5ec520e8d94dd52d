' Wraps the database view CONSTITUENT_SHARE_ADDRESS_VW as a typed, bindable collection of
' ConstituentShareAddressView items built on BusinessObjectCollection. InitializeClass sets the
' list name, namespace and the list and item types, and InitializeSchema then describes nine view
' columns, four of which form a composite key in positions 1 to 4. Fill resets the shared Filter,
' loads it with those four key values and calls the base Fill. Find and FindAll go through Expand,
' cast each element to the item type and apply the caller's predicate. The typed indexer, Add and
' Remove overloads give callers the item type without casting.
Imports System
Imports System.ComponentModel

Imports System.Collections.Generic

Imports Milerel.API.Core

Namespace CommunityInfo

    ''' <summary>
    ''' Serializable pairs with the serialization constructor below, and Bindable/ListBindable let
    ''' UI data binding treat the instance as a list source.
    ''' </summary>
    <Global.System.Serializable(),
    DescriptionAttribute("ConstituentShareAddressViewList"),
    Bindable(True),
    ListBindable(True)>
    Public Class ConstituentShareAddressViewList
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' Shared by every instance; used only for Debug tracing of entry, exit and which overload
        ''' ran.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region "Constructors"

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the three ids unchanged to the base constructor; no state of its own is set here.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Forwards the name and owning object to the base, so a name given here is already set
        ''' when InitializeClass checks Name.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        'Serialization constructor.
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' The base restores all state from info; any field added to this class would also need
            ' restoring here.
            MyBase.New(info, context)

        End Sub

        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' This doesn't belong on ViewProperties, because some derived lists may not be Masters, and
            ' would report the wrong name.
            If Name.Length = 0 Then
                ' Only an empty name is replaced, so a name supplied through the (Name,
                ' ParentObject) constructor is kept.
                Name = "ConstituentShareAddressViewList"
            End If


            ' Set the MilerelNamespace for all classes using this List
            Me.MilerelNamespace = Global.TIMSS.Enumerations.NamespaceEnum.CommunityInfo

            ' Set the list type and item type 
            Me._List = GetType(ConstituentShareAddressViewList)
            ' Reads _List, so _List must be assigned on the line before; the resolved API type may
            ' differ from _List itself. The same order holds for _Item and _ItemType below.
            Me._ListType = [Global].App.GetAPITypeForInterface(_List)
            Me._Item = GetType(ConstituentShareAddressView)
            Me._ItemType = [Global].App.GetAPITypeForInterface(_Item)


            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

        ''' <summary>
        ''' Out-of-range indexes return Nothing instead of throwing; with Count = 3, indexes 3 and
        ''' -1 both give Nothing and index 2 gives the last item. And (not AndAlso) evaluates both
        ''' comparisons, which is harmless here.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As ConstituentShareAddressView
            Get
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return CType(MyBase.Item(nIndex), ConstituentShareAddressView)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public Function Find(ByVal Match As System.Predicate(Of ConstituentShareAddressView)) As ConstituentShareAddressView
            ' Find goes through Expand() on every call, so per Expand's summary the search runs
            ' over what filling from the current filter produces.
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ConstituentShareAddressView))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' The query is lazy: the predicate runs item by item and stops at the first match, and
            ' FirstOrDefault gives Nothing when none match. A non-ConstituentShareAddressView
            ' element would make CType throw.
            Return Expand().Select(Function(obj) CType(obj, ConstituentShareAddressView)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        Public Function FindAll(ByVal Match As System.Predicate(Of ConstituentShareAddressView)) As List(Of ConstituentShareAddressView)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ConstituentShareAddressView))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Returns a new List, empty when nothing matches; adding to or removing from it does
            ' not change this collection.
            Return Expand().Select(Function(obj) CType(obj, ConstituentShareAddressView)).Where(Function(obj) Match(obj)).ToList()
        End Function



        ''' <summary>
        ''' DataPortal select is driven off the filter. Setup the filter and call fill.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Function Expand() As ConstituentShareAddressViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' The base result is handed back as this list type so callers get typed items.
            Return MyBase.Expand()
        End Function


        ''' <summary>
        ''' DataPortal select is driven off the filter. Setup the filter (after a reset) then call fill.
        ''' </summary>
        ''' <param name="newFilter"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads Function Expand(ByVal newFilter As Filter) As ConstituentShareAddressViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function


        ''' <summary>
        ''' DataPortal select is driven off the filter. Setup the filter (either refresh with or append to current filter values) then call fill.
        ''' </summary>
        ''' <param name="newFilter"></param>
        ''' <param name="append"></param>
        ''' <remarks></remarks>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ConstituentShareAddressViewList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' append chooses between adding newFilter's values to the current ones (True) and
            ' refreshing with them (False).
            Return MyBase.Expand(newFilter, append)
        End Function

        Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal ConstituentId As String, ByVal ConstituentSubCustomerId As Integer)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal ConstituentId As String,ByVal ConstituentSubCustomerId As Integer)")
            ' Reset must come first, or criteria left by an earlier Fill or Expand would be
            ' combined with the four keys below.
            Filter.Reset()
            Filter.Add("MasterCustomerId", MasterCustomerId)
            ' Integer keys are stored as text, e.g. SubCustomerId 0 becomes "0"; the four names
            ' match the key properties declared in InitializeSchema.
            Filter.Add("SubCustomerId", CStr(SubCustomerId))
            Filter.Add("ConstituentId", ConstituentId)
            Filter.Add("ConstituentSubCustomerId", CStr(ConstituentSubCustomerId))
            Fill()
        End Sub

        Public Overridable Overloads Function Add(ByVal Item As ConstituentShareAddressView) As Integer

            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CommunityInfo.ConstituentShareAddressView)")
            ' Calls List(Of BusinessObject).Add directly, so any Add logic the base collection
            ' declares itself is skipped. The item is appended at the end.
            CType(Me, List(Of BusinessObject)).Add(Item)
            ' Index of the item just appended: on an empty list it returns 0, after two earlier
            ' items it returns 2.
            Return Me.Count - 1
        End Function

        Public Overridable Overloads Function Add() As ConstituentShareAddressView
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' The base creates and adds the new item, which is then cast to the typed item.
            Return CType(MyBase.Add(), ConstituentShareAddressView)
        End Function

        Public Overridable Overloads Sub Remove(ByVal Item As ConstituentShareAddressView)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CommunityInfo.ConstituentShareAddressView)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Instantiates and Defines list level schema information which includes the following:
        ''' - table name
        ''' - define if collection maintains a parent/child relationship
        ''' - object type (I.E. lookup/transaction/table etc
        ''' - The columns that belong to the primary key.
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            ' Builds a single Schema and registers it only at the end. Optional arguments override
            ' the name and caption, and the default name comes from _List, so InitializeClass must
            ' have run first.
            _logger.Debug("Entering InitializeSchema")
            Dim oSchema As New Schema

            'PUT ALL SCHEMA DEFINITIONS BELOW
            If Not String.IsNullOrEmpty(strFullName) Then
                ' Empty and Nothing both fall back to the list type's full name.
                oSchema.Name = strFullName
            Else
                oSchema.Name = Me._List.FullName
            End If


            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                ' Used whenever no caption is passed in.
                oSchema.ItemCaption = "Customer Share Address View"
            End If
            oSchema.TableName = "CONSTITUENT_SHARE_ADDRESS_VW"
            oSchema.UsePrimarySearchGroup = True
            ' Marked as a view, matching the TableName above.
            oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.View

            Dim oproperty As New Milerel.API.Core.StringValuePropertyInfo
            With oproperty
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                ' KeyPosition values 1 to 4 on the first four properties give the order of the
                ' composite key; columns without KeyPosition are plain values.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' The limit comes from the cached application parameter CUS/CUSTOMER_ID_LENGTH,
                ' looked up with a fresh BusinessContext each time the schema is built. CInt
                ' throws if that value is not numeric.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
                ' Values for this key are held upper case.
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            End With
            oSchema.Add(oproperty)

            Dim oproperty1 As New IntegerValuePropertyInfo
            With oproperty1
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(System.Int32)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                ' Sub ids are bounded to 0 through 999 inclusive, and the constituent sub id below
                ' uses the same range.
                .MaxValue = 999
            End With
            oSchema.Add(oproperty1)

            Dim oproperty2 As New StringValuePropertyInfo
            With oproperty2
                .Name = "ConstituentId"
                .ColumnName = "CONSTITUENT_ID"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Customer Id"
                .IsValueType = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' Same parameter lookup as MasterCustomerId, so both customer id columns always
                ' share one length limit.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New Milerel.API.Core.BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
                .Capitalization = Global.TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
            End With
            oSchema.Add(oproperty2)

            Dim oproperty3 As New IntegerValuePropertyInfo
            With oproperty3
                .Name = "ConstituentSubCustomerId"
                .ColumnName = "CONSTITUENT_SUB_CUSTOMER_ID"
                .Type = GetType(System.Int32)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                ' Shares its caption with SubCustomerId, so the two sub id columns can only be
                ' told apart by Name or ColumnName.
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .KeyPosition = 4
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999
            End With
            oSchema.Add(oproperty3)

            Dim oproperty4 As New StringValuePropertyInfo
            With oproperty4
                .Name = "ConstituentName"
                .ColumnName = "CONSTITUENT_NAME"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Customer Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' Fixed at 80 characters, unlike the id columns whose limit is read from
                ' configuration.
                .MaxLength = 80
            End With
            oSchema.Add(oproperty4)

            Dim oproperty5 As New StringValuePropertyInfo
            With oproperty5
                .Name = "Classcode"
                .ColumnName = "CLASSCODE"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Classcode"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' Classcode, Relationshiptype, Relationshipcode and Reciprocalcode all use
                ' MEDIUM_DESCRIPTION with a fixed 50-character maximum and no key position.
                .MaxLength = 50
            End With
            oSchema.Add(oproperty5)

            Dim oproperty6 As New StringValuePropertyInfo
            With oproperty6
                .Name = "Relationshiptype"
                .ColumnName = "RELATIONSHIPTYPE"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Relationshiptype"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
            End With
            oSchema.Add(oproperty6)

            Dim oproperty7 As New StringValuePropertyInfo
            With oproperty7
                .Name = "Relationshipcode"
                .ColumnName = "RELATIONSHIPCODE"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Relationshipcode"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
            End With
            oSchema.Add(oproperty7)

            Dim oproperty8 As New StringValuePropertyInfo
            With oproperty8
                .Name = "Reciprocalcode"
                .ColumnName = "RECIPROCALCODE"
                .Type = GetType(System.String)
                .PropertyType = Global.TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Reciprocalcode"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
                .AccessModifier = Global.TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 50
            End With
            oSchema.Add(oproperty8)

            ' Registered only after all nine properties are added, so the base never sees a partly
            ' built schema.
            MyBase.Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' return the custom or inbuilt propertydesciptors
        ''' </summary>
        ''' <remarks></remarks>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

            ' Resolves the type registered for the item interface, which may differ from
            ' ConstituentShareAddressView itself; descriptors are taken from that resolved type.
            Dim currentClassType As Type = [Global].App.GetAPITypeForInterface(GetType(ConstituentShareAddressView))

            ' create a method info to the "new" method shared method within this class
            Dim newMethod As System.Reflection.MethodInfo = currentClassType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)

            ' if I couldn't find the "new" method, then call the generic base object property descriptors shared method in BusinessObject

            If newMethod Is Nothing Then
                ' Used when the resolved type exposes no public shared PropertyDescriptors, even
                ' through FlattenHierarchy on its base classes; standard reflection-based
                ' descriptors are returned instead.
                Return ComponentModel.TypeDescriptor.GetProperties(currentClassType)
            Else
                ' Call the "new" shared method on this class that will determine based on customization if the dynamic property descriptors need to be returned
                Return CType(newMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If

        End Function

    End Class

End Namespace
