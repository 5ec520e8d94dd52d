' Provides a typed collection of AdvertisementText business objects over the
' ADV_ADVERTISEMENT_TEXT table, built on BusinessObjectCollection. InitializeClass records the
' list and item interface types and resolves their concrete API types through [Global].App.
' InitializeSchema describes the nine columns, the key and the value limits for the base class.
' Fill(AdvertisementId) rewrites the shared Filter and then loads. Find, FindAll, Expand, Add,
' Remove and the indexer wrap base members and cast their results to AdvertisementText or
' AdvertisementTextList.
Imports System
Imports System.Linq
Imports System.Collections.Generic
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations
Imports TIMSS.Shared.Interfaces.Server.ServiceInterfaces
Imports Contract = Milerel.Contract
Imports TIMSS
Imports TIMSS.Shared
Imports TIMSS.Shared.Interfaces.Shared
Imports TIMSS.Shared.Interfaces.ClientProxy
Imports TIMSS.Shared.Interfaces.Server
Imports System.Runtime.Serialization
Imports System.Reflection

Namespace AdvertisingInfo

    ''' <summary>
    ''' The serialization constructor below goes with this attribute, so the list can be rebuilt
    ''' from SerializationInfo as well as built through the other constructors.
    ''' </summary>
    <Serializable()> 
    <Description("AdvertisementTextList")> 
    <Bindable(true), ListBindable(true)> 
    Public Class AdvertisementTextList
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' One logger is shared by all instances and is used only for entry, exit and execution
        ''' debug traces.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The user, organization and organization unit ids are passed to the base unchanged; this
        ''' class keeps none of them itself.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Passes a name and a parent object to the base. If the resulting Name is nonempty,
        ''' InitializeClass keeps it instead of the default.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor that defers entirely to the base.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' An empty Name falls back to "AdvertisementTextList", and any nonempty name is left
            ' as it is.
            If Me.Name.Length = 0 Then
                Me.Name = "AdvertisementTextList"
            End If

            Me.MilerelNamespace = 30
            ' InitializeSchema reads _List.FullName when no schema name is given, so _List has to
            ' be set before the schema is built.
            _List = GetType(AdvertisementTextList)
            ' Each interface type is mapped to whatever concrete API type [Global].App registers
            ' for it. The interface is kept in _List or _Item and the mapped type in _ListType or
            ' _ItemType.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(AdvertisingInfo.AdvertisementText)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub


        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As AdvertisingInfo.AdvertisementText
            Get
                ' An out-of-range index returns Nothing instead of throwing. With 3 items, indexes
                ' 0 to 2 return items, and -1 or 3 return Nothing.
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    Return DirectCast(MyBase.Item(nIndex), AdvertisingInfo.AdvertisementText)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns the first element that satisfies Match, or Nothing when none does. A null
        ''' predicate raises ArgumentNullException before any expansion happens.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of AdvertisingInfo.AdvertisementText)) As AdvertisingInfo.AdvertisementText
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of AdvertisementText))")


            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' The predicate runs over the collection that Expand returns, not directly over Me.
            ' Whatever Expand does with the current filter therefore applies before matching.
            Dim col As AdvertisementTextList = Me.Expand()

            ' Elements are tested in collection order, and FirstOrDefault stops at the first
            ' match. Each element is cast, so a non-AdvertisementText element would raise
            ' InvalidCastException.
            Return (From obj As BusinessObject In col Where Match(DirectCast(obj, AdvertisementText)) Select DirectCast(obj, AdvertisementText)).FirstOrDefault()

        End Function


        ''' <summary>
        ''' Returns a new List holding every match in collection order. The list is empty, not
        ''' Nothing, when nothing matches, and a null predicate throws ArgumentNullException.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of AdvertisingInfo.AdvertisementText)) As List(Of AdvertisingInfo.AdvertisementText)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of AdvertisementText))")


            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim col As AdvertisementTextList = Me.Expand()

            Return (From obj As BusinessObject In col Where Match(DirectCast(obj, AdvertisementText)) Select DirectCast(obj, AdvertisementText)).ToList()

        End Function


        ''' <summary>
        ''' All three Expand overloads delegate to the base and DirectCast the result. An
        ''' InvalidCastException follows if the base returns anything other than an
        ''' AdvertisementTextList.
        ''' </summary>
        Public Overloads Function Expand() As AdvertisementTextList
            _logger.Debug(BusinessContext, "Executing Expand()")

            Return DirectCast(MyBase.Expand(),AdvertisementTextList)
        End Function


        Public Overloads Function Expand(ByVal newFilter As Filter) As AdvertisementTextList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

            Return DirectCast(MyBase.Expand(newFilter),AdvertisementTextList)
        End Function


        ''' <summary>
        ''' The append flag is handed to the base unchanged; this class gives it no meaning of its
        ''' own.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As AdvertisementTextList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            Return DirectCast(MyBase.Expand(newFilter, append),AdvertisementTextList)
        End Function


        ''' <summary>
        ''' Replaces the collection's filter with a single AdvertisementId condition, then runs the
        ''' parameterless Fill. Any conditions a caller set earlier are lost. For example, Fill(42)
        ''' leaves only AdvertisementId = 42 in Me.Filter.
        ''' </summary>
        Public Overloads Overridable Sub Fill(ByVal AdvertisementId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal AdvertisementId As Long)")

            ' Without this Reset, earlier filter entries would stay and be combined with the new
            ' AdvertisementId condition.
            Me.Filter.Reset()
            Me.Filter.Add("AdvertisementId", AdvertisementId)

            Me.Fill()
        End Sub


        ''' <summary>
        ''' Returns Count - 1 after the add, which is the item's index when the base appends it at
        ''' the end. Adding to a list of 2 items returns 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As AdvertisingInfo.AdvertisementText) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As AdvertisingInfo.AdvertisementText)")

            MyBase.Add(Item)
            Return MyBase.Count - 1
        End Function


        ''' <summary>
        ''' The base creates and adds the new element, and the result is cast to AdvertisementText
        ''' for the caller.
        ''' </summary>
        Public Overridable Overloads Function Add() As AdvertisingInfo.AdvertisementText
            _logger.Debug(BusinessContext, "Executing Add()")

            Return DirectCast(MyBase.Add(),AdvertisementText)
        End Function

        ''' <summary>
        ''' Delegates directly to the base removal. No check is made here for whether Item belongs
        ''' to this list.
        ''' </summary>
        Public Overridable Sub Remove(ByVal Item As AdvertisingInfo.AdvertisementText)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As AdvertisingInfo.AdvertisementText)")

            MyBase.Remove(Item)
        End Sub


        ''' <summary>
        ''' Builds one Schema and adds it to Schemas. A nonempty strFullName replaces the default
        ''' name _List.FullName, and a nonempty strItemCaption replaces "Advertisement Text".
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName as String="", Optional ByVal strItemCaption as String="")
            _logger.Debug("Entering InitializeSchema")

            Dim schema As Schema = new Schema()
            if Not String.IsNullOrEmpty(strFullName) Then
                schema.Name = strFullName
            Else
                schema.Name = _List.FullName
            End If                
            if Not String.IsNullOrEmpty(strItemCaption) Then
                schema.ItemCaption = strItemCaption
            Else
                schema.ItemCaption = "Advertisement Text"
            End If
            schema.TableName = "ADV_ADVERTISEMENT_TEXT"
            schema.UsePrimarySearchGroup = True
            schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            dim _p as LongValuePropertyInfo
            
            ' AdvertisementId is the only property given a KeyPosition, so it alone forms the key.
            ' Its values are limited to plus or minus 999999999999999999, eighteen nines.
            _p = New LongValuePropertyInfo()
            With _p
                .Name = "AdvertisementId"
                .ColumnName = "ADVERTISEMENT_ID"
                .Type = GetType(long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Advertisement Id"
                .IsValueType = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = -999999999999999999
                .MaxValue = 999999999999999999
            End With 
            schema.Add(_p)
            dim _p1 as StringValuePropertyInfo
            
            ' AdvertisementText and SpecialInstructions each allow 0 to 2000 characters, and
            ' Capitalization NoChange keeps their text as entered.
            _p1 = New StringValuePropertyInfo()
            With _p1
                .Name = "AdvertisementText"
                .ColumnName = "ADVERTISEMENT_TEXT"
                .Type = GetType(string)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Advertisement Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 2000
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With 
            schema.Add(_p1)
            dim _p2 as StringValuePropertyInfo
            
            _p2 = New StringValuePropertyInfo()
            With _p2
                .Name = "SpecialInstructions"
                .ColumnName = "SPECIAL_INSTRUCTIONS"
                .Type = GetType(string)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Special Instructions"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 2000
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With 
            schema.Add(_p2)
            dim _p3 as StringValuePropertyInfo
            
            ' Comments allows at most 255 characters, a smaller limit than the two text fields
            ' above.
            _p3 = New StringValuePropertyInfo()
            With _p3
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(string)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_MEDIUM"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 255
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With 
            schema.Add(_p3)
            dim _p4 as StringValuePropertyInfo
            
            ' AddedBy and ChangedBy allow at most 20 characters each and map to the ADDOPER and
            ' MODOPER columns.
            _p4 = New StringValuePropertyInfo()
            With _p4
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(string)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With 
            schema.Add(_p4)
            dim _p5 as DateValuePropertyInfo
            
            _p5 = New DateValuePropertyInfo()
            With _p5
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(datetime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' The default is the server date with the time removed, and it is computed once,
                ' when InitializeSchema runs. A schema built one day therefore keeps that day's
                ' date as the default.
                .DefaultValue = [Global].App.ServerDateTime.Date
            End With 
            schema.Add(_p5)
            dim _p6 as StringValuePropertyInfo
            
            _p6 = New StringValuePropertyInfo()
            With _p6
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(string)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With 
            schema.Add(_p6)
            dim _p7 as DateValuePropertyInfo
            
            ' Unlike AddedOn, ChangedOn is given no DefaultValue.
            _p7 = New DateValuePropertyInfo()
            With _p7
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(datetime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With 
            schema.Add(_p7)
            dim _p8 as LongValuePropertyInfo
            
            ' ConcurrencyId defaults to 0 and is limited to the range 0 through 999999999999.
            _p8 = New LongValuePropertyInfo()
            With _p8
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999999999
            End With 
            schema.Add(_p8)

            Me.Schemas.Add(schema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Resolves the concrete type mapped to the AdvertisementText interface and invokes its
        ''' public static PropertyDescriptors method. FlattenHierarchy lets a static method declared
        ''' on a base type count as well.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim type As Type = [Global].App.GetAPITypeForInterface(GetType(AdvertisementText))
            Dim method = type.GetMethod("PropertyDescriptors", bindingAttr:=BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
            ' When the mapped type has no such method, the descriptors come from
            ' TypeDescriptor.GetProperties on that type instead.
            If method Is Nothing Then Return TypeDescriptor.GetProperties(type)
            Return DirectCast(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End Function


    End Class
End Namespace
