' Defines a typed collection of CertificationRequirementDetail business objects mapped to the
' CRT_REQUIREMENT_DETAIL table. InitializeClass records the list and item types and resolves each
' to its concrete API type through App. InitializeSchema then builds a column-by-column schema
' whose default name falls back to the list type set there, so class initialization has to run
' before schema initialization. Callers load rows either with Fill, which rewrites the inherited
' Filter with the five key values, or through the Expand overloads; Find and FindAll expand first
' and then filter in memory. The typed indexer, Add and Remove wrap the untyped base members with
' casts.
Imports System.Collections.Generic
Imports System.ComponentModel

Imports Milerel.API.Core


Namespace CertificationInfo

    ''' <summary>
    ''' CertificationRequirementDetails collection class
    ''' </summary>
	<Global.System.Serializable(),  _
	 Global.System.ComponentModel.Description("CertificationRequirementDetails"),  _
	 Global.System.ComponentModel.Bindable(true),  _
	 Global.System.ComponentModel.ListBindable(true)>  _
    Partial Public Class CertificationRequirementDetails
		Inherits Milerel.API.Core.BusinessObjectCollection

        


#Region " Private declarations "
		
		''' <summary>
		''' One logger is shared by every instance of this collection because the field is Shared.
		''' InitializeClass and InitializeSchema log without a business context, while the public
		''' methods pass BusinessContext along with each message.
		''' </summary>
		Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()


#End Region

#Region "Constructors"

		''' <summary>
        ''' Creates a new collection.
        ''' </summary>
        Public Sub New()
            ' Everything is delegated to the base collection. Name, identity and schema set-up all
            ' come from the base constructor and the overridden initializers below.
            MyBase.New()
        End Sub


        ''' <summary>
        ''' Creates a new collection with specified identity.
        ''' </summary>
        ''' <param name="UserId">The User ID.</param>
        ''' <param name="OrgId">The organization ID.</param>
        ''' <param name="OrgUnitId">The organizational unit ID.</param>
        ''' <remarks>
        ''' Use <see cref="T:Milerel.API.Generated.CertificationInfo.CertificationRequirementDetail">CertificationInfo.CertificationRequirementDetail</see> constructors to create new instances
        ''' of objects. If created through the constructor, the resulting instance can
        ''' be plugged into the collection.
        ''' </remarks>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            ' The three identity strings go to the base unchanged, with no checks here. Empty or
            ' Nothing values reach the base exactly as they were given.
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub


        ''' <summary>
        ''' Creates a new collection and initializes it with the identity of the parent.
        ''' </summary>
        ''' <param name="Name">The relationship name.</param>
        ''' <param name="ParentObject">A business object instance that contains current collection.</param>
		''' <remarks>
        ''' Use <see cref="T:Milerel.API.Generated.CertificationInfo.CertificationRequirementDetail">CertificationInfo.CertificationRequirementDetail</see> constructors to create new instances
        ''' of objects. If created through the constructor, the resulting instance can
        ''' be plugged into the collection.
		''' </remarks>
        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            ' Binds the collection to a parent object under a relationship name. That name is what
            ' InitializeClass keeps, because it only replaces an empty Name with the default.
            MyBase.New(Name, ParentObject)
        End Sub


        ''' <summary>
        ''' Initializes a new collection for later deserialization.
        ''' </summary>
		''' <param name="info">Serialization information.</param>
        ''' <param name="context">Streaming context.</param>
        Public Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            ' Required by the Serializable attribute on the class so the runtime can rebuild an
            ' instance from serialized state. All restoring is left to the base.
            MyBase.New(info, context)
        End Sub

#End Region

#Region " Schema initialization code "

        ''' <summary>
        ''' Performs minimal initialization of the class.
        ''' </summary>
        Protected Overrides Sub InitializeClass()

            ' Logged without BusinessContext, unlike the public methods, because this runs as part
            ' of set-up.
            _logger.Debug("Entering InitializeClass()")


            ' Only a zero-length name is replaced by the default. A name supplied through the
            ' relationship constructor is kept, so "Details" passed as Name stays "Details".
            If (Name.Length = 0) Then
                Name = "CertificationRequirementDetails"

            End If

            ' Tags the collection with the CertificationInfo namespace value from the enumeration.
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.CertificationInfo

            ' _List must be set here before InitializeSchema runs. That method uses _List.FullName
            ' as the schema name when no full name is passed, and it would have no type to read
            ' otherwise.
            _List = GetType(CertificationRequirementDetails)
            ' App.GetAPITypeForInterface maps the declared type to the concrete API type. The
            ' declared and concrete types are stored in separate fields, for the list here and for
            ' the item on the next two lines.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(CertificationRequirementDetail)
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region " Typed public indexer "

        ''' <summary>
        ''' Gets the CertificationRequirementDetail instance located at the specified position in the list.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As CertificationRequirementDetail
            Get
                ' A bad index returns Nothing instead of throwing. With Count = 2, indexes 0 and 1
                ' return items, while -1 and 2 both return Nothing, so callers must test the
                ' result. Both sides of the check are evaluated because And does not
                ' short-circuit, but neither side can fail.
                If (nIndex >= 0 And nIndex < MyBase.Count) Then
                    ' The base item is cast to the typed item. An element of another type would
                    ' raise an InvalidCastException here rather than return Nothing.
                    Return CType(MyBase.Item(nIndex), CertificationRequirementDetail)
                Else
                    Return Nothing
                End If
            End Get
        End Property

#End Region

#Region " Methods "

		''' <summary>
        ''' Finds instance that matches specified criteria.
        ''' </summary>
        ''' <param name="Match">A Predicate(Of CertificationRequirementDetail) to search for.</param>
        ''' <remarks>
		''' This method expands - fetches element values - the list before searching. See
		''' the <see cref="M:Milerel.API.Generated.CertificationInfo.CertificationRequirementDetails.Expand">Expand()</see> method for more information.
		''' </remarks>
		Public Function Find(ByVal [Match] As Predicate(Of CertificationRequirementDetail)) As CertificationRequirementDetail
            ' Each call logs with BusinessContext so the message can be tied to the current
            ' context.
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CertificationRequirementDetail))")

            ' The predicate is checked before Expand, so a missing predicate throws
            ' ArgumentNullException without triggering any fetch.
            If [Match] Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' Expand returns this same collection cast to its typed form. The search below
            ' therefore runs over whatever the collection holds after expanding.
            Dim exp As CertificationRequirementDetails = Me.Expand()
            ' The chain runs lazily. Each BusinessObject is cast to
            ' CertificationRequirementDetail, then tested with the predicate through a Func built
            ' from Match.Invoke. FirstOrDefault stops at the first match, so later elements are
            ' never cast or tested. An empty collection or no match gives Nothing, and a
            ' non-matching element type throws InvalidCastException.
            Return Enumerable.FirstOrDefault(Enumerable.Where(Of CertificationRequirementDetail)(Enumerable.Select(Of BusinessObject, CertificationRequirementDetail)(exp, DirectCast(Function(obj As BusinessObject) DirectCast(obj, CertificationRequirementDetail), Func(Of BusinessObject, CertificationRequirementDetail))), New Func(Of CertificationRequirementDetail, Boolean)(AddressOf [Match].Invoke)))
        End Function

        ''' <summary>
        ''' Finds all instances that match specified criteria.
        ''' </summary>
        Public Function FindAll(ByVal [Match] As Predicate(Of CertificationRequirementDetail)) As List(Of CertificationRequirementDetail)
            ' Logs with BusinessContext, as Find does.
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CertificationRequirementDetail))")

            ' As in Find, a missing predicate fails before anything is fetched.
            If [Match] Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            ' The search needs the collection expanded first, so FindAll expands just as Find
            ' does.
            Dim exp As CertificationRequirementDetails = Me.Expand()
            ' Uses the same cast-and-filter chain as Find, but ToList walks every element and
            ' copies the matches into a new List. An empty List comes back when nothing matches.
            ' Adding to or removing from the returned list does not change this collection.
            Return Enumerable.ToList(Enumerable.Where(Of CertificationRequirementDetail)(Enumerable.Select(Of BusinessObject, CertificationRequirementDetail)(exp, DirectCast(Function(obj As BusinessObject) DirectCast(obj, CertificationRequirementDetail), Func(Of BusinessObject, CertificationRequirementDetail))), New Func(Of CertificationRequirementDetail, Boolean)(AddressOf [Match].Invoke)))
        End Function

        ''' <summary>
        ''' Retrieves instances on demand.
        ''' </summary>
        ''' <returns>Current collection.</returns>
        Public Overloads Function Expand() As CertificationRequirementDetails
            ' Expand is declared Overloads with the typed return type only, so callers avoid a
            ' cast. All retrieval is done by the base.
            _logger.Debug(BusinessContext, "Executing Expand()")

            ' The base result is cast to this type. Because Find and FindAll iterate the value
            ' returned here, the base must return a CertificationRequirementDetails instance or
            ' the cast throws.
            Return DirectCast(MyBase.Expand(), CertificationRequirementDetails)
        End Function

        ''' <summary>
        ''' Retrieves instances on demand based on provided filter.
        ''' </summary>
        ''' <param name="newFilter">A specialized Filter instance.</param>
        ''' <returns>Current collection.</returns>
        Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As CertificationRequirementDetails
            ' Logs with BusinessContext, like the parameterless overload.
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

            ' The given filter goes straight to the base, and only the return value is cast to
            ' this type.
            Return DirectCast(MyBase.Expand(newFilter), CertificationRequirementDetails)
        End Function

        ''' <summary>
        ''' Retrieves instances on demand based on provided filter.
        ''' </summary>
        ''' <param name="newFilter">A specialized Filter instance.</param>
        ''' <param name="append">Indicates whether to append fetched instances to current collection or overwrite current collection.</param>
        ''' <returns>Current collection.</returns>
		Public Overloads Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As CertificationRequirementDetails
            ' Logs with BusinessContext, like the other Expand overloads.
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

			' The append flag is passed to the base unchanged, so whether fetched rows add to the
			' collection or replace it depends entirely on that flag.
			Return DirectCast(MyBase.Expand(newFilter, append), CertificationRequirementDetails)
        End Function

		''' <summary>
        ''' Fills collection based on primary identity values.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal CertificationCode As String, ByVal RequirementId As String, ByVal OptionNumber As Decimal)
            ' Logs with BusinessContext before the Filter is rewritten.
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal CertificationCode As String,ByVal RequirementId As String,ByVal OptionNumber As Decimal)")

            ' Resetting first drops any criteria left over from earlier calls. Without it, the
            ' five key values below would be combined with stale conditions on the shared Filter.
            Filter.Reset()
            ' The five criteria follow KeyPosition 1 to 5 in the schema. For example, Fill("O1",
            ' "U1", "CERT", "REQ", 1D) filters on OrganizationId O1, OrganizationUnitId U1,
            ' CertificationCode CERT, RequirementId REQ and OptionNumber 1.
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Filter.Add("CertificationCode", CertificationCode)
            Filter.Add("RequirementId", RequirementId)
            ' OptionNumber is added as a Decimal, matching the DecimalValuePropertyInfo declared
            ' for it in the schema.
            Filter.Add("OptionNumber", OptionNumber)
            ' The parameterless base Fill runs with the Filter just built, so calling it before
            ' the Add lines would use the old criteria.
            Fill()
        End Sub

        ''' <summary>
        ''' Adds new CertificationRequirementDetail instance to the collection.
        ''' </summary>
        Public Overridable Function Add(ByVal Item As Milerel.API.Generated.CertificationInfo.CertificationRequirementDetail) As Integer
            ' Logs with BusinessContext before the item is handed to the base.
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CertificationInfo.CertificationRequirementDetail)")

            MyBase.Add(Item)
            ' The returned value is Count minus one, read after the base Add. It equals the new
            ' item's index when the base appends at the end: a collection holding 3 items returns
            ' 3.
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Adds new CertificationRequirementDetail instance to the collection and returns created instance.
        ''' </summary>
        Public Overridable Function Add() As CertificationRequirementDetail
            ' Logs with BusinessContext before the base creates the item.
            _logger.Debug(BusinessContext, "Executing Add()")

            ' The base creates and adds the instance itself. The result is cast to the typed item,
            ' so callers get a CertificationRequirementDetail without casting.
            Return DirectCast(MyBase.Add(), CertificationRequirementDetail)
        End Function

        ''' <summary>
        ''' Removes CertificationRequirementDetail instance from the collection.
        ''' </summary>
        Public Overridable Sub Remove(ByVal Item As CertificationRequirementDetail)
            ' Logs with BusinessContext before the item is removed.
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CertificationInfo.CertificationRequirementDetail)")

            ' Removal goes to the untyped base Remove, and the typed parameter only limits what
            ' callers can pass.
            MyBase.Remove(Item)
        End Sub

#End Region

#Region " Schema initialization code "

		''' <summary>
        ''' Builds the schema of the collection and registers it.
        ''' </summary>
        ''' <param name="strFullName">The full name of the type.</param>
        ''' <param name="strItemCaption">Caption to be used for error messages.</param>
         Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
			' Logged without BusinessContext, the same as InitializeClass.
			_logger.Debug("Entering InitializeSchema")
	
			
		    ' The schema is built completely in this local and registered only at the end. If any
		    ' step throws, no partial schema is added to Schemas.
		    Dim tmpSchema As New Milerel.API.Core.Schema
            ' An empty or Nothing full name falls back to _List.FullName, which relies on
            ' InitializeClass having set _List first.
            If Not String.IsNullOrEmpty(strFullName) Then
                tmpSchema.Name = strFullName
            Else
                tmpSchema.Name = _List.FullName
            End If
            ' The caption falls back to a fixed readable name when none is passed. Per the
            ' parameter description, this caption is used in error messages.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                tmpSchema.ItemCaption = strItemCaption
            Else
                tmpSchema.ItemCaption = "Certification Requirement Detail"
            End If
            ' Every ColumnName below belongs to this table, and DatabaseObjectType on the next
            ' lines marks it as a table.
            tmpSchema.TableName = "CRT_REQUIREMENT_DETAIL"
            tmpSchema.UsePrimarySearchGroup = True
            tmpSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
		
	
			'---  OrganizationId 
			
			Dim OrganizationId As New Milerel.API.Core.StringValuePropertyInfo()
				OrganizationId.Name = "OrganizationId"
				OrganizationId.ColumnName = "ORG_ID"
				OrganizationId.Type = GetType(String)
				OrganizationId.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				OrganizationId.Caption = "Organization Id"
				OrganizationId.IsValueType = True
				' KeyPosition appears on exactly five properties, OrganizationId through
				' OptionNumber, numbered 1 to 5. That is the same order in which the key-based
				' Fill adds its criteria.
				OrganizationId.KeyPosition = 1
				OrganizationId.IsNumberGeneratedUpfront = False
				OrganizationId.Unicode = False
				OrganizationId.TypeRef = "varchar"
				OrganizationId.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				OrganizationId.MinLength = 0
				' Both organization keys allow 0 to 8000 characters with TypeRef "varchar". The
				' code-typed columns allow 24 at most.
				OrganizationId.MaxLength = 8000
				OrganizationId.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
			
			tmpSchema.Add(OrganizationId)
			
			'---  OrganizationUnitId 
			
			Dim OrganizationUnitId As New Milerel.API.Core.StringValuePropertyInfo()
				OrganizationUnitId.Name = "OrganizationUnitId"
				OrganizationUnitId.ColumnName = "ORG_UNIT_ID"
				OrganizationUnitId.Type = GetType(String)
				OrganizationUnitId.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				OrganizationUnitId.Caption = "Organization Unit Id"
				OrganizationUnitId.IsValueType = True
				OrganizationUnitId.KeyPosition = 2
				OrganizationUnitId.IsNumberGeneratedUpfront = False
				OrganizationUnitId.Unicode = False
				OrganizationUnitId.TypeRef = "varchar"
				OrganizationUnitId.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				OrganizationUnitId.MinLength = 0
				OrganizationUnitId.MaxLength = 8000
				OrganizationUnitId.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
			
			tmpSchema.Add(OrganizationUnitId)
			
			'---  CertificationCode 
			
			Dim CertificationCode As New Milerel.API.Core.StringValuePropertyInfo()
				CertificationCode.Name = "CertificationCode"
				CertificationCode.ColumnName = "CERTIFICATION_CODE"
				CertificationCode.Type = GetType(String)
				CertificationCode.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				CertificationCode.Caption = "Certification Code"
				CertificationCode.IsValueType = True
				CertificationCode.KeyPosition = 3
				CertificationCode.IsNumberGeneratedUpfront = False
				CertificationCode.Unicode = False
				CertificationCode.TypeRef = "CODE_CODE"
				CertificationCode.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				CertificationCode.MinLength = 0
				' CertificationCode and RequirementId share TypeRef "CODE_CODE" with a
				' 24-character limit.
				CertificationCode.MaxLength = 24
				CertificationCode.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
			
			tmpSchema.Add(CertificationCode)
			
			'---  RequirementId 
			
			Dim RequirementId As New Milerel.API.Core.StringValuePropertyInfo()
				RequirementId.Name = "RequirementId"
				RequirementId.ColumnName = "REQUIREMENT_ID"
				RequirementId.Type = GetType(String)
				RequirementId.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				RequirementId.Caption = "Requirement Id"
				RequirementId.IsValueType = True
				RequirementId.KeyPosition = 4
				RequirementId.IsNumberGeneratedUpfront = False
				RequirementId.Unicode = False
				RequirementId.TypeRef = "CODE_CODE"
				RequirementId.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				RequirementId.MinLength = 0
				RequirementId.MaxLength = 24
				RequirementId.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
			
			tmpSchema.Add(RequirementId)
			
			'---  OptionNumber 
			
			Dim OptionNumber As New Milerel.API.Core.DecimalValuePropertyInfo()
				OptionNumber.Name = "OptionNumber"
				OptionNumber.ColumnName = "OPTION_NUMBER"
				OptionNumber.Type = GetType(Decimal)
				OptionNumber.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				OptionNumber.Caption = "Option Number"
				OptionNumber.IsValueType = True
				OptionNumber.KeyPosition = 5
				OptionNumber.IsNumberGeneratedUpfront = False
				OptionNumber.Unicode = False
				OptionNumber.TypeRef = "numeric"
				OptionNumber.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The bounds are eighteen nines on each side, so OptionNumber accepts any value
				' from -999999999999999999 to 999999999999999999.
				OptionNumber.MinValue = -999999999999999999D
				OptionNumber.MaxValue = 999999999999999999D
			
			tmpSchema.Add(OptionNumber)
			
			'---  CourseCode 
			
			Dim CourseCode As New Milerel.API.Core.StringValuePropertyInfo()
				CourseCode.Name = "CourseCode"
				CourseCode.ColumnName = "COURSE_CODE"
				CourseCode.Type = GetType(String)
				CourseCode.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				CourseCode.Caption = "Course Code"
				CourseCode.IsValueType = True
				' CourseCode has no KeyPosition, so it is not part of the key. The same holds for
				' every property after OptionNumber.
				CourseCode.IsNumberGeneratedUpfront = False
				CourseCode.Unicode = False
				CourseCode.TypeRef = "CODE_CODE"
				CourseCode.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				CourseCode.MinLength = 0
				CourseCode.MaxLength = 24
				CourseCode.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
			
			tmpSchema.Add(CourseCode)
			
			'---  ExamCode 
			
			Dim ExamCode As New Milerel.API.Core.StringValuePropertyInfo()
				ExamCode.Name = "ExamCode"
				ExamCode.ColumnName = "EXAM_CODE"
				ExamCode.Type = GetType(String)
				ExamCode.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				ExamCode.Caption = "Exam Code"
				ExamCode.IsValueType = True
				ExamCode.IsNumberGeneratedUpfront = False
				ExamCode.Unicode = False
				ExamCode.TypeRef = "CODE_CODE"
				ExamCode.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				ExamCode.MinLength = 0
				ExamCode.MaxLength = 24
				ExamCode.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
			
			tmpSchema.Add(ExamCode)
			
			'---  ProgramId 
			
			Dim ProgramId As New Milerel.API.Core.StringValuePropertyInfo()
				ProgramId.Name = "ProgramId"
				ProgramId.ColumnName = "PROGRAM_ID"
				ProgramId.Type = GetType(String)
				ProgramId.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				ProgramId.Caption = "Program Id"
				ProgramId.IsValueType = True
				ProgramId.IsNumberGeneratedUpfront = False
				ProgramId.Unicode = False
				ProgramId.TypeRef = "CODE_CODE"
				ProgramId.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				ProgramId.MinLength = 0
				ProgramId.MaxLength = 24
				ProgramId.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
			
			tmpSchema.Add(ProgramId)
			
			'---  ProductId 
			
			Dim ProductId As New Milerel.API.Core.LongValuePropertyInfo()
				ProductId.Name = "ProductId"
				ProductId.ColumnName = "PRODUCT_ID"
				' ProductId is a Long, unlike the string product columns. Its bounds use the same
				' eighteen nines as OptionNumber.
				ProductId.Type = GetType(Long)
				ProductId.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				ProductId.Caption = "Product Id"
				ProductId.IsValueType = True
				ProductId.IsNumberGeneratedUpfront = False
				ProductId.Unicode = False
				ProductId.TypeRef = "NUMERIC_ID"
				ProductId.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				ProductId.MinValue = -999999999999999999
				ProductId.MaxValue = 999999999999999999
			
			tmpSchema.Add(ProductId)
			
			'---  ParentProduct 
			
			Dim ParentProduct As New Milerel.API.Core.StringValuePropertyInfo()
				ParentProduct.Name = "ParentProduct"
				ParentProduct.ColumnName = "PARENT_PRODUCT"
				ParentProduct.Type = GetType(String)
				ParentProduct.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				ParentProduct.Caption = "Parent Product"
				ParentProduct.IsValueType = True
				ParentProduct.IsNumberGeneratedUpfront = False
				ParentProduct.Unicode = False
				ParentProduct.TypeRef = "PRODUCT_CODE"
				ParentProduct.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				ParentProduct.MinLength = 0
				ParentProduct.MaxLength = 24
				ParentProduct.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
			
			tmpSchema.Add(ParentProduct)
			
			'---  ProductCode 
			
			Dim ProductCode As New Milerel.API.Core.StringValuePropertyInfo()
				ProductCode.Name = "ProductCode"
				ProductCode.ColumnName = "PRODUCT_CODE"
				ProductCode.Type = GetType(String)
				ProductCode.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				ProductCode.Caption = "Product Code"
				ProductCode.IsValueType = True
				ProductCode.IsNumberGeneratedUpfront = False
				ProductCode.Unicode = False
				ProductCode.TypeRef = "PRODUCT_CODE"
				ProductCode.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				ProductCode.MinLength = 0
				ProductCode.MaxLength = 24
				ProductCode.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
			
			tmpSchema.Add(ProductCode)
			
			'---  Subsystem 
			
			Dim Subsystem As New Milerel.API.Core.StringValuePropertyInfo()
				Subsystem.Name = "Subsystem"
				Subsystem.ColumnName = "SUBSYSTEM"
				Subsystem.Type = GetType(String)
				Subsystem.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				Subsystem.Caption = "Subsystem"
				Subsystem.IsValueType = True
				Subsystem.IsNumberGeneratedUpfront = False
				Subsystem.Unicode = False
				Subsystem.TypeRef = "SUBSYSTEM_CODE"
				Subsystem.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				Subsystem.MinLength = 0
				' Subsystem is limited to 4 characters. Its values are checked only by this
				' length, even though the code properties below pass subsystem names such as "CRT"
				' and "TRN" as lookup parameters.
				Subsystem.MaxLength = 4
				Subsystem.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
			
			tmpSchema.Add(Subsystem)
			
			'---  CECredits 
			
			Dim CECredits As New Milerel.API.Core.DecimalValuePropertyInfo()
				CECredits.Name = "CECredits"
				CECredits.ColumnName = "CE_CREDITS"
				CECredits.Type = GetType(Decimal)
				CECredits.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				CECredits.Caption = "CE Credits"
				CECredits.IsValueType = True
				CECredits.IsNumberGeneratedUpfront = False
				CECredits.Unicode = False
				CECredits.TypeRef = "CE_CREDIT"
				CECredits.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' CECredits defaults to 0. Its bounds give eight integer digits and two decimals,
				' so 99999999.99 is accepted and 100000000 is out of range.
				CECredits.DefaultValue = 0
				CECredits.MinValue = -99999999.99D
				CECredits.MaxValue = 99999999.99D
			
			tmpSchema.Add(CECredits)
			
			'---  Description 
			
			Dim Description As New Milerel.API.Core.StringValuePropertyInfo()
				Description.Name = "Description"
				Description.ColumnName = "DESCRIPTION"
				Description.Type = GetType(String)
				Description.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				Description.Caption = "Description"
				Description.IsValueType = True
				Description.IsNumberGeneratedUpfront = False
				Description.Unicode = False
				Description.TypeRef = "MEDIUM_DESCRIPTION"
				Description.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				Description.MinLength = 0
				Description.MaxLength = 50
				Description.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
			
			tmpSchema.Add(Description)
			
			'---  AddedBy 
			
			Dim AddedBy As New Milerel.API.Core.StringValuePropertyInfo()
				AddedBy.Name = "AddedBy"
				AddedBy.ColumnName = "ADDOPER"
				AddedBy.Type = GetType(String)
				AddedBy.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				AddedBy.Caption = "Added By"
				AddedBy.IsValueType = True
				AddedBy.IsNumberGeneratedUpfront = False
				AddedBy.Unicode = False
				AddedBy.TypeRef = "USER_ID"
				AddedBy.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				AddedBy.MinLength = 0
				AddedBy.MaxLength = 20
				AddedBy.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
			
			tmpSchema.Add(AddedBy)
			
			'---  AddedOn 
			
			Dim AddedOn As New Milerel.API.Core.DateValuePropertyInfo()
				AddedOn.Name = "AddedOn"
				AddedOn.ColumnName = "ADDDATE"
				AddedOn.Type = GetType(Date)
				AddedOn.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				AddedOn.Caption = "Added On"
				AddedOn.IsValueType = True
				AddedOn.IsNumberGeneratedUpfront = False
				AddedOn.Unicode = False
				AddedOn.TypeRef = "datetime"
				AddedOn.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' The default is read from App.ServerDateTime once, while this schema is being
				' built, and only its date part is kept. A schema built one day supplies that
				' day's date, not the date a later row is added.
				AddedOn.DefaultValue = App.ServerDateTime.Date
			
			tmpSchema.Add(AddedOn)
			
			'---  ChangedBy 
			
			Dim ChangedBy As New Milerel.API.Core.StringValuePropertyInfo()
				ChangedBy.Name = "ChangedBy"
				ChangedBy.ColumnName = "MODOPER"
				ChangedBy.Type = GetType(String)
				ChangedBy.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				ChangedBy.Caption = "Changed By"
				ChangedBy.IsValueType = True
				ChangedBy.IsNumberGeneratedUpfront = False
				ChangedBy.Unicode = False
				ChangedBy.TypeRef = "USER_ID"
				ChangedBy.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				ChangedBy.MinLength = 0
				ChangedBy.MaxLength = 20
				ChangedBy.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
			
			tmpSchema.Add(ChangedBy)
			
			'---  ChangedOn 
			
			Dim ChangedOn As New Milerel.API.Core.DateValuePropertyInfo()
				ChangedOn.Name = "ChangedOn"
				ChangedOn.ColumnName = "MODDATE"
				ChangedOn.Type = GetType(Date)
				ChangedOn.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				ChangedOn.Caption = "Changed On"
				ChangedOn.IsValueType = True
				ChangedOn.IsNumberGeneratedUpfront = False
				ChangedOn.Unicode = False
				ChangedOn.TypeRef = "datetime"
				' ChangedOn has no DefaultValue, unlike AddedOn.
				ChangedOn.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
			
			tmpSchema.Add(ChangedOn)
			
			'---  ConcurrencyId 
			
			Dim ConcurrencyId As New Milerel.API.Core.LongValuePropertyInfo()
				ConcurrencyId.Name = "ConcurrencyId"
				ConcurrencyId.ColumnName = "CONCURRENCY_ID"
				ConcurrencyId.Type = GetType(Long)
				ConcurrencyId.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				ConcurrencyId.Caption = "Concurrency Id"
				ConcurrencyId.IsValueType = True
				ConcurrencyId.IsNumberGeneratedUpfront = False
				ConcurrencyId.Unicode = False
				ConcurrencyId.TypeRef = "CONCURRENCY_ID"
				ConcurrencyId.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				' ConcurrencyId starts at 0, and its range is 0 to 999999999999, so negative
				' values fall outside it.
				ConcurrencyId.DefaultValue = 0
				ConcurrencyId.MinValue = 0
				ConcurrencyId.MaxValue = 999999999999
			
			tmpSchema.Add(ConcurrencyId)
			
			'---  Comments 
			
			Dim Comments As New Milerel.API.Core.StringValuePropertyInfo()
				Comments.Name = "Comments"
				Comments.ColumnName = "COMMENTS"
				Comments.Type = GetType(String)
				Comments.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
				Comments.Caption = "Comments"
				Comments.IsValueType = True
				Comments.IsNumberGeneratedUpfront = False
				Comments.Unicode = False
				Comments.TypeRef = "COMMENTS_MEDIUM"
				Comments.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				Comments.MinLength = 0
				' Comments allows up to 255 characters, the widest limit after the 8000-character
				' organization keys.
				Comments.MaxLength = 255
				Comments.Capitalization = TIMSS.Enumerations.CapitalizationRuleEnum.NoChange
			
			tmpSchema.Add(Comments)
			
		    '---  c-code property
			Dim RequirementTypeCode = New Milerel.API.Core.CodePropertyInfo
			With RequirementTypeCode
				' FromSystemTable lookups all use the "AppCodeLookup" name. What changes between
				' them is only the pair of fixed Subsystem and Type parameters.
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.FromSystemTable
				.LookupName = "AppCodeLookup"
                
                .Name = "RequirementTypeCode"
				.ColumnName = "REQUIREMENT_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Requirement Type Code"
				.IsValueType = True
				
				.Unicode = False
                .TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				
			    ' Both parameters pass fixed strings with the flag False. Here they select
			    ' subsystem CRT and type REQUIREMENT_TYPE.
			    .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem","CRT", False))
			    .Parameters.Add(New Milerel.API.Core.CodeParameter("Type","REQUIREMENT_TYPE", False))
			End With
			tmpSchema.Add(RequirementTypeCode)
			
		    '---  c-code property
			Dim CourseTypeCode = New Milerel.API.Core.CodePropertyInfo
			With CourseTypeCode
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.FromSystemTable
				.LookupName = "AppCodeLookup"
                
                .Name = "CourseTypeCode"
				.ColumnName = "COURSE_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Course Type Code"
				.IsValueType = True
				
				.Unicode = False
                .TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				
			    ' The course type lookup uses subsystem TRN rather than CRT, with type
			    ' COURSE_TYPE.
			    .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem","TRN", False))
			    .Parameters.Add(New Milerel.API.Core.CodeParameter("Type","COURSE_TYPE", False))
			End With
			tmpSchema.Add(CourseTypeCode)
			
		    '---  c-code property
			Dim CECreditTypeCode = New Milerel.API.Core.CodePropertyInfo
			With CECreditTypeCode
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.FromSystemTable
				.LookupName = "AppCodeLookup"
                
                .Name = "CECreditTypeCode"
				.ColumnName = "CE_CREDIT_TYPE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "CE Credit Type Code"
				.IsValueType = True
				
				.Unicode = False
                .TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				
			    ' The credit type lookup also uses subsystem TRN, with type CE_CREDIT_TYPE.
			    .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem","TRN", False))
			    .Parameters.Add(New Milerel.API.Core.CodeParameter("Type","CE_CREDIT_TYPE", False))
			End With
			tmpSchema.Add(CECreditTypeCode)
			
		    '---  c-code property
			Dim RequirementMetCode = New Milerel.API.Core.CodePropertyInfo
			With RequirementMetCode
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.FromSystemTable
				.LookupName = "AppCodeLookup"
                
                .Name = "RequirementMetCode"
				.ColumnName = "REQUIREMENT_MET_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Requirement Met Code"
				.IsValueType = True
				
				.Unicode = False
                .TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				
			    ' Met codes come from subsystem CRT with type REQUIREMENT_MET.
			    .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem","CRT", False))
			    .Parameters.Add(New Milerel.API.Core.CodeParameter("Type","REQUIREMENT_MET", False))
			End With
			tmpSchema.Add(RequirementMetCode)
			
		    '---  c-lookup property
			Dim PreviousCertification = New Milerel.API.Core.CodePropertyInfo
			With PreviousCertification
				' PreviousCertification is the only property whose lookup is FromMethod, and its
				' LookupName matches its own property name.
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.FromMethod
				.LookupName = "PreviousCertification"
                
                .Name = "PreviousCertification"
				.ColumnName = "PREVIOUS_CERTIFICATION"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Previous Certification"
				.IsValueType = True
				
				.Unicode = False
                .TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				
			    ' Each parameter pairs a column name with a property name defined earlier in this
			    ' schema, and all three are flagged True. Every system-table lookup above passes
			    ' fixed values flagged False instead.
			    .Parameters.Add(New Milerel.API.Core.CodeParameter("CERTIFICATION_CODE", "CertificationCode", True))
			    .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_ID", "OrganizationId", True))
			    .Parameters.Add(New Milerel.API.Core.CodeParameter("ORG_UNIT_ID", "OrganizationUnitId", True))
			End With
			tmpSchema.Add(PreviousCertification)
			
		    '---  c-code property
			Dim PassGradeCode = New Milerel.API.Core.CodePropertyInfo
			With PassGradeCode
				.LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.FromSystemTable
				.LookupName = "AppCodeLookup"
                
                .Name = "PassGradeCode"
				.ColumnName = "PASS_GRADE_CODE"
				.Type = GetType(String)
				.PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
				.Caption = "Pass Grade Code"
				.IsValueType = True
				
				.Unicode = False
                .TypeRef = "CODE_CODE"
				.AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
				
			    ' Grades come from subsystem TRN with type GRADE.
			    .Parameters.Add(New Milerel.API.Core.CodeParameter("Subsystem","TRN", False))
			    .Parameters.Add(New Milerel.API.Core.CodeParameter("Type","GRADE", False))
			End With
			tmpSchema.Add(PassGradeCode)
			
			' The finished schema is registered with this collection's Schemas, which is the only
			' place tmpSchema is kept after this method returns.
			Me.Schemas.Add(tmpSchema)
			' The exit message is logged only after the schema has been added.
			_logger.Debug("Exiting InitializeSchema")
        End Sub

#End Region

#Region " Property descriptors "

        ''' <summary>
        ''' Gets the property descriptors of the item type.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Shared, so it works without an instance. The item interface is resolved to its
            ' concrete API type in the same way InitializeClass resolves _Item.
            Dim itemType As System.Type = App.GetAPITypeForInterface(GetType(CertificationRequirementDetail))
            ' The search looks for a public static PropertyDescriptors method on that concrete
            ' type. FlattenHierarchy also finds one declared on a base class.
            Dim descriptorsMethod As System.Reflection.MethodInfo = itemType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            If descriptorsMethod Is Nothing Then
                ' Without such a method, the descriptors come from TypeDescriptor for the concrete
                ' item type.
                Return System.ComponentModel.TypeDescriptor.GetProperties(itemType)
            Else
                ' The method found is invoked as static, with no target and no arguments, and its
                ' result is cast to PropertyDescriptorCollection.
                Return CType(descriptorsMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

#End Region

    End Class

End Namespace
