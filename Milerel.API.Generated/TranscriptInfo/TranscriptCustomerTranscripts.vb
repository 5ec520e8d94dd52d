' Defines the transcript collection, which binds rows of the TRN_CUS_TRANSCRIPT table to
' TranscriptCustomerTranscript items through the inherited BusinessObjectCollection machinery.
' InitializeClass records the list and item types and resolves their concrete API types.
' InitializeSchema then builds one Schema describing every column, its limits, its code lookups
' and three single-row related lists, and registers that schema with the base class. The typed
' Item, Find, FindAll, Expand, Add and Remove members wrap the untyped base members and cast
' results to the transcript types. Fill(Long) narrows the shared Filter to one key value before
' delegating to the base Fill.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Runtime.CompilerServices
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace TranscriptInfo

    ''' <summary>
    ''' TranscriptCustomerTranscripts
    ''' </summary>
    <Serializable()>
    <Description("TranscriptCustomerTranscripts")>
    <Bindable(True)>
    <ListBindable(True)>
    Public Class TranscriptCustomerTranscripts
        Inherits BusinessObjectCollection

#Region " Class Member Declarations "
        ''' <summary>
        ''' One logger shared by every instance; InitializeClass and InitializeSchema log without a
        ''' business context, while the public members pass Me.BusinessContext with each message.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Parameterless constructor; any setup is left to the base class, which is expected to
        ''' invoke the InitializeClass and InitializeSchema overrides below.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Passes the user, organization and organization unit identifiers straight to the base
        ''' constructor; nothing is validated or stored here.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Creates the collection as a named child of another business object; the name given here
        ''' is kept by InitializeClass because it only assigns a default when Name is empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor with the signature .NET serialization uses to rebuild a
        ''' Serializable object; it defers entirely to the base so saved state is restored there.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region


#Region " Private and Overriden Methods "

        ''' <summary>
        ''' Sets the identity of the collection before it is used: a default Name, the namespace
        ''' enum, and the interface and concrete API types for both the list and its items.
        ''' </summary>
        Protected Overrides Sub InitializeClass()

            _logger.Debug("Entering InitializeClass()")

            ' Only an empty Name is replaced, so a name supplied through the (Name, ParentObject)
            ' constructor survives; Name must not be Nothing here or Length would throw.
            If Me.Name.Length = 0 Then
                Me.Name = "TranscriptCustomerTranscripts"
            End If

            Me.MilerelNamespace = NamespaceEnum.TranscriptInfo
            ' _List holds the declared collection type and _ListType the implementation that
            ' [Global].App maps to it; InitializeSchema later reads _List.FullName as its default
            ' schema name.
            _List = GetType(TranscriptCustomerTranscripts)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            ' The item pair mirrors the list pair, letting the base create and cast items of the
            ' concrete TranscriptCustomerTranscript implementation.
            _Item = GetType(TranscriptCustomerTranscript)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")

        End Sub

#End Region


#Region " Public Overrides Properties and Methods "

        ''' <summary>
        ''' Typed indexer that shadows the base Item and casts the stored BusinessObject to
        ''' TranscriptCustomerTranscript.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As TranscriptCustomerTranscript
            Get
                ' Both bounds are tested, so an index of -1 or of Count returns Nothing instead of
                ' throwing; with 3 items, indexes 0 to 2 succeed and 3 yields Nothing.
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return DirectCast(MyBase.Item(nIndex), TranscriptCustomerTranscript)
                Else
                    ' Callers must check for Nothing, because an out-of-range index is reported
                    ' this way rather than by an exception.
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first transcript that satisfies Match, searching the collection returned by
        ''' Expand rather than only the items already held in this instance.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of TranscriptCustomerTranscript)) As TranscriptCustomerTranscript
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of TranscriptCustomerTranscript))")

            ' A missing predicate is rejected up front, before Expand is called, so no work is
            ' done for an invalid call.
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' Expand is the typed overload below, so obj already has this collection's type and
            ' its items can be cast without further checks.
            Dim obj As TranscriptCustomerTranscripts = Me.Expand
            ' Each BusinessObject is cast with CType, which throws if an item is not a
            ' TranscriptCustomerTranscript; Where and FirstOrDefault stop at the first match and
            ' return Nothing when none matches.
            Return obj.Select(Of TranscriptCustomerTranscript)(Function(objItem As BusinessObject) CType(objItem, TranscriptCustomerTranscript)).Where(Function(objTranscript As TranscriptCustomerTranscript) Match.Invoke(objTranscript)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Same search as Find, but collects every match into a new List; the list is empty, never
        ''' Nothing, when no transcript matches.
        ''' </summary>
        Public Overloads Function FindAll(ByVal Match As Predicate(Of TranscriptCustomerTranscript)) As List(Of TranscriptCustomerTranscript)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of TranscriptCustomerTranscript))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' As in Find, the search runs over the collection returned by Expand, so FindAll and
            ' Find see the same set of items.
            Dim obj As TranscriptCustomerTranscripts = Me.Expand
            ' ToList runs the predicate over every item and copies the matches into a new list, so
            ' later changes to the list do not change this collection.
            Return obj.Select(Of TranscriptCustomerTranscript)(Function(objItem As BusinessObject) CType(objItem, TranscriptCustomerTranscript)).Where(Function(objTranscript As TranscriptCustomerTranscript) Match.Invoke(objTranscript)).ToList()
        End Function

        ''' <summary>
        ''' Typed wrapper that calls the base Expand and casts its result back to this collection
        ''' type; the cast throws if the base returns a different type.
        ''' </summary>
        Public Overloads Function Expand() As TranscriptCustomerTranscripts
            _logger.Debug(Me.BusinessContext, "Executing Expand()")

            Return DirectCast(MyBase.Expand, TranscriptCustomerTranscripts)
        End Function

        ''' <summary>
        ''' Passes a new Filter to the base Expand and returns the result typed as this collection.
        ''' </summary>
        Public Overloads Function Expand(newFilter As Filter) As TranscriptCustomerTranscripts
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

            Return DirectCast(MyBase.Expand(newFilter), TranscriptCustomerTranscripts)
        End Function

        ''' <summary>
        ''' Same as the single-filter overload, with the append flag forwarded unchanged to the base
        ''' Expand.
        ''' </summary>
        Public Overloads Function Expand(newFilter As Filter, append As Boolean) As TranscriptCustomerTranscripts
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            Return DirectCast(MyBase.Expand(newFilter, append), TranscriptCustomerTranscripts)
        End Function

#End Region


#Region " Overloaded Methods "

        ''' <summary>
        ''' Loads transcripts by their numeric primary key, the only property the schema gives a
        ''' KeyPosition.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal TranscriptCustomerTranscriptId As Long)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal TranscriptCustomerTranscriptId As Long)")

            ' Clearing the filter first stops criteria from an earlier query from being combined
            ' with the key; without it, a previous Fill could narrow or empty this result.
            Me.Filter.Reset()
            ' The key is stored as its string form; for example Fill(42) adds the pair
            ' TranscriptCustomerTranscriptId = "42".
            Me.Filter.Add("TranscriptCustomerTranscriptId", CStr(TranscriptCustomerTranscriptId))

            ' The parameterless base Fill runs the query using the filter just prepared; the
            ' filter keeps that key criterion after the call returns.
            Fill()
        End Sub

        ''' <summary>
        ''' Typed Add that shadows the base and adds an existing transcript; the returned value is
        ''' Count minus one read after the base call, so a collection holding 3 items returns 3.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As TranscriptCustomerTranscript) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As TranscriptInfo.TranscriptCustomerTranscript)")

            ' The item is widened to BusinessObject so the untyped base Add overload is chosen
            ' rather than this method again.
            MyBase.Add(CType(Item, BusinessObject))
            Return (Me.Count - 1)
        End Function

        ''' <summary>
        ''' Asks the base to create and add a new item and casts it to TranscriptCustomerTranscript,
        ''' relying on _ItemType set in InitializeClass.
        ''' </summary>
        Public Overridable Shadows Function Add() As TranscriptCustomerTranscript
            _logger.Debug(Me.BusinessContext, "Executing Add()")

            Return DirectCast(MyBase.Add(), TranscriptCustomerTranscript)
        End Function

        ''' <summary>
        ''' Typed Remove that widens the item to BusinessObject and delegates to the base Remove.
        ''' </summary>
        Public Overridable Shadows Sub Remove(ByVal Item As TranscriptCustomerTranscript)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As TranscriptInfo.TranscriptCustomerTranscript)")

            MyBase.Remove(CType(Item, BusinessObject))
        End Sub

#End Region

        ''' <summary>
        ''' Builds the single Schema for this collection: table and key settings, one property info
        ''' per column, code lookups, and three related lists, then adds it to the base Schemas.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            ' The schema is built locally and only registered at the end, so the base never sees a
            ' schema that is half populated.
            Dim objSchema As Schema = New Schema
            ' A supplied name wins; otherwise the full name of _List is used, which requires
            ' InitializeClass to have assigned _List first or this line throws.
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = _List.FullName
            End If
            ' Same rule for the caption: an empty or missing argument falls back to the fixed item
            ' caption.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Transcript Customer Transcript"
            End If

            ' All column properties below map to columns of this one table.
            objSchema.TableName = "TRN_CUS_TRANSCRIPT"
            objSchema.UsePrimarySearchGroup = True
            ' Marks the database object as a table, as opposed to another DatabaseObjectTypeEnum
            ' value such as a view.
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' Primary key property; each property info sets Name for the API, ColumnName for the
            ' table, a caption, a TypeRef and range or length limits.
            Dim pi As LongValuePropertyInfo = New LongValuePropertyInfo
            With pi
                .Name = "TranscriptCustomerTranscriptId"
                .ColumnName = "TRN_CUS_TRANSCRIPT_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Transcript Customer Transcript Id"
                .IsValueType = True
                ' This is the only property in the schema with a KeyPosition, so the key has this
                ' single column; Fill(Long) filters on it.
                .KeyPosition = 1
                ' False here means the key is not assigned before saving; the same False setting
                ' appears on every other value property in this schema.
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                ' Twelve nines, so an id can run from 0 to 999999999999; the same range is used
                ' for ProductId and ConcurrencyId.
                .MaxValue = 999999999999
            End With
            objSchema.PropertyInfos.Add(pi)

            ' Organization unit and organization ids below share the ORG type reference, an
            ' 8-character limit and upper-case capitalization.
            Dim pi1 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi1
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Unit Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' Length is capped at 8 characters, and a MinLength of 0 allows an empty value.
                .MaxLength = 8
                ' Values are upper-cased, which keeps them consistent with the same ids copied
                ' into related lists by the relationship pairs at the end.
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.PropertyInfos.Add(pi1)

            Dim pi2 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi2
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.PropertyInfos.Add(pi2)

            ' The customer id length is not fixed here; it is read from an application parameter
            ' when the schema is built.
            Dim pi3 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi3
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' Reads the CUS / CUSTOMER_ID_LENGTH parameter with a new BusinessContext and
                ' converts its value with CType, which throws if the value is not numeric; the
                ' same lookup is repeated for the sponsor and joint sponsor customer ids.
                .MaxLength = CType(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.PropertyInfos.Add(pi3)

            ' Sub-customer numbers are integers from 0 to 999, three digits at most; the sponsor
            ' and joint sponsor sub-customer properties use the same range.
            Dim pi4 As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
            With pi4
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999
            End With
            objSchema.PropertyInfos.Add(pi4)

            ' Program id uses the CODE_CODE type reference with a 24-character upper-case limit;
            ' its value also feeds the CE credit type lookup further down.
            Dim pi5 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi5
                .Name = "ProgramId"
                .ColumnName = "PROGRAM_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Program Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.PropertyInfos.Add(pi5)

            ' Free-text title of up to 500 characters; unlike the code fields it has no
            ' Capitalization rule, so its case is kept as entered.
            Dim pi6 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi6
                .Name = "ProgramTitle"
                .ColumnName = "PROGRAM_TITLE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Program Title"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 500
            End With
            objSchema.PropertyInfos.Add(pi6)

            ' Product id shares the twelve-digit range of the key and is the join value for the
            ' Product related list at the end.
            Dim pi7 As LongValuePropertyInfo = New LongValuePropertyInfo
            With pi7
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            objSchema.PropertyInfos.Add(pi7)

            ' Course, exam, exam form and requirement codes all use CODE_CODE with a 24-character
            ' upper-case limit.
            Dim pi8 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi8
                .Name = "CourseCode"
                .ColumnName = "COURSE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Course Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.PropertyInfos.Add(pi8)

            Dim pi9 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi9
                ' ExamCode is also one of the three join values for the Exam related list,
                ' together with the organization and organization unit ids.
                .Name = "ExamCode"
                .ColumnName = "EXAM_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Exam"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.PropertyInfos.Add(pi9)

            Dim pi10 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi10
                .Name = "ExamFormId"
                .ColumnName = "EXAM_FORM_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Exam Form Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.PropertyInfos.Add(pi10)

            ' Upload batch id is limited to 10 upper-case characters under the BATCH_ID type
            ' reference.
            Dim pi11 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi11
                .Name = "UploadBatchId"
                .ColumnName = "UPLOAD_BATCH_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Upload Batch Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "BATCH_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 10
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.PropertyInfos.Add(pi11)

            ' Sponsor customer id; its maximum length comes from the same cached
            ' CUSTOMER_ID_LENGTH parameter as MasterCustomerId, so a change to that parameter
            ' affects all three customer id fields together.
            Dim pi12 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi12
                .Name = "SponsorMasterCustomer"
                .ColumnName = "SPONSOR_MAST_CUST"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sponsor Master Customer"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = CType(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.PropertyInfos.Add(pi12)

            Dim pi13 As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
            With pi13
                .Name = "SponsorSubCustomer"
                .ColumnName = "SPONSOR_SUB_CUST"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sponsor Sub Customer"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999
            End With
            objSchema.PropertyInfos.Add(pi13)

            ' Sponsor, joint sponsor and location names are FULL_NAME fields of up to 80
            ' characters with no capitalization rule.
            Dim pi14 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi14
                .Name = "SponsorName"
                .ColumnName = "SPONSOR_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sponsor"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 80
            End With
            objSchema.PropertyInfos.Add(pi14)

            ' Joint sponsor customer id, again sized by the cached customer id length parameter
            ' read when the schema is built.
            Dim pi15 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi15
                .Name = "JointSponsorMasterCustomer"
                .ColumnName = "JOINT_SPONSOR_MAST_CUST"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Joint Sponsor Master Customer"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = CType(Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.PropertyInfos.Add(pi15)

            ' Joint sponsor sub-customer, limited to 0 through 999 like the other sub-customer
            ' fields.
            Dim pi16 As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
            With pi16
                .Name = "JointSponsorSubCustomer"
                .ColumnName = "JOINT_SPONSOR_SUB_CUST"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Joint Sponsor Sub Customer"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999
            End With
            objSchema.PropertyInfos.Add(pi16)

            Dim pi17 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi17
                .Name = "JointSponsorName"
                .ColumnName = "JOINT_SPONSOR_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Joint Sponsor Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 80
            End With
            objSchema.PropertyInfos.Add(pi17)

            Dim pi18 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi18
                .Name = "LocationName"
                .ColumnName = "LOCATION_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Location Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FULL_NAME"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 80
            End With
            objSchema.PropertyInfos.Add(pi18)

            ' Credits are stored as a Decimal under the CE_CREDIT type reference.
            Dim pi19 As DecimalValuePropertyInfo = New DecimalValuePropertyInfo
            With pi19
                .Name = "CECredits"
                .ColumnName = "CE_CREDITS"
                .Type = GetType(Decimal)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Credits"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CE_CREDIT"
                .AccessModifier = AccessModifiers.Public
                ' New records start at 0 credits unless a value is supplied.
                .DefaultValue = 0
                ' The range allows eight integer digits and two decimals either side of zero, so
                ' -99999999.99 to 99999999.99; negative credit values pass this range.
                .MinValue = -99999999.99D
                .MaxValue = 99999999.99D
            End With
            objSchema.PropertyInfos.Add(pi19)

            ' Related product description shares the 500-character PRODUCT_MEDIUM_DESCRIPTION type
            ' reference used by ProgramTitle.
            Dim pi20 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi20
                .Name = "RelatedProductDescription"
                .ColumnName = "RELATED_PRODUCT_DESCRIPTION"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Related Product Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "PRODUCT_MEDIUM_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 500
            End With
            objSchema.PropertyInfos.Add(pi20)

            ' Start and end dates set no default, minimum or maximum, so nothing in this schema
            ' requires StartDate to come before EndDate.
            Dim pi21 As DateValuePropertyInfo = New DateValuePropertyInfo
            With pi21
                .Name = "StartDate"
                .ColumnName = "START_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Program Date From"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.PropertyInfos.Add(pi21)

            Dim pi22 As DateValuePropertyInfo = New DateValuePropertyInfo
            With pi22
                .Name = "EndDate"
                .ColumnName = "END_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Program Date To"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.PropertyInfos.Add(pi22)

            ' Order number and order line number together are the order-specific join values for
            ' the Order related list.
            Dim pi23 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi23
                .Name = "OrderNumber"
                .ColumnName = "ORDER_NO"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order No."
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORDER_NO"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                ' Order numbers are limited to 10 characters and, unlike most id fields, carry no
                ' upper-case rule.
                .MaxLength = 10
            End With
            objSchema.PropertyInfos.Add(pi23)

            Dim pi24 As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
            With pi24
                .Name = "OrderLineNumber"
                .ColumnName = "ORDER_LINE_NO"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Order Line Number"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "int"
                .AccessModifier = AccessModifiers.Public
                ' Line numbers accept nine digits of either sign, -999999999 through 999999999.
                .MinValue = -999999999
                .MaxValue = 999999999
            End With
            objSchema.PropertyInfos.Add(pi24)

            ' Boolean flags use the YES_NO type reference; this flag defaults to True for new
            ' records.
            Dim pi25 As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With pi25
                .Name = "TranscriptVerifyFlag"
                .ColumnName = "TRN_VERIFY_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Verify"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = True
            End With
            objSchema.PropertyInfos.Add(pi25)

            ' CertificateDate and CECreditDate both use the caption Credit Date, so the caption
            ' alone does not tell them apart on screen.
            Dim pi26 As DateValuePropertyInfo = New DateValuePropertyInfo
            With pi26
                .Name = "CertificateDate"
                .ColumnName = "CERTIFICATE_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Credit Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.PropertyInfos.Add(pi26)

            ' Printed-by, added-by and changed-by users are USER_ID fields of up to 20 upper-case
            ' characters.
            Dim pi27 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi27
                .Name = "CertificatePrintedByUser"
                .ColumnName = "CERTIFICATE_PRINTED_BY_USER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Certificate Printed By User"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.PropertyInfos.Add(pi27)

            ' Short comments allow up to 100 characters with case preserved.
            Dim pi28 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi28
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_SHORT"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 100
            End With
            objSchema.PropertyInfos.Add(pi28)

            ' Audit fields follow: added by and on, changed by and on, and a concurrency id.
            Dim pi29 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi29
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.PropertyInfos.Add(pi29)

            Dim pi30 As DateValuePropertyInfo = New DateValuePropertyInfo
            With pi30
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' The default is the server's date with the time of day dropped, taken once when
                ' the schema is built, so a schema kept in memory past midnight keeps the earlier
                ' date as its default.
                .DefaultValue = [Global].App.ServerDateTime.Date
            End With
            objSchema.PropertyInfos.Add(pi30)

            Dim pi31 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi31
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.PropertyInfos.Add(pi31)

            ' ChangedOn has no default value, unlike AddedOn.
            Dim pi32 As DateValuePropertyInfo = New DateValuePropertyInfo
            With pi32
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.PropertyInfos.Add(pi32)

            ' Concurrency id starts at 0 and shares the twelve-digit range of the key.
            Dim pi33 As LongValuePropertyInfo = New LongValuePropertyInfo
            With pi33
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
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
            objSchema.PropertyInfos.Add(pi33)

            Dim pi34 As DateValuePropertyInfo = New DateValuePropertyInfo
            With pi34
                .Name = "CECreditDate"
                .ColumnName = "CE_CREDIT_DATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Credit Date"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.PropertyInfos.Add(pi34)

            ' Requirement id is another 24-character upper-case CODE_CODE field.
            Dim pi35 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi35
                .Name = "RequirementId"
                .ColumnName = "REQUIREMENT_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Requirement Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
                .Capitalization = CapitalizationRuleEnum.UpperCase
            End With
            objSchema.PropertyInfos.Add(pi35)

            ' Sub program and test version use the plain varchar type reference with a
            ' 24-character limit and no capitalization rule.
            Dim pi36 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi36
                .Name = "SubProgram"
                .ColumnName = "SUB_PROGRAM"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub Program"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
            End With
            objSchema.PropertyInfos.Add(pi36)

            Dim pi37 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi37
                .Name = "TestVersion"
                .ColumnName = "TEST_VERSION"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Test Version"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 24
            End With
            objSchema.PropertyInfos.Add(pi37)

            ' Attendance flag uses YES_NO like TranscriptVerifyFlag but, unlike it, sets no
            ' default value.
            Dim pi38 As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With pi38
                .Name = "AttendanceFlag"
                .ColumnName = "ATTENDANCE_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Attendance Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.PropertyInfos.Add(pi38)

            ' The longest text field, up to 2000 characters under COMMENTS_LONG.
            Dim pi39 As StringValuePropertyInfo = New StringValuePropertyInfo
            With pi39
                .Name = "AdHocActivityDescription"
                .ColumnName = "AD_HOC_ACTIVITY_DESCR"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Activity Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 2000
            End With
            objSchema.PropertyInfos.Add(pi39)

            ' Code properties are validated against lookups instead of length limits; they set no
            ' MinLength, MaxLength or Capitalization.
            Dim pi40 As CodePropertyInfo = New CodePropertyInfo
            With pi40
                ' Standard lookups all go through AppCodeLookup and differ only in the fixed Type
                ' parameter value.
                .LookupType = LookupEnums.LookupConfigType.Standard
                .LookupName = "AppCodeLookup"
                .Name = "CourseTypeCode"
                .ColumnName = "COURSE_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Course Type Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                ' Subsystem TRN and Type COURSE_TYPE are literal values with the flag False, so
                ' every transcript uses the same code list for this field.
                .Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
                .Parameters.Add(New CodeParameter("Type", "COURSE_TYPE", False))
            End With
            objSchema.PropertyInfos.Add(pi40)

            ' CE credit type is the only code property on a custom lookup,
            ' TranscriptCECreditTypeLookup.
            Dim pi41 As CodePropertyInfo = New CodePropertyInfo
            With pi41
                .LookupType = LookupEnums.LookupConfigType.Custom
                .LookupName = "TranscriptCECreditTypeLookup"
                .Name = "CECreditTypeCode"
                .ColumnName = "CE_CREDIT_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "CE Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                ' Here each parameter names a property of this record and the flag is True, unlike
                ' the literal values with False in the standard lookups; the available credit
                ' types therefore depend on the record's organization, organization unit and
                ' program.
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                .Parameters.Add(New CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
                .Parameters.Add(New CodeParameter("PROGRAM_ID", "ProgramId", True))
            End With
            objSchema.PropertyInfos.Add(pi41)

            ' Grade code draws from the TRN subsystem with Type GRADE.
            Dim pi42 As CodePropertyInfo = New CodePropertyInfo
            With pi42
                .LookupType = LookupEnums.LookupConfigType.Standard
                .LookupName = "AppCodeLookup"
                .Name = "GradeCode"
                .ColumnName = "GRADE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Grade Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                .Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
                .Parameters.Add(New CodeParameter("Type", "GRADE", False))
            End With
            objSchema.PropertyInfos.Add(pi42)

            ' Activity type code uses the TRN subsystem with Type ACTIVITY_TYPE; the caption is
            ' shortened to Activity.
            Dim pi43 As CodePropertyInfo = New CodePropertyInfo
            With pi43
                .LookupType = LookupEnums.LookupConfigType.Standard
                .LookupName = "AppCodeLookup"
                .Name = "ActivityTypeCode"
                .ColumnName = "ACTIVITY_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Activity"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                .Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
                .Parameters.Add(New CodeParameter("Type", "ACTIVITY_TYPE", False))
            End With
            objSchema.PropertyInfos.Add(pi43)

            ' Content type code uses the TRN subsystem with Type CONTENT_TYPE.
            Dim pi44 As CodePropertyInfo = New CodePropertyInfo
            With pi44
                .LookupType = LookupEnums.LookupConfigType.Standard
                .LookupName = "AppCodeLookup"
                .Name = "ContentTypeCode"
                .ColumnName = "CONTENT_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Content"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                .Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
                .Parameters.Add(New CodeParameter("Type", "CONTENT_TYPE", False))
            End With
            objSchema.PropertyInfos.Add(pi44)

            ' Certification code uses the TRN subsystem with Type CERTIFICATION.
            Dim pi45 As CodePropertyInfo = New CodePropertyInfo
            With pi45
                .LookupType = LookupEnums.LookupConfigType.Standard
                .LookupName = "AppCodeLookup"
                .Name = "CertificationCode"
                .ColumnName = "CERTIFICATION_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Certification Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                .Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
                .Parameters.Add(New CodeParameter("Type", "CERTIFICATION", False))
            End With
            objSchema.PropertyInfos.Add(pi45)

            ' Pass/fail code uses the TRN subsystem with Type PASS_FAIL.
            Dim pi46 As CodePropertyInfo = New CodePropertyInfo
            With pi46
                .LookupType = LookupEnums.LookupConfigType.Standard
                .LookupName = "AppCodeLookup"
                .Name = "PassFailCode"
                .ColumnName = "PASS_FAIL_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Pass/Fail"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                .Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
                .Parameters.Add(New CodeParameter("Type", "PASS_FAIL", False))
            End With
            objSchema.PropertyInfos.Add(pi46)

            ' Transcript status code uses the TRN subsystem with Type TRANSCRIPT_STATUS and is
            ' captioned Status.
            Dim pi47 As CodePropertyInfo = New CodePropertyInfo
            With pi47
                .LookupType = LookupEnums.LookupConfigType.Standard
                .LookupName = "AppCodeLookup"
                .Name = "TranscriptStatusCode"
                .ColumnName = "TRANSCRIPT_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Status"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public

                .Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
                .Parameters.Add(New CodeParameter("Type", "TRANSCRIPT_STATUS", False))
            End With
            objSchema.PropertyInfos.Add(pi47)

            ' List properties describe related records instead of columns, so they set no
            ' ColumnName or TypeRef and IsValueType is False.
            Dim pi48 As ListPropertyInfo = New ListPropertyInfo
            With pi48
                .Name = "Exam"
                .Type = GetType(TranscriptExam)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Exam"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                ' The related exams are held in a TranscriptExams collection.
                .Relationship.TargetCollectionInterface = GetType(TranscriptExams)
                .Relationship.MinOccurs = 0
                ' MinOccurs 0 and MaxOccurs 1 allow at most one related exam, and none at all.
                .Relationship.MaxOccurs = 1
                ' The relationship is marked Cascading, as are the Order and Product relationships
                ' below.
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                ' Each pair links a property on this record to one on the target, flagged True
                ' with Copy propagation; the exam is matched on organization, organization unit
                ' and exam code.
                .Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("ExamCode", "ExamCode", True, ValuePropogationFlags.Copy))
            End With
            objSchema.PropertyInfos.Add(pi48)

            ' Order relationship to a single OrderDetail held in an OrderDetails collection, at
            ' most one per transcript.
            Dim pi49 As ListPropertyInfo = New ListPropertyInfo
            With pi49
                .Name = "Order"
                .Type = GetType(Milerel.API.Generated.OrderInfo.OrderDetail)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Order"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.OrderInfo.OrderDetails)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("OrganizationId", "OrganizationId", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("OrganizationUnitId", "OrganizationUnitId", True, ValuePropogationFlags.Copy))
                ' The order is matched on four values: organization, organization unit, order
                ' number and order line number, so a transcript with an empty order number has
                ' nothing to match.
                .Relationship.Add(New RelationshipPair("OrderNumber", "OrderNumber", True, ValuePropogationFlags.Copy))
                .Relationship.Add(New RelationshipPair("OrderLineNumber", "OrderLineNumber", True, ValuePropogationFlags.Copy))
            End With
            objSchema.PropertyInfos.Add(pi49)

            ' Product relationship to at most one Product in a Products collection.
            Dim pi50 As ListPropertyInfo = New ListPropertyInfo
            With pi50
                .Name = "Product"
                .Type = GetType(Milerel.API.Generated.ProductInfo.Product)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "Product"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Public
                .Relationship.TargetCollectionInterface = GetType(Milerel.API.Generated.ProductInfo.Products)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1
                .Relationship.RelationshipType = RelationshipTypeEnum.Cascading
                ' Unlike the other two relationships, the product is matched on ProductId alone,
                ' without organization values.
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, ValuePropogationFlags.Copy))
            End With
            objSchema.PropertyInfos.Add(pi50)

            ' Registering the finished schema is the last step; everything the base reads about
            ' columns, lookups and relationships comes from this object.
            MyBase.Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")

        End Sub

        ''' <summary>
        ''' Returns property descriptors for the item type, for use by data binding where there is
        ''' no item instance to inspect.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' The concrete item type comes from [Global].App, the same mapping InitializeClass
            ' uses for _ItemType.
            Dim apiType As Type = [Global].App.GetAPITypeForInterface(GetType(TranscriptCustomerTranscript))
            ' Looks for a public static PropertyDescriptors method, including ones inherited from
            ' base types because of FlattenHierarchy.
            Dim PropertyDescriptors_method As Reflection.MethodInfo = apiType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.[Public] Or Reflection.BindingFlags.FlattenHierarchy)

            ' Without such a method, the descriptors come from TypeDescriptor.GetProperties on the
            ' concrete item type.
            If PropertyDescriptors_method Is Nothing Then
                Return TypeDescriptor.GetProperties(apiType)
            Else
                ' The static method is invoked with no target and no arguments, and its result is
                ' cast to PropertyDescriptorCollection, which throws if it returns another type.
                Return DirectCast(PropertyDescriptors_method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

    End Class
End Namespace
