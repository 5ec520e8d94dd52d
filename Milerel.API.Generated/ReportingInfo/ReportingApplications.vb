' Exposes a typed collection of reporting application items stored in the TRS_APPLICATION table,
' wrapping the generic BusinessObjectCollection base. InitializeClass records the collection and
' item types and resolves the runtime types that [Global].App registers for them. InitializeSchema
' then describes every property: its column, key, length and value limits, code lookups and the
' child lists linked through the Application value. Find, FindAll and the Expand overloads each
' run through the base Expand and cast its result to this type. Fill(Application) replaces the
' filter with one Application condition before loading, and the shared PropertyDescriptors
' resolves item metadata by reflection.
Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Linq
Imports System.Reflection

Imports Milerel.API.Core
Imports Milerel.API.Generated.PersonaSecurityInfo
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace ReportingInfo
	''' <summary>
	''' Strongly typed collection of ReportingApplication items; it shadows the base members so
	''' callers get ReportingApplication and ReportingApplications instead of the base object types.
	''' </summary>
	<Serializable()> _
	<Description("ReportingApplications")> _
	<Bindable(true), ListBindable(true)> _
	Public Class ReportingApplications
		Inherits Milerel.API.Core.BusinessObjectCollection

		''' <summary>
		''' One logger shared by all instances; every member writes Debug entries through it, and
		''' most pass BusinessContext with the message.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()


		''' <summary>
		''' Parameterless constructor; all setup is left to the base constructor.
		''' </summary>
		Public Sub New()
			MyBase.New()
			
		End Sub
		
		''' <summary>
		''' Passes the user, organization and organization unit identifiers to the base unchanged.
		''' </summary>
		Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
			
		End Sub
		
		''' <summary>
		''' Creates the collection as a named child of ParentObject. InitializeClass keeps this Name
		''' when it is not empty.
		''' </summary>
		Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
			MyBase.New(Name, ParentObject)
			
		End Sub
		
		''' <summary>
		''' Deserialization constructor. The Serializable attribute together with the base's (info,
		''' context) constructor needs it so a serialized collection can be rebuilt through the
		''' base.
		''' </summary>
		Public Sub New (info As SerializationInfo, context As StreamingContext)
			MyBase.new(info, context)
		End Sub
		
		''' <summary>
		''' Sets the name, namespace and type pairs the base works with. _List and _Item hold the
		''' declared types, and _ListType and _ItemType hold the types [Global].App maps them to.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			
			' Keeps a Name already given through the (Name, ParentObject) constructor. The default
			' name is used only when that Name is empty.
			If Me.Name.Length = 0 Then Me.Name = "ReportingApplications"
			MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ReportingInfo
			_List = GetType(ReportingApplications)
			' Resolves the type registered for this collection. InitializeSchema falls back to
			' _List.FullName for the schema name, so _List must be set before a schema is built
			' without an explicit name.
			_ListType = [Global].App.GetAPITypeForInterface(_List)
			_Item = GetType(ReportingApplication)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub
		
		''' <summary>
		''' Bounds-checked typed indexer. An index outside 0 to Count - 1 returns Nothing and does
		''' not throw. For example, with Count = 3, index 3 and index -1 both give Nothing, while
		''' index 2 returns the third item.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ReportingApplication
			Get
				If nIndex >= 0 And nIndex < Me.Count Then
					Return DirectCast(MyBase.Item(nIndex), ReportingApplication)
				End If
				Return Nothing
			End Get
		End Property
		
		''' <summary>
		''' Returns the first item, in collection order, for which Match returns True, or Nothing
		''' when none does. A Nothing predicate raises ArgumentNullException before any work is
		''' done.
		''' </summary>
		Public Shadows Function Find(ByVal Match As Predicate(Of ReportingApplication)) As ReportingApplication
		    _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ReportingApplication))")

			If (object.ReferenceEquals(Match, Nothing)) Then
				throw new ArgumentNullException("Match")
			End If
			
			' Searches the collection returned by Expand, not Me directly. Which items Expand
			' yields is decided by the base implementation.
			Dim tempCollection As ReportingApplications = Me.Expand()
			
			' Select casts each BusinessObject to ReportingApplication, so an item of another type
			' raises InvalidCastException. Because the query is lazy, FirstOrDefault stops at the
			' first match, and Match is never called for later items.
			Dim _findResult As ReportingApplication = tempCollection.Select(function (obj As BusinessObject)
				Return directcast(obj, ReportingApplication)
			End function).Where(function (obj As ReportingApplication)
				Return Match(obj)
			End function).FirstOrDefault()
			Return _findResult
		End Function

		''' <summary>
		''' Like Find, but collects every matching item, in order, into a new List. No match gives
		''' an empty list, never Nothing, and a Nothing predicate raises ArgumentNullException.
		''' </summary>
		Public Shadows Function FindAll(ByVal Match As Predicate(Of ReportingApplication)) As List(Of ReportingApplication)
		    _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ReportingApplication))")

			If (object.ReferenceEquals(Match, Nothing)) Then
				throw new ArgumentNullException("Match")
			End If
			
			' As in Find, the search runs over the result of Expand.
			Dim tempCollection As ReportingApplications = Me.Expand()
			
			Dim _findResult As List(Of ReportingApplication) = tempCollection.Select(function (obj As BusinessObject)
				Return directcast(obj, ReportingApplication)
			End function).Where(function (obj As ReportingApplication)
				Return Match(obj)
			End function).ToList()
			Return _findResult
		End Function

		''' <summary>
		''' Typed wrapper over the base Expand. CType raises InvalidCastException if the base
		''' returns a collection that is not a ReportingApplications.
		''' </summary>
		Public Shadows Function Expand() As ReportingApplications
			_logger.Debug(BusinessContext, "Executing Expand()")
			
			Return CType(MyBase.Expand(), ReportingApplications)
		End Function
		
		''' <summary>
		''' Passes newFilter through to the base Expand and casts the result, with the same cast
		''' rule as the parameterless overload.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter) As ReportingApplications
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
			
			Return CType(MyBase.Expand(newFilter), ReportingApplications)
		End Function
		
		''' <summary>
		''' Passes both newFilter and the append flag through unchanged, so how append combines
		''' filters is up to the base.
		''' </summary>
		Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ReportingApplications
			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			
			Return CType(MyBase.Expand(newFilter, append), ReportingApplications)
		End Function
		
		''' <summary>
		''' Loads the collection for one Application value. Reset comes first so that conditions
		''' left from earlier calls are not combined with this one. The filter is not cleared
		''' afterwards, so it still holds this condition when the call returns.
		''' </summary>
		Public Overridable Overloads Sub Fill ( ByVal Application As System.String )
			_logger.Debug(BusinessContext, "Executing Fill(ByVal Application As String)")
			Me.Filter.Reset()
			
			' The key is the property name "Application", which InitializeSchema maps to the
			' APPLICATION column.
			Me.Filter.Add("Application", Application)
			
			' Runs the base parameterless Fill with the filter just built.
			Fill()
		End Sub

		''' <summary>
		''' Returns Count - 1 after the base add, that is, the last position. For example, adding to
		''' a collection of 2 items returns 2. The index is computed here, not taken from the base.
		''' </summary>
		Public Overridable Shadows Function Add ( ByVal Item As ReportingInfo.ReportingApplication ) As Integer
			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ReportingInfo.ReportingApplication)")

			MyBase.Add(Item)
			Return Me.Count - 1
		End Function

		''' <summary>
		''' The base creates the new item. The DirectCast relies on the base producing the
		''' registered ReportingApplication type.
		''' </summary>
		Public Overridable Shadows Function Add() As ReportingApplication
			_logger.Debug(BusinessContext, "Executing Add()")
			
			Return DirectCast(MyBase.Add(),ReportingApplication)
		End Function
		''' <summary>
		''' Typed wrapper that hands removal of Item to the base.
		''' </summary>
		Public Overridable Sub Remove ( ByVal Item As ReportingInfo.ReportingApplication )
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ReportingInfo.ReportingApplication)")
			MyBase.Remove(Item)
		End Sub
		
		''' <summary>
		''' Builds the single schema for this collection and registers it. When strFullName or
		''' strItemCaption is Nothing or empty, the default is used instead: _List.FullName for the
		''' name and "Reporting Application" for the caption.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			
			Dim schema As New Schema
			If Not String.IsNullOrEmpty(strFullName) Then
				schema.Name =strFullName
			Else
				schema.Name =me._List.FullName
			End If
			If Not String.IsNullOrEmpty(strItemCaption) Then
				schema.ItemCaption =strItemCaption
			Else
				schema.ItemCaption ="Reporting Application"
			End If
			' Every column-backed property below maps to a column of the TRS_APPLICATION table.
			schema.TableName = "TRS_APPLICATION"
			
			schema.UsePrimarySearchGroup = True
			schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
		    Dim sp As StringValuePropertyInfo
		    Dim sp1 As StringValuePropertyInfo
		    Dim sp2 As StringValuePropertyInfo
		    Dim dp As DecimalValuePropertyInfo
		    Dim bp As BooleanValuePropertyInfo
		    Dim sp3 As StringValuePropertyInfo
		    Dim dp1 As DateValuePropertyInfo
		    Dim sp4 As StringValuePropertyInfo
		    Dim dp2 As DateValuePropertyInfo
		    Dim lp As LongValuePropertyInfo
		    Dim bp1 As BooleanValuePropertyInfo
		    Dim bp2 As BooleanValuePropertyInfo
		    Dim cp As CodePropertyInfo
		    Dim cp1 As CodePropertyInfo
		    Dim bp3 As BooleanValuePropertyInfo
		    Dim bp4 As BooleanValuePropertyInfo
		    Dim bp5 As BooleanValuePropertyInfo
		    Dim op As ObjectValuePropertyInfo
		    Dim lp1 As ListPropertyInfo
		    Dim lp2 As ListPropertyInfo
		    Dim lp3 As ListPropertyInfo
		    Dim lp4 As ListPropertyInfo
		    Dim lp5 As ListPropertyInfo
		    Dim lp6 As ListPropertyInfo
		    Dim lp7 As ListPropertyInfo


		    ' Application is the only property given a KeyPosition, so it alone forms the key. Its
		    ' values are upper-cased and limited to 0 to 120 characters. The child lists below are
		    ' linked to the parent through this value.
		    sp = New StringValuePropertyInfo()
		    With sp
		        
		        .Name = "Application"
		        .ColumnName = "APPLICATION"
		        .Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
		        
		        .Caption = "Application"
		        .IsValueType = true
		        .KeyPosition = 1
		        .IsNumberGeneratedUpfront = false
		        .Unicode = false
		        
		        .TypeRef ="APPLICATION_CODE_MEDIUM"
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 120
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
		    End With
		    schema.Add(sp)
		    
		    ' ProgramName and HelpText are plain non-Unicode strings without a capitalization
		    ' rule. They are limited to 200 and 2000 characters.
		    sp1 = New StringValuePropertyInfo()
		    With sp1
		        
		        .Name = "ProgramName"
		        .ColumnName = "PROGRAM_NAME"
		        .Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
		        
		        .Caption = "Program Name"
		        .IsValueType = true
		        .IsNumberGeneratedUpfront = false
		        .Unicode = false
		        
		        .TypeRef ="FILE_PATH"
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 200
		    End With
		    schema.Add(sp1)
		    
		    sp2 = New StringValuePropertyInfo()
		    With sp2
		        
		        .Name = "HelpText"
		        .ColumnName = "HELP_TEXT"
		        .Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
		        
		        .Caption = "Help Text"
		        .IsValueType = true
		        .IsNumberGeneratedUpfront = false
		        .Unicode = false
		        
		        .TypeRef ="COMMENTS_LONG"
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 2000
		    End With
		    schema.Add(sp2)
		    
		    ' JobPriority accepts decimals from -999999999999999999 to 999999999999999999, which
		    ' is eighteen nines either side of zero.
		    dp = New DecimalValuePropertyInfo()
		    With dp
		        
		        .Name = "JobPriority"
		        .ColumnName = "JOB_PRIORITY"
		        .Type = GetType(Decimal)
				.PropertyType = PropertyTypeEnum.Value
		        
		        .Caption = "Job Priority"
		        .IsValueType = true
		        .IsNumberGeneratedUpfront = false
		        .Unicode = false
		        
		        .TypeRef ="numeric"
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinValue = -999999999999999999D
				.MaxValue = 999999999999999999D
		    End With
		    schema.Add(dp)
		    
		    ' AllowKillFlag defaults to True. The two other YES_NO flags defined further down
		    ' default to False.
		    bp = New BooleanValuePropertyInfo()
		    With bp
		        
		        .Name = "AllowKillFlag"
		        .ColumnName = "ALLOW_KILL_FLAG"    
		        .Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
		        
		        .Caption = "Allow Kill Flag"
		        .IsValueType = true
		        .IsNumberGeneratedUpfront = false
		        .Unicode = false
		        
		        .TypeRef ="YES_NO"
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		        .DefaultValue = True
		    End With
		    schema.Add(bp)
		    
		    ' AddedBy and ChangedBy map to ADDOPER and MODOPER, are upper-cased, and are limited
		    ' to 20 characters.
		    sp3 = New StringValuePropertyInfo()
		    With sp3
		        
		        .Name = "AddedBy"
		        .ColumnName = "ADDOPER"
		        .Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
		        
		        .Caption = "Added By"
		        .IsValueType = true
		        .IsNumberGeneratedUpfront = false
		        .Unicode = false
		        
		        .TypeRef ="USER_ID"
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
		    End With
		    schema.Add(sp3)
		    
		    ' AddedOn maps to ADDDATE and is the only date property given a default.
		    dp1 = New DateValuePropertyInfo()
		    With dp1
		        
		        .Name = "AddedOn"
		        .ColumnName = "ADDDATE"
		        .Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
		        
		        .Caption = "Added On"
		        .IsValueType = true
		        .IsNumberGeneratedUpfront = false
		        .Unicode = false
		        
		        .TypeRef ="datetime"
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		        ' The default is computed once, when this schema is built, and uses only the date
		        ' part of the server time. For example, a server time of 14:30 gives that day at
		        ' 00:00.
		        .DefaultValue = [Global].App.ServerDateTime.Date
		    End With
		    schema.Add(dp1)
		    
		    sp4 = New StringValuePropertyInfo()
		    With sp4
		        
		        .Name = "ChangedBy"
		        .ColumnName = "MODOPER"
		        .Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Value
		        
		        .Caption = "Changed By"
		        .IsValueType = true
		        .IsNumberGeneratedUpfront = false
		        .Unicode = false
		        
		        .TypeRef ="USER_ID"
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				.MinLength = 0
				.MaxLength = 20
				.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.UpperCase
		    End With
		    schema.Add(sp4)
		    
		    ' ChangedOn maps to MODDATE and has no DefaultValue, unlike AddedOn.
		    dp2 = New DateValuePropertyInfo()
		    With dp2
		        
		        .Name = "ChangedOn"
		        .ColumnName = "MODDATE"
		        .Type = GetType(Date)
				.PropertyType = PropertyTypeEnum.Value
		        
		        .Caption = "Changed On"
		        .IsValueType = true
		        .IsNumberGeneratedUpfront = false
		        .Unicode = false
		        
		        .TypeRef ="datetime"
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		    End With
		    schema.Add(dp2)
		    
		    ' ConcurrencyId starts at 0 and is limited to the range 0 to 999999999999.
		    lp = New LongValuePropertyInfo()
		    With lp
		        
		        .Name = "ConcurrencyId"
		        .ColumnName = "CONCURRENCY_ID"    
		        .Type = GetType(Long)
				.PropertyType = PropertyTypeEnum.Value
		        
		        .Caption = "Concurrency Id"
		        .IsValueType = true
		        .IsNumberGeneratedUpfront = false
		        .Unicode = false
		        
		        .TypeRef ="CONCURRENCY_ID"
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		        .DefaultValue = 0
				.MinValue = 0L
		        .MaxValue = 999999999999L
		    End With
		    schema.Add(lp)
		    
		    bp1 = New BooleanValuePropertyInfo()
		    With bp1
		        
		        .Name = "AllowConcurrentRunsFlag"
		        .ColumnName = "ALLOW_CONCURRENT_RUNS_FLAG"    
		        .Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
		        
		        .Caption = "Allow Concurrent Runs Flag"
		        .IsValueType = true
		        .IsNumberGeneratedUpfront = false
		        .Unicode = false
		        
		        .TypeRef ="YES_NO"
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		        .DefaultValue = False
		    End With
		    schema.Add(bp1)
		    
		    bp2 = New BooleanValuePropertyInfo()
		    With bp2
		        
		        .Name = "IsOrganizationLevelReportFlag"
		        .ColumnName = "IS_ORG_LEVEL_REPORT_FLAG"    
		        .Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
		        
		        .Caption = "Is Organization Level Report Flag"
		        .IsValueType = true
		        .IsNumberGeneratedUpfront = false
		        .Unicode = false
		        
		        .TypeRef ="YES_NO"
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		        .DefaultValue = False
		    End With
		    schema.Add(bp2)
		    
		    ' Code property resolved through the generic AppCodeLookup. Its Subsystem TRS and Type
		    ' APPLICATION_TYPE parameters select which codes apply.
		    cp = New CodePropertyInfo()
		    With cp
		        .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
		        .LookupName = "AppCodeLookup"
		        .Name = "ApplicationTypeCode"
		        .ColumnName = "APPLICATION_TYPE_CODE"
		        .Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
		        
		        .Caption = "Application Type Code"
		        .IsValueType = true
		        
		        .Unicode = false
		        .TypeRef ="CODE_CODE"
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		        .Parameters.Add(new CodeParameter("Subsystem","TRS", False))
			    .Parameters.Add(new CodeParameter("Type","APPLICATION_TYPE", False))
		    End With
		    schema.Add(cp)
		    
		    ' Uses the same lookup and Subsystem as ApplicationTypeCode but passes Type
		    ' SUBMIT_TYPE, so the two properties draw on different code types.
		    cp1 = New CodePropertyInfo()
		    With cp1
		        .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Generic
		        .LookupName = "AppCodeLookup"
		        .Name = "SubmitTypeCode"
		        .ColumnName = "SUBMIT_TYPE_CODE"
		        .Type = GetType(String)
				.PropertyType = PropertyTypeEnum.Code
		        
		        .Caption = "Submit Type Code"
		        .IsValueType = true
		        
		        .Unicode = false
		        .TypeRef ="CODE_CODE"
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		        .Parameters.Add(new CodeParameter("Subsystem","TRS", False))
			    .Parameters.Add(new CodeParameter("Type","SUBMIT_TYPE", False))
		    End With
		    schema.Add(cp1)
		    
		    ' CanReportParameterBeRefreshed, HasRunPermission and HasViewPermission set no
		    ' ColumnName or TypeRef, unlike the column-backed properties above. Of the three, only
		    ' this one has no DefaultValue.
		    bp3 = New BooleanValuePropertyInfo()
		    With bp3
		        
		        .Name = "CanReportParameterBeRefreshed"    
		        .Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
		        
		        .Caption = "Can Report Parameter be Refreshed"
		        .IsValueType = true
		        
		        
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		        
		    End With
		    schema.Add(bp3)
		    
		    bp4 = New BooleanValuePropertyInfo()
		    With bp4
		        
		        ' HasRunPermission and HasViewPermission both default to False.
		        .Name = "HasRunPermission"    
		        .Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
		        
		        .Caption = "Has RUN Permission?"
		        .IsValueType = true
		        
		        
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		        .DefaultValue = False
		    End With
		    schema.Add(bp4)
		    
		    bp5 = New BooleanValuePropertyInfo()
		    With bp5
		        
		        .Name = "HasViewPermission"    
		        .Type = GetType(Boolean)
				.PropertyType = PropertyTypeEnum.Value
		        
		        .Caption = "Has VIEW Permission?"
		        .IsValueType = true
		        
		        
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		        .DefaultValue = False
		    End With
		    schema.Add(bp5)
		    
		    ' UserSetups is typed as ICodeItemList, yet it is declared with PropertyTypeEnum.Value
		    ' and has no column, TypeRef or Caption.
		    op = New ObjectValuePropertyInfo()
		    With op
		        
		        .Name = "UserSetups"    
		        .Type = GetType(ICodeItemList)
				.PropertyType = PropertyTypeEnum.Value
		        
		        .IsValueType = true
		        
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		        
		    End With
		    schema.Add(op)
		    
		    ' Each list property links a child collection by pairing a parent property with a
		    ' child property, using the Copy propagation flag. For ApplicationFiles, the parent
		    ' Application pairs with the child Application, the relationship is Cascading, and
		    ' MaxOccurs is 0.
		    lp1 = New ListPropertyInfo()
		    With lp1
		        
		        .Name = "ApplicationFiles"
		        .Type = GetType(ReportingApplicationFiles)
		        .PropertyType = PropertyTypeEnum.List
		        .IsValueType = False
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		        .Relationship.TargetCollectionInterface =GetType(ReportingApplicationFiles)
		        .Relationship.MinOccurs =0
				.Relationship.MaxOccurs =0
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading
		        .Relationship.Add(new RelationshipPair("Application","Application",true, TIMSS.Enumerations.ValuePropogationFlags.Copy))

		    End With
		    schema.Add(lp1)
		    
		    ' ApplicationParameters uses the same Application-to-Application pairing, Cascading
		    ' type and MaxOccurs 0 as ApplicationFiles.
		    lp2 = New ListPropertyInfo()
		    With lp2
		        
		        .Name = "ApplicationParameters"
		        .Type = GetType(ReportingApplicationParameters)
		        .PropertyType = PropertyTypeEnum.List
		        .IsValueType = False
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		        .Relationship.TargetCollectionInterface =GetType(ReportingApplicationParameters)
		        .Relationship.MinOccurs =0
				.Relationship.MaxOccurs =0
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading
		        .Relationship.Add(new RelationshipPair("Application","Application",true, TIMSS.Enumerations.ValuePropogationFlags.Copy))

		    End With
		    schema.Add(lp2)
		    
		    ' Differs from the other lists in three ways. Type is the item type
		    ' PersonaSecurityOnlineReport, while TargetCollectionInterface is the collection type.
		    ' MaxOccurs is 1. The parent Application pairs with the child ReportId rather than
		    ' with a child Application.
		    lp3 = New ListPropertyInfo()
		    With lp3
		        
		        .Name = "OnlineReportInfo"
		        .Type = GetType(PersonaSecurityOnlineReport)
		        .PropertyType = PropertyTypeEnum.List
				.Caption = "Online Report Information"
		        
		        .IsValueType = False
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		        .Relationship.TargetCollectionInterface =GetType(PersonaSecurityOnlineReports)
		        .Relationship.MinOccurs =0
				.Relationship.MaxOccurs =1
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading
		        .Relationship.Add(new RelationshipPair("Application","ReportId",true, TIMSS.Enumerations.ValuePropogationFlags.Copy))

		    End With
		    schema.Add(lp3)
		    
		    ' PSMApplicationInfo is the only relationship set to Prerequisite; every other list
		    ' here is Cascading. It also uses the item type for Type and MaxOccurs 1.
		    lp4 = New ListPropertyInfo()
		    With lp4
		        
		        .Name = "PSMApplicationInfo"
		        .Type = GetType(PersonaSecurityApplication)
		        .PropertyType = PropertyTypeEnum.List
				.Caption = "PSMApplication"
		        
		        .IsValueType = False
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		        .Relationship.TargetCollectionInterface =Gettype(PersonaSecurityApplications)
		        .Relationship.MinOccurs =0
				.Relationship.MaxOccurs =1
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Prerequisite
		        .Relationship.Add(new RelationshipPair("Application","Application",true, TIMSS.Enumerations.ValuePropogationFlags.Copy))

		    End With
		    schema.Add(lp4)
		    
		    ' RunDates, UserSetupBases and UserSetupList repeat the ApplicationFiles pattern:
		    ' Application paired with Application, Cascading, and MaxOccurs 0.
		    lp5 = New ListPropertyInfo()
		    With lp5
		        
		        .Name = "RunDates"
		        .Type = GetType(ReportingRunDates)
		        .PropertyType = PropertyTypeEnum.List
		        .IsValueType = False
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		        .Relationship.TargetCollectionInterface =GetType(ReportingRunDates)
		        .Relationship.MinOccurs =0
				.Relationship.MaxOccurs =0
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading
		        .Relationship.Add(new RelationshipPair("Application","Application",true, TIMSS.Enumerations.ValuePropogationFlags.Copy))

		    End With
		    schema.Add(lp5)
		    
		    lp6 = New ListPropertyInfo()
		    With lp6
		        
		        .Name = "UserSetupBases"
		        .Type = GetType(ReportingUserSetupBases)
		        .PropertyType = PropertyTypeEnum.List
		        .IsValueType = False
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		        .Relationship.TargetCollectionInterface =GetType(ReportingUserSetupBases)
		        .Relationship.MinOccurs =0
				.Relationship.MaxOccurs =0
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading
		        .Relationship.Add(new RelationshipPair("Application","Application",true, TIMSS.Enumerations.ValuePropogationFlags.Copy))

		    End With
		    schema.Add(lp6)
		    
		    lp7 = New ListPropertyInfo()
		    With lp7
		        
		        .Name = "UserSetupList"
		        .Type = GetType(ReportingUserSetupList)
		        .PropertyType = PropertyTypeEnum.List
		        .IsValueType = False
		        .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
		        .Relationship.TargetCollectionInterface =GetType(ReportingUserSetupList)
		        .Relationship.MinOccurs =0
				.Relationship.MaxOccurs =0
				.Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading
		        .Relationship.Add(new RelationshipPair("Application","Application",true, TIMSS.Enumerations.ValuePropogationFlags.Copy))

		    End With
		    schema.Add(lp7)
		    
			' The schema is registered only once all properties have been added, in the order they
			' were declared above.
			Me.Schemas.Add(schema)
			_logger.Debug("Exiting InitializeSchema")
		End Sub


	''' <summary>
	''' Returns the property descriptors for the item type that [Global].App registers for
	''' ReportingApplication. If that type exposes a public static PropertyDescriptors method,
	''' including one it inherits, the method is called with no arguments. Otherwise the descriptors
	''' come from TypeDescriptor.GetProperties on that type.
	''' </summary>
	public shared function PropertyDescriptors() as PropertyDescriptorCollection
		dim objectType as type = [Global].App.GetAPITypeForInterface(GetType(ReportingApplication))
		' FlattenHierarchy lets GetMethod find a public static PropertyDescriptors declared on a
		' base class of the resolved type.
		dim method as MethodInfo = objectType.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.FlattenHierarchy Or BindingFlags.Static)
		if method is nothing Then
			return TypeDescriptor.GetProperties(objectType)
		else
			' Invoke receives Nothing as the target because the method is static, and Nothing for
			' the arguments because it takes none. The DirectCast raises InvalidCastException if
			' the method returns something other than a PropertyDescriptorCollection.
			return DirectCast(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
		End if
	End function

End Class
End Namespace
