Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Reflection

Imports Milerel.API.Core
Imports Milerel.API.Generated.GlobalDataCacheInfo
Imports Milerel.Logging
Imports Milerel.Common.Core
Imports TIMSS.Enumerations
Imports TIMSS.Shared

Namespace ProductInfo
    <     System.Serializable(),
     System.ComponentModel.Description("ProductEducationList"),
     System.ComponentModel.Bindable(True),
     System.ComponentModel.ListBindable(True)
     >
    Public Class ProductEducationList
        Inherits BusinessObjectCollection

#Region " Logger "
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
#End Region

#Region " Constructors "
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub
#End Region

#Region " Initialization "
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            If Me.Name.Length = 0 Then Me.Name = "ProductEducationList"

            MyBase.MilerelNamespace = NamespaceEnum.ProductInfo

            _List = GetType(ProductEducationList)
            _ListType = App.GetAPITypeForInterface(_List)

            _Item = GetType(ProductEducation)
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub
#End Region  'Initialization

#Region " Public Interfaces "
#Region " Public Properties "

#End Region 'Public Properties

#Region "Public Methods"
        ' Default Item Property
        Public Default ReadOnly Property Item(ByVal nIndex As Integer) As ProductEducation
            Get
                If nIndex >= 0 And nIndex < Count Then
                    Return DirectCast(MyBase.Item(nIndex), ProductEducation)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public Function Find(ByVal Match As Predicate(Of ProductEducation)) As ProductEducation
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ProductEducation))")

            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim tempList = Expand()
            Return tempList.Select(Of ProductEducation)(Function(obj) DirectCast(obj, ProductEducation)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        Public Function FindAll(ByVal Match As Predicate(Of ProductEducation)) As List(Of ProductEducation)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ProductEducation))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim tempList = Expand()
            Return tempList.Select(Of ProductEducation)(Function(obj) DirectCast(obj, ProductEducation)).Where(Function(obj) Match(obj)).ToList()
        End Function

        Public Shadows Function Expand() As ProductEducationList
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter) As ProductEducationList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ProductEducationList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function

        Public Overridable Overloads Sub Fill(ByVal ProductId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal ProductId As Long)")
            Filter.Reset()
            Filter.Add("ProductId", ProductId)
            Fill()
        End Sub

        Public Overridable Overloads Function Add(ByVal Item As ProductEducation) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductEducation)")
            MyBase.Add(Item)
            Return Count - 1
        End Function

        Public Overridable Overloads Function Add() As ProductEducation
            _logger.Debug(BusinessContext, "Executing Add()")
            Return MyBase.Add()
        End Function

        Public Overridable Shadows Sub Remove(ByVal Item As ProductEducation)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductEducation)")
            MyBase.Remove(Item)
        End Sub
#End Region 'Public Methods
#End Region

#Region " Schema "
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim tempSchema As New Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                tempSchema.Name = strFullName
            Else
                tempSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then tempSchema.ItemCaption = strItemCaption Else tempSchema.ItemCaption = "Product Education"
            tempSchema.TableName = "PRODUCT_EDUCATION"
            tempSchema.UsePrimarySearchGroup = True
            tempSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.Table
            Dim tempPropInfo As StringValuePropertyInfo

            Dim tempPropInfo_0 As New StringValuePropertyInfo
            With tempPropInfo_0
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Private
                .MaxLength = 20
            End With
            tempSchema.Add(tempPropInfo_0)

            Dim tempPropInfo_1 As New DateValuePropertyInfo
            With tempPropInfo_1
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Private
            End With
            tempSchema.Add(tempPropInfo_1)

            tempPropInfo = New StringValuePropertyInfo
            With tempPropInfo
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Private
                .MaxLength = 20
            End With
            tempSchema.Add(tempPropInfo)

            Dim tempPropInfo_2 As New DateValuePropertyInfo
            With tempPropInfo_2
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Private
            End With
            tempSchema.Add(tempPropInfo_2)

            Dim tempPropInfo_3 As New LongValuePropertyInfo
            With tempPropInfo_3
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            tempSchema.Add(tempPropInfo_3)

            tempPropInfo = New StringValuePropertyInfo
            With tempPropInfo
                .Name = "CourseCode"
                .ColumnName = "COURSE_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Course Code"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Private
            End With
            tempSchema.Add(tempPropInfo)

            tempPropInfo = New StringValuePropertyInfo
            With tempPropInfo
                .Name = "ExamCode"
                .ColumnName = "EXAM_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Exam"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With
            tempSchema.Add(tempPropInfo)

            Dim tempPropInfo_4 As New BooleanValuePropertyInfo
            With tempPropInfo_4
                .Name = "GenerateExamIdFlag"
                .ColumnName = "GENERATE_EXAM_ID_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Generate Exam ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Private
                .DefaultValue = False
            End With
            tempSchema.Add(tempPropInfo_4)

            Dim tempPropInfo_5 As New BooleanValuePropertyInfo
            With tempPropInfo_5
                .Name = "GeneratePasswordFlag"
                .ColumnName = "GENERATE_PASSWORD_FLAG"
                .Type = GetType(System.Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Generate Password"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Private
                .DefaultValue = False
            End With
            tempSchema.Add(tempPropInfo_5)

            tempPropInfo = New StringValuePropertyInfo
            With tempPropInfo
                .Name = "JointSponsorMasterCustomer"
                .ColumnName = "JOINT_SPONSOR_MAST_CUST"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Co-Sponsor ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Private
                .MaxLength = CType(CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
            End With
            tempSchema.Add(tempPropInfo)

            Dim tempPropInfo_6 As New IntegerValuePropertyInfo
            With tempPropInfo_6
                .Name = "JointSponsorSubCustomer"
                .ColumnName = "JOINT_SPONSOR_SUB_CUST"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999
            End With
            tempSchema.Add(tempPropInfo_6)

            tempPropInfo = New StringValuePropertyInfo
            With tempPropInfo
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Private
                .MaxLength = 8
            End With
            tempSchema.Add(tempPropInfo)

            tempPropInfo = New StringValuePropertyInfo
            With tempPropInfo
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Private
                .MaxLength = 8
            End With
            tempSchema.Add(tempPropInfo)

            tempPropInfo = New StringValuePropertyInfo
            With tempPropInfo
                .Name = "ProctorMasterCustomer"
                .ColumnName = "PROCTOR_MAST_CUST"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Proctor ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Private
                .MaxLength = CType(CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
            End With
            tempSchema.Add(tempPropInfo)

            Dim tempPropInfo_7 As New IntegerValuePropertyInfo
            With tempPropInfo_7
                .Name = "ProctorSubCustomer"
                .ColumnName = "PROCTOR_SUB_CUST"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999
            End With
            tempSchema.Add(tempPropInfo_7)

            Dim tempPropInfo_8 As New LongValuePropertyInfo
            With tempPropInfo_8
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(System.Int64)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product ID"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            tempSchema.Add(tempPropInfo_8)

            tempPropInfo = New StringValuePropertyInfo
            With tempPropInfo
                .Name = "ProgramId"
                .ColumnName = "PROGRAM_ID"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Program"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Private
                .MinLength = 0
                .MaxLength = 24
            End With
            tempSchema.Add(tempPropInfo)

            tempPropInfo = New StringValuePropertyInfo
            With tempPropInfo
                .Name = "SponsorMasterCustomer"
                .ColumnName = "SPONSOR_MAST_CUST"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sponsor ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Private
                .MaxLength = CType(CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue, Integer)
            End With
            tempSchema.Add(tempPropInfo)

            Dim tempPropInfo_9 As New IntegerValuePropertyInfo
            With tempPropInfo_9
                .Name = "SponsorSubCustomer"
                .ColumnName = "SPONSOR_SUB_CUST"
                .Type = GetType(System.Int32)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Private
                .MinValue = 0
                .MaxValue = 999
            End With
            tempSchema.Add(tempPropInfo_9)

            Dim tempPropInfo_10 As New DateValuePropertyInfo
            With tempPropInfo_10
                .Name = "ValidUntilDate"
                .ColumnName = "VALID_UNTIL_DATE"
                .Type = GetType(System.DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Valid Thru"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Private
            End With
            tempSchema.Add(tempPropInfo_10)

            Dim tempPropInfo_11 As New CodePropertyInfo
            With tempPropInfo_11
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Customer
                .LookupName = "AppCodeLookup"
                .Name = "ActivityTypeCode"
                .ColumnName = "ACTIVITY_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Activity Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
                .Parameters.Add(New CodeParameter("Type", "ACTIVITY_TYPE", False))
            End With
            tempSchema.Add(tempPropInfo_11)

            Dim tempPropInfo_12 As New CodePropertyInfo
            With tempPropInfo_12
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Customer
                .LookupName = "AppCodeLookup"
                .Name = "ContentTypeCode"
                .ColumnName = "CONTENT_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Content Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
                .Parameters.Add(New CodeParameter("Type", "CONTENT_TYPE", False))
            End With
            tempSchema.Add(tempPropInfo_12)

            Dim tempPropInfo_13 As New CodePropertyInfo
            With tempPropInfo_13
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Customer
                .LookupName = "AppCodeLookup"
                .Name = "ExamTypeCode"
                .ColumnName = "EXAM_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Exam Type"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
                .Parameters.Add(New CodeParameter("Type", "EXAM_TYPE", False))
            End With
            tempSchema.Add(tempPropInfo_13)

            Dim tempPropInfo_14 As New CodePropertyInfo
            With tempPropInfo_14
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Customer
                .LookupName = "AppCodeLookup"
                .Name = "PassingGradeCode"
                .ColumnName = "PASSING_GRADE_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Passing Grade"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
                .Parameters.Add(New CodeParameter("Type", "GRADE", False))
            End With
            tempSchema.Add(tempPropInfo_14)

            Dim tempPropInfo_15 As New CodePropertyInfo
            With tempPropInfo_15
                .LookupType = Milerel.API.Core.LookupEnums.LookupConfigType.Customer
                .LookupName = "AppCodeLookup"
                .Name = "TranscriptLinkMethodCode"
                .ColumnName = "TRN_LINK_METHOD_CODE"
                .Type = GetType(System.String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Transcript Link"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Private
                .Parameters.Add(New CodeParameter("Subsystem", "TRN", False))
                .Parameters.Add(New CodeParameter("Type", "TRN_LINK_METHOD", False))
            End With
            tempSchema.Add(tempPropInfo_15)

            Dim tempPropInfo_16 As New ListPropertyInfo
            With tempPropInfo_16
                .Name = "EducationCEs"
                .Type = GetType(ProductInfo.ProductEducationCEs)
                .PropertyType = PropertyTypeEnum.List
                .Caption = "EducationCEs"
                .IsValueType = False
                .AccessModifier = AccessModifiers.Private
                .Relationship.TargetCollectionInterface = GetType(ProductInfo.ProductEducationCEs)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 0
                .Relationship.RelationshipType = TIMSS.Enumerations.RelationshipTypeEnum.Cascading
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, TIMSS.Enumerations.ValuePropogationFlags.Copy))
            End With
            tempSchema.Add(tempPropInfo_16)


            Schemas.Add(tempSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub
#End Region

#Region " PropertyDescriptors"
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim listItemType As Type = App.GetAPITypeForInterface(GetType(ProductInfo.ProductEducation))
            Dim info As MethodInfo = listItemType.GetMethod("PropertyDescriptors", BindingFlags.FlattenHierarchy Or BindingFlags.Static Or BindingFlags.Public)

            If info Is Nothing Then
                Return TypeDescriptor.GetProperties(listItemType)
            End If

            Return CType(info.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End Function
#End Region
    End Class
End Namespace
