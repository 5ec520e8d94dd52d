' Provides a typed, bindable collection of CertificationPrerequisite records over the
' BusinessObjectCollection base, backed by the CRT_PREREQUISITE table with a five-part key.
' InitializeClass records the collection's name, namespace and list and item types.
' InitializeSchema then uses that list type to build the Schema that maps each property to its
' column, key position, lookup and limits. The remaining members are thin wrappers that log the
' call, delegate to the base collection and cast the result to the concrete types. Fill, Find and
' FindAll are the query paths: Fill narrows the base Filter by the five key values, while Find and
' FindAll test a predicate against the expanded collection in memory.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace CertificationInfo

    <Serializable()> _
    <Description("CertificationPrerequisites")> _
    <Bindable(True)> _
    <ListBindable(True)> _
    Public Class CertificationPrerequisites
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One shared logger serves every instance of the collection. BusinessContext is passed on
        ''' the per-call debug messages, but the InitializeClass and InitializeSchema messages omit
        ''' it.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()


#Region "Constructors"
        Public Sub New()
            MyBase.New()

        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This deserialization constructor passes the serialized state straight to the base class,
        ''' which the Serializable attribute above relies on.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region "InitializeClass"
        Protected Overloads Overrides Sub InitializeClass()

            _logger.Debug("Entering InitializeClass()")

            ' A name that is already set is kept, so the class name is only a fallback for an
            ' empty Name.
            If Me.Name.Length = 0 Then
                Me.Name = "CertificationPrerequisites"
            End If

            Me.MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CertificationInfo

            ' _List and _Item hold this code's own types, and _ListType and _ItemType hold
            ' whatever APP.GetAPITypeForInterface resolves for them. InitializeSchema later reads
            ' _List.FullName, so this assignment has to happen before the schema is built.
            Me._List = GetType(CertificationPrerequisites)
            Me._ListType = APP.GetAPITypeForInterface(_List)
            Me._Item = GetType(CertificationPrerequisite)
            Me._ItemType = APP.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")

        End Sub
#End Region

#Region "Index Accessor Methods"
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CertificationPrerequisite
            Get
                ' An out-of-range index returns Nothing instead of throwing. With Count = 3,
                ' indexes 0 to 2 return items, while 3 or -1 return Nothing. Callers must
                ' therefore check for Nothing.
                If (nIndex >= 0 And nIndex < Me.Count) Then
                    Return CType(MyBase.Item(nIndex), CertificationPrerequisite)
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region


        Public Function Find(ByVal Match As Predicate(Of CertificationPrerequisite)) As CertificationPrerequisite
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CertificationPrerequisite))")
            ' A null predicate is rejected before Expand runs, so no loading work is done for an
            ' invalid call.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' Select correct return type
            Return (From obj In Expand()
                    Let item = CType(obj, CertificationPrerequisite)
                    Where Match(item)
                    Select item).FirstOrDefault()
        End Function

        Public Function FindAll(ByVal Match As Predicate(Of CertificationPrerequisite)) As List(Of CertificationPrerequisite)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CertificationPrerequisite))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            ' This applies the same expand-and-cast pipeline as Find but collects every match.
            ' When nothing matches, it returns an empty List rather than Nothing.
            Return (From obj In Expand()
                    Let item = CType(obj, CertificationPrerequisite)
                    Where Match(item)
                    Select item).ToList()
        End Function

        Public Overloads Function Expand() As CertificationPrerequisites
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' Each Expand overload only narrows the base result to this collection type. The CType
            ' throws if the base returns a different collection type.
            Return CType(MyBase.Expand(), CertificationPrerequisites)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter) As CertificationPrerequisites
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), CertificationPrerequisites)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CertificationPrerequisites
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), CertificationPrerequisites)
        End Function

        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal CertificationCode As String, ByVal RequirementId As String, ByVal PrerequisiteRequirementId As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal CertificationCode As String,ByVal RequirementId As String,ByVal PrerequisiteRequirementId As String)")
            ' The filter is reset first so that conditions from an earlier Fill or Expand do not
            ' combine with these. The five values are then added in the same order as key
            ' positions 1 to 5 in the schema, and the base Fill loads the matching rows.
            Me.Filter.Reset()
            Me.Filter.Add("OrganizationId", OrganizationId)
            Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Me.Filter.Add("CertificationCode", CertificationCode)
            Me.Filter.Add("RequirementId", RequirementId)
            Me.Filter.Add("PrerequisiteRequirementId", PrerequisiteRequirementId)
            Me.Fill()
        End Sub

        Public Overridable Overloads Function Add(ByVal Item As CertificationInfo.CertificationPrerequisite) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CertificationInfo.CertificationPrerequisite)")
            ' The returned position is Count - 1 after the base Add. With two items already
            ' present it returns 2, which is the new item's index only if the base appends at the
            ' end.
            MyBase.Add(CType(Item, BusinessObject))
            'Return new position
            Return MyBase.Count - 1
        End Function

        Public Overridable Overloads Function Add() As CertificationPrerequisite
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The parameterless overload lets the base collection create the new item and returns
            ' it cast to the concrete item type.
            Return CType(MyBase.Add(), CertificationPrerequisite)
        End Function

        Public Overridable Overloads Sub Remove(ByVal Item As CertificationInfo.CertificationPrerequisite)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CertificationInfo.CertificationPrerequisite)")
            MyBase.Remove(CType(Item, BusinessObject))
        End Sub


        ''' <summary>
        ''' Initializes the object schema
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            ' A fresh Schema is built on each call and appended to Schemas at the end. An empty or
            ' null strFullName falls back to _List.FullName, and an empty or null strItemCaption
            ' falls back to the fixed caption.
            Dim sch As Schema = New Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                sch.Name = strFullName
            Else
                sch.Name = Me._List.FullName
            End If

            If Not String.IsNullOrEmpty(strItemCaption) Then
                sch.ItemCaption = strItemCaption
            Else
                sch.ItemCaption = "Certification Prerequisite"
            End If


            ' The collection reads from a database table. UsePrimarySearchGroup is switched on
            ' here.
            sch.TableName = "CRT_PREREQUISITE"
            sch.UsePrimarySearchGroup = True
            sch.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' Map Properties
            Dim pi23 As New StringValuePropertyInfo
            With pi23
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                ' KeyPositions 1 to 5 on OrganizationId, OrganizationUnitId, CertificationCode,
                ' RequirementId and PrerequisiteRequirementId make up the composite key. These are
                ' the same five fields that Fill filters on.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            sch.Add(pi23)

            Dim pi24 As New StringValuePropertyInfo
            With pi24
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            sch.Add(pi24)

            Dim pi4 As New StringValuePropertyInfo
            With pi4
                .Name = "PrerequisiteRequirementId"
                .ColumnName = "PREREQUISITE_REQUIREMENT_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Prerequisite Requirement Id"
                .IsValueType = True
                .KeyPosition = 5
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                ' Unlike the varchar organization columns, which allow up to 8000 characters, this
                ' code-typed key is limited to 24 characters.
                .MaxLength = 24
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            sch.Add(pi4)

            Dim pi5 As New IntegerValuePropertyInfo
            With pi5
                .Name = "MonthsBetwnLastPrerequisite"
                .ColumnName = "MNTHS_BETWN_LAST_PREREQUISITE"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Months Betwn Last Prerequisite"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNT_SMALL"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' Both month-count properties accept whole numbers from 0 to 99999. They are not
                ' part of the key.
                .MinValue = 0
                .MaxValue = 99999
            End With
            sch.Add(pi5)

            Dim pi6 As New IntegerValuePropertyInfo
            With pi6
                .Name = "MonthsFromLastPrerequisite"
                .ColumnName = "MNTHS_FROM_LAST_PREREQUISITE"
                .Type = GetType(System.Int32)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Months From Last Prerequisite"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNT_SMALL"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 99999
            End With
            sch.Add(pi6)

            Dim pi7 As New StringValuePropertyInfo
            With pi7
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            sch.Add(pi7)

            Dim pi8 As New DateValuePropertyInfo
            With pi8
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The default is computed once, when the schema is built. It takes the server's
                ' date with the time part removed, so new rows default to midnight of that day.
                .DefaultValue = APP.ServerDateTime().Date
            End With
            sch.Add(pi8)

            Dim pi9 As New StringValuePropertyInfo
            With pi9
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
            End With
            sch.Add(pi9)

            Dim pi10 As New DateValuePropertyInfo
            With pi10
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                ' ChangedOn has no default value, unlike AddedOn.
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            sch.Add(pi10)

            Dim pi11 As New LongValuePropertyInfo
            With pi11
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                ' The concurrency value defaults to 0 and is bounded at 999999999999. That upper
                ' bound fits within the Int64 type declared for it.
                .DefaultValue = 0
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            sch.Add(pi11)

            Dim pi1 As New CodePropertyInfo
            With pi1
                ' CertificationCode is validated through the application code table lookup. Its
                ' two parameters restrict the lookup to Subsystem CRT and Type CERTIFICATION.
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.ApplicationCodeTable
                .LookupName = "AppCodeLookup"
                .Name = "CertificationCode"
                .ColumnName = "CERTIFICATION_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Certification Code"
                .IsValueType = True
                .KeyPosition = 3
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "CRT", False))
                .Parameters.Add(New CodeParameter("Type", "CERTIFICATION", False))
            End With
            sch.Add(pi1)

            Dim pi2 As New CodePropertyInfo
            With pi2
                ' RequirementId uses the same lookup as CertificationCode but adds no Subsystem or
                ' Type parameters.
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.ApplicationCodeTable
                .LookupName = "AppCodeLookup"
                .Name = "RequirementId"
                .ColumnName = "REQUIREMENT_ID"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "Requirement Id"
                .IsValueType = True
                .KeyPosition = 4
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            sch.Add(pi2)
            ' The schema only takes effect once it is added to Schemas. Each call to this method
            ' appends another entry.
            Schemas.Add(sch)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' The concrete item type is resolved at run time, so the descriptors describe whatever
            ' type APP maps the item to.
            Dim t As Type = APP.GetAPITypeForInterface(GetType(CertificationPrerequisite))
            ' The lookup targets a public static PropertyDescriptors method. FlattenHierarchy
            ' allows the method to be inherited from a base class of the resolved type.
            Dim pdc As System.Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            If pdc Is Nothing Then
                ' When the resolved type has no such method, the standard TypeDescriptor
                ' properties of that type are returned instead.
                Return TypeDescriptor.GetProperties(t)
            Else
                ' The static method is invoked with no instance and no arguments, and its result
                ' is cast to PropertyDescriptorCollection.
                Return CType(pdc.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

    End Class
End Namespace
