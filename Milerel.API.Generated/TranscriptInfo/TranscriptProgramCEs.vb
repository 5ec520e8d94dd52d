' Holds a typed list of TranscriptProgramCE business objects mapped to the TRN_PROGRAM_CE table,
' layered on BusinessObjectCollection. InitializeClass records the list and item types and
' resolves their API types through [Global].App. InitializeSchema reads _List for the schema name
' when no name is passed, so that field has to be set first. Fill with four key values resets the
' filter, adds one entry per key column and calls the base Fill. Find and FindAll run a predicate
' over the items returned by Expand, and Add, Remove and the indexer wrap the base members with
' casts to the item type.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Contract
Imports Milerel.Contract.Enumerations
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace TranscriptInfo
''' <summary>
''' Serializable works together with the deserialization constructor below so instances can
''' round-trip through serialization, and ListBindable marks the class for list data binding.
''' </summary>
<Serializable()> _
<Description("TranscriptProgramCEs")> _
<Bindable(True)> _
<ListBindable(True)> _
Public Class TranscriptProgramCEs
    Inherits BusinessObjectCollection

    ''' <summary>
    ''' One shared logger for the class, used by every member to write debug trace entries on entry
    ''' and exit.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()    
   
       
    ''' <summary>
    ''' Parameterless Constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()        
        MyBase.New
    End Sub

    ''' <summary>
    ''' Server-Side Constructor
    ''' </summary>
    ''' <param name="UserId"></param>
    ''' <param name="OrgId"></param>
    ''' <param name="OrgUnitId"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
        ' Passes the user and organization context straight to the base, which keeps it for
        ' server-side work.
        MyBase.New(UserId, OrgId, OrgUnitId)
    End Sub

    ''' <summary>
    ''' Embedded Constructor
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="ParentObject"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
        ' Attaches this collection to a parent business object under the given name, and the base
        ' does the wiring.
        MyBase.New(Name, ParentObject)
    End Sub

    ''' <summary>
    ''' Deserialization constructor.
    ''' </summary>
    ''' <param name="info">Serialization information.</param>
    ''' <param name="context">Streaming context.</param>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Called by the serializer, and all restoring of state is left to the base constructor.
        MyBase.New(info, context)
    End Sub

    Protected Overrides Sub InitializeClass()
        _logger.Debug("Entering InitializeClass()")

        '-- Default the Name
        If Me.Name.Length = 0 Then
            ' The default is applied only when Name is empty, so a name that is already set is
            ' kept.
            Me.Name = "TranscriptProgramCEs"
        End If

        '-- Set the Milerel Namespace
        MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.TranscriptInfo        
        ' _List and _Item hold the declared list and item types, and _ListType and _ItemType hold
        ' the types that [Global].App.GetAPITypeForInterface maps them to.
        _List = GetType(TranscriptProgramCEs)
        _ListType = [Global].App.GetAPITypeForInterface(_List)
        _Item = GetType(TranscriptProgramCE)
        _ItemType = [Global].App.GetAPITypeForInterface(_Item)

        _logger.Debug("Exiting InitializeClass()")
    End Sub


    ''' <summary>
    ''' Indexer returns BusinessObject
    ''' </summary>
    ''' <param name="nIndex"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public ReadOnly Property Item(ByVal nIndex As Integer) As TranscriptProgramCE
        Get
            ' An index outside 0 to Count-1 yields Nothing instead of an exception; with Count =
            ' 3, index 3 or -1 returns Nothing, so callers must test the result.
            If (nIndex >= 0 And nIndex < Count) Then
                ' DirectCast throws InvalidCastException if the stored item is not a
                ' TranscriptProgramCE.
                Return DirectCast(MyBase.Item(nIndex), TranscriptProgramCE)
            Else
                Return Nothing
            End If
        End Get
    End Property
    
    ''' <summary>
    ''' Find
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function Find(Match As Predicate(Of TranscriptProgramCE)) As TranscriptProgramCE
        _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of TranscriptProgramCE))")

        ' A null predicate is rejected up front, so the caller gets an ArgumentNullException
        ' naming Match rather than a failure inside the query.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        ' Searches the result of Expand() rather than the raw list and returns the first match in
        ' order. It returns Nothing when nothing matches or the expansion is empty, and CType
        ' throws if an item is not a TranscriptProgramCE.
        Return (From obj In Me.Expand() Where Match(CType(obj, TranscriptProgramCE)) Select CType(obj, TranscriptProgramCE)).FirstOrDefault()
    End Function

    ''' <summary>
    ''' FindAll
    ''' </summary>
    ''' <param name="Match"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function FindAll(Match As Predicate(Of TranscriptProgramCE)) As List(Of TranscriptProgramCE)
        _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of TranscriptProgramCE))")

        ' Same guard as in Find, for the same reason.
        If Match Is Nothing Then
            Throw New ArgumentNullException("Match")
        End If

        ' Collects every match in order into a new List; when nothing matches the result is an
        ' empty list, never Nothing.
        Return (From obj In Me.Expand() Where Match(CType(obj, TranscriptProgramCE)) Select CType(obj, TranscriptProgramCE)).ToList()
    End Function


   
    ''' <summary>
    ''' Expand
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function Expand() As TranscriptProgramCEs
        _logger.Debug(BusinessContext, "Executing Expand()")
        ' CType on the base result throws InvalidCastException if the base returns a collection of
        ' another type, so Find and FindAll depend on the base expanding into this type.
        Return CType(MyBase.Expand(), TranscriptProgramCEs)
    End Function

    ''' <summary>
    ''' Expand with new Filter
    ''' </summary>
    ''' <param name="newFilter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function Expand(newFilter As Filter) As TranscriptProgramCEs
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
        ' Same cast as the parameterless Expand, with the new filter passed through to the base.
        Return CType(MyBase.Expand(newFilter), TranscriptProgramCEs)
    End Function

    ''' <summary>
    ''' Expand with new Filter and Append option
    ''' </summary>
    ''' <param name="newFilter"></param>
    ''' <param name="append"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function Expand(newFilter As Filter, append As Boolean) As TranscriptProgramCEs
        _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
        ' The append flag goes unchanged to the base, which decides how it affects the expanded
        ' result.
        Return CType(MyBase.Expand(newFilter, append), TranscriptProgramCEs)
    End Function

    ''' <summary>
    ''' Get the key definition for TranscriptProgramCE
    ''' </summary>
    ''' <param name="OrganizationId">Organization Id</param>
    ''' <param name="OrganizationUnitId">Organization Unit Id</param>
    ''' <param name="ProgramId">Program Id</param>
    ''' <param name="CECreditTypeCode">CE Credit Type Code</param>
    ''' <remarks></remarks>
    Public Overridable Overloads Sub Fill(OrganizationId As String, OrganizationUnitId As String, ProgramId As String, CECreditTypeCode As String)
        _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal ProgramId As String,ByVal CECreditTypeCode As String)")

        ' Clears earlier filter entries so conditions from a previous Fill or from a caller do not
        ' combine with the four keys below.
        Filter.Reset()

        ' The four filter names match the four schema properties that carry KeyPosition 1 to 4, so
        ' the filter covers the full composite key.
        Filter.Add("OrganizationId", OrganizationId)
        Filter.Add("OrganizationUnitId", OrganizationUnitId)
        Filter.Add("ProgramId", ProgramId)
        Filter.Add("CECreditTypeCode", CECreditTypeCode)
        ' The parameterless Fill runs with the filter just built.
        Fill()
    End Sub

    ''' <summary>
    ''' Add
    ''' </summary>
    ''' <param name="Item"></param>
    ''' <remarks></remarks>
    Public Overridable Shadows Function Add(Item As TranscriptProgramCE) As Integer
        _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As TranscriptInfo.TranscriptProgramCE)")

        ' After the base Add, the index of the new item is taken as Count - 1, which assumes the
        ' item was appended at the end: with 2 items before, Count becomes 3 and 2 is returned.
        MyBase.Add(Item)
        Return Count - 1
    End Function

    ''' <summary>
    ''' Add 
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Shadows Function Add() As TranscriptProgramCE
        _logger.Debug(BusinessContext, "Executing Add()")

        ' The base Add() creates the new item, and DirectCast throws if it is not a
        ' TranscriptProgramCE.
        Return DirectCast(MyBase.Add(), TranscriptProgramCE)        
    End Function

    ''' <summary>
    ''' Remove Item, but don't mark for delete
    ''' </summary>
    ''' <param name="Item"></param>
    ''' <remarks></remarks>
    Public Overridable Sub Remove(Item As TranscriptProgramCE)
        _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As TranscriptInfo.TranscriptProgramCE)")

        MyBase.Remove(Item)
    End Sub

    ''' <summary>
    ''' Initialize Schema
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
        _logger.Debug("Entering InitializeSchema")

        ' A single schema describes the table, the column mapping, the composite key and the value
        ' rules of each property.
        Dim oListSchema As New Schema

        '-- Set the name and caption of the collection
        If Not String.IsNullOrEmpty(strFullName) Then
            oListSchema.Name = strFullName
        Else
            ' With no override, the schema name is the full type name held in _List.
            oListSchema.Name = _List.FullName
        End If

        If Not String.IsNullOrEmpty(strItemCaption) Then
            oListSchema.ItemCaption = strItemCaption
        Else
            ' With no override, a fixed display caption is used for the items.
            oListSchema.ItemCaption = "Transcript Program CE"
        End If


        '-- Set the table name
        oListSchema.TableName = "TRN_PROGRAM_CE"

        '-- Use the Primary Search Group
        oListSchema.UsePrimarySearchGroup = True

        '-- Set the Data Object Type
        oListSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

        ' Each block maps a property name to a database column with its type, caption and limits.
        ' Only four properties get a KeyPosition, which forms the key OrganizationId,
        ' OrganizationUnitId, ProgramId, CECreditTypeCode in that order, the same order as the
        ' parameters of Fill.
        Dim oProgramPropOrganizationId As New StringValuePropertyInfo
        With oProgramPropOrganizationId
            .Name = "OrganizationId"
            .ColumnName = "ORG_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization Id"
            .IsValueType = True
            .KeyPosition = 1
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG" '-- Cannot find Type Definition in other assemblies, so hardcoding for now...
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            ' Allows up to 8 characters, with the upper-case capitalization rule applied.
            .MaxLength = 8
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        oListSchema.Add(oProgramPropOrganizationId)
        Dim oProgramPropOrganizationUnitId As New StringValuePropertyInfo
        With oProgramPropOrganizationUnitId
            .Name = "OrganizationUnitId"
            .ColumnName = "ORG_UNIT_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Organization Unit Id"
            .IsValueType = True
            .KeyPosition = 2
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "ORG" '-- Cannot find Type Definition in other assemblies, so hardcoding for now...
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 8
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        oListSchema.Add(oProgramPropOrganizationUnitId)
        ' CECreditsAllowed is a non-key decimal with default 0.
        Dim oProgramPropCECreditsAllowed As New DecimalValuePropertyInfo
        With oProgramPropCECreditsAllowed
            .Name = "CECreditsAllowed"
            .ColumnName = "CE_CREDITS_ALLOWED"
            .Type = GetType(Decimal)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "CE Credits Allowed"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CE_CREDIT" '-- Cannot find Type Definition in other assemblies, so hardcoding for now...
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0
            ' The range -99999999.99 to 99999999.99 allows eight integer digits and two decimal
            ' places.
            .MinValue = -99999999.99D
            .MaxValue = 99999999.99D
        End With
        oListSchema.Add(oProgramPropCECreditsAllowed)
        ' AddedBy and ChangedBy take user values of up to 20 upper-cased characters.
        Dim oProgramPropAddedBy As New StringValuePropertyInfo
        With oProgramPropAddedBy
            .Name = "AddedBy"
            .ColumnName = "ADDOPER"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID" '-- Cannot find Type Definition in other assemblies, so hardcoding for now...
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        oListSchema.Add(oProgramPropAddedBy)
        Dim oProgramPropAddedOn As New DateValuePropertyInfo
        With oProgramPropAddedOn
            .Name = "AddedOn"
            .ColumnName = "ADDDATE"
            .Type = GetType(Date)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Added On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime" '-- Cannot find Type Definition in other assemblies, so hardcoding for now...
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' The default is computed once, when the schema is built, and .Date drops the time, so
            ' it holds the server date at schema build time rather than at item creation.
            .DefaultValue = [Global].App.ServerDateTime.Date
        End With
        oListSchema.Add(oProgramPropAddedOn)
        Dim oProgramPropChangedBy As New StringValuePropertyInfo
        With oProgramPropChangedBy
            .Name = "ChangedBy"
            .ColumnName = "MODOPER"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed By"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "USER_ID" '-- Cannot find Type Definition in other assemblies, so hardcoding for now...
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .MinLength = 0
            .MaxLength = 20
            .Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
        End With
        oListSchema.Add(oProgramPropChangedBy)
        ' ChangedOn gets no default value, unlike AddedOn.
        Dim oProgramPropChangedOn As New DateValuePropertyInfo
        With oProgramPropChangedOn
            .Name = "ChangedOn"
            .ColumnName = "MODDATE"
            .Type = GetType(Date)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Changed On"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "datetime" '-- Cannot find Type Definition in other assemblies, so hardcoding for now...
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
        End With
        oListSchema.Add(oProgramPropChangedOn)
        Dim oProgramPropConcurrencyId As New LongValuePropertyInfo
        With oProgramPropConcurrencyId
            .Name = "ConcurrencyId"
            .ColumnName = "CONCURRENCY_ID"
            .Type = GetType(Long)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
            .Caption = "Concurrency Id"
            .IsValueType = True
            .IsNumberGeneratedUpfront = False
            .Unicode = False
            .TypeRef = "CONCURRENCY_ID" '-- Cannot find Type Definition in other assemblies, so hardcoding for now...
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .DefaultValue = 0
            .MinValue = 0L
            ' ConcurrencyId ranges from 0 to 999999999999 (twelve digits) and defaults to 0.
            .MaxValue = 999999999999L
        End With
        oListSchema.Add(oProgramPropConcurrencyId)
        ' Code properties are looked up through AppCodeLookup, driven by the TypeRef config, and
        ' the Subsystem and Type parameters select the code list, here the TRN subsystem with type
        ' PROGRAM_ID.
        Dim oProgramPropProgramId As New CodePropertyInfo
        With oProgramPropProgramId
            .LookupType = LookupEnums.LookupConfigType.TypeRefConfig
            .LookupName = "AppCodeLookup"
            .Name = "ProgramId"
            .ColumnName = "PROGRAM_ID"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Program Id"
            .IsValueType = True
            .KeyPosition = 3
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            ' The False argument is passed to each CodeParameter unchanged, and its meaning lies
            ' with CodeParameter.
            .Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
            .Parameters.Add(New CodeParameter("Type", "PROGRAM_ID", False))
        End With
        oListSchema.Add(oProgramPropProgramId)
        Dim oProgramPropCECreditTypeCode As New CodePropertyInfo
        With oProgramPropCECreditTypeCode
            .LookupType = LookupEnums.LookupConfigType.TypeRefConfig
            .LookupName = "AppCodeLookup"
            .Name = "CECreditTypeCode"
            .ColumnName = "CE_CREDIT_TYPE_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "CE Credit Type Code"
            .IsValueType = True
            .KeyPosition = 4
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
            ' Credit type codes come from the TRN subsystem list of type CE_CREDIT_TYPE.
            .Parameters.Add(New CodeParameter("Type", "CE_CREDIT_TYPE", False))
        End With
        oListSchema.Add(oProgramPropCECreditTypeCode)
        ' CreditMethodCode is a looked-up code like the two above but has no KeyPosition, so it is
        ' not part of the key and Fill does not filter on it.
        Dim oProgramPropCreditMethodCode As New CodePropertyInfo
        With oProgramPropCreditMethodCode
            .LookupType = LookupEnums.LookupConfigType.TypeRefConfig
            .LookupName = "AppCodeLookup"
            .Name = "CreditMethodCode"
            .ColumnName = "CREDIT_METHOD_CODE"
            .Type = GetType(String)
            .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
            .Caption = "Credit Method Code"
            .IsValueType = True
            .Unicode = False
            .TypeRef = "CODE_CODE"
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            .Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
            .Parameters.Add(New CodeParameter("Type", "CREDIT_METHOD", False))
        End With
        oListSchema.Add(oProgramPropCreditMethodCode)

        ' The finished schema is registered in the Schemas collection inherited from the base.
        Schemas.Add(oListSchema)

        _logger.Debug("Exiting InitializeSchema")
    End Sub

    ''' <summary>
    ''' Resolves the API type for TranscriptProgramCE and looks for a public static
    ''' PropertyDescriptors method on it, including inherited ones through FlattenHierarchy. If none
    ''' is found, the descriptors come from TypeDescriptor.GetProperties for that type.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        ''' Get the API type of the underlying interface
        Dim Type As Type = [Global].App.GetAPITypeForInterface(GetType(TranscriptProgramCE))
        Dim pi = Type.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)

        If (pi Is Nothing) Then
            Return System.ComponentModel.TypeDescriptor.GetProperties(Type)
        Else
            ' The method is static, so it is invoked with no target and no arguments, and CType
            ' throws if it returns something other than a PropertyDescriptorCollection.
            Return CType(pi.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End If
    End Function

End Class

End Namespace
