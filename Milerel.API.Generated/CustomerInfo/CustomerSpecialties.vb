' Provides a typed, bindable collection of customer specialty records on top of the core
' BusinessObjectCollection, mapped to the CUS_SPECIALTY table. InitializeClass records the
' declared list and item types and asks [Global].App for the concrete types to use for them.
' InitializeSchema then describes every column, the three-part key and the code lookups. The
' public members mostly forward to the base collection and cast the results to CustomerSpecialty
' or CustomerSpecialties. Find and FindAll search the collection returned by Expand rather than
' this instance directly. The keyed Fill overload rebuilds the shared Filter before loading.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace CustomerInfo

    <Serializable(), _
     System.ComponentModel.Description("CustomerSpecialties"), _
     System.ComponentModel.Bindable(True), _
     System.ComponentModel.ListBindable(True)> _
    Public Class CustomerSpecialties

        Inherits Milerel.API.Core.BusinessObjectCollection

        ''' <summary>
        ''' A single logger is shared by all instances, and each public method writes a debug entry
        ''' to it before doing its work.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"
        ''' <summary>
        ''' Every constructor forwards to the matching base constructor and adds no state of its
        ''' own.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As Milerel.API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' This constructor is needed for deserialization because the class is marked Serializable.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

#End Region

#Region "Private Methods"
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' A name already given, for example through the Name/ParentObject constructor, is
            ' kept; only an empty name falls back to the class name.
            If Me.Name.Length = 0 Then
                Me.Name = "CustomerSpecialties"
            End If
            MyBase.MilerelNamespace = NamespaceEnum.CustomerInfo

            ' _List and _Item hold the declared types. _ListType and _ItemType hold whatever types
            ' the application maps those to, which may be different concrete classes.
            _List = GetType(CustomerSpecialties)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(CustomerSpecialty)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region "Public Properties"

        ''' <summary>
        ''' An index outside 0 to Count - 1 returns Nothing instead of throwing. For example, with
        ''' Count = 3, both index 3 and index -1 give Nothing.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CustomerSpecialty
            Get
                If (nIndex >= 0) And (nIndex < MyBase.Count) Then
                    Return CType(MyBase.Item(nIndex), CustomerSpecialty)
                Else
                    Return Nothing
                End If
            End Get
        End Property

#End Region

#Region "Public Methods"
        ''' <summary>
        ''' A null predicate throws ArgumentNullException before Expand runs. Otherwise each
        ''' expanded element is cast to CustomerSpecialty and tested in order, and the first match
        ''' is returned, or Nothing if none matches.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As System.Predicate(Of CustomerSpecialty)) As CustomerSpecialty
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerSpecialty))")
            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If
            Dim objs = Me.Expand()
            Return objs.Select(Of CustomerSpecialty)(Function(obj) CType(obj, CustomerSpecialty)).Where(Function(obj) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Validates the predicate the same way Find does. It returns a new List holding every
        ''' match in expanded order, which is empty rather than Nothing when nothing matches.
        ''' </summary>
        Public Shadows Function FindAll(ByVal Match As System.Predicate(Of CustomerSpecialty)) As System.Collections.Generic.List(Of CustomerSpecialty)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerSpecialty))")
            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If
            Dim objs = Me.Expand()
            Return objs.Select(Of CustomerSpecialty)(Function(obj) CType(obj, CustomerSpecialty)).Where(Function(obj) Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' The three Expand overloads only cast the base result. CType throws InvalidCastException
        ''' if the base returns a collection that is not a CustomerSpecialties.
        ''' </summary>
        Public Shadows Function Expand() As CustomerSpecialties
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), CustomerSpecialties)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter) As CustomerSpecialties
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), CustomerSpecialties)
        End Function

        ''' <summary>
        ''' The append flag is passed to the base unchanged, and its effect is decided there.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Milerel.API.Core.Filter, ByVal append As Boolean) As CustomerSpecialties
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), CustomerSpecialties)
        End Function

        ''' <summary>
        ''' Filter.Reset runs first so that conditions from any earlier query are not combined with
        ''' the new key. The three conditions match schema key positions 1 to 3. SubCustomerId is
        ''' stored as text, so 0 becomes "0". The parameterless Fill must run after the filter is
        ''' built.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal MasterCustomerId As String, ByVal SubCustomerId As Integer, ByVal CustomerSpecialtyCode As String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal MasterCustomerId As String,ByVal SubCustomerId As Integer,ByVal CustomerSpecialtyCode As String)")
            MyBase.Filter.Reset()
            MyBase.Filter.Add("MasterCustomerId", MasterCustomerId)
            MyBase.Filter.Add("SubCustomerId", CStr(SubCustomerId))
            MyBase.Filter.Add("CustomerSpecialtyCode", CustomerSpecialtyCode)
            Me.Fill()
        End Sub

        ''' <summary>
        ''' Returns Count - 1 read after the base Add. If the collection held 2 items beforehand and
        ''' the base appends, the result is 2.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As Milerel.API.Generated.CustomerInfo.CustomerSpecialty) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerSpecialty)")
            MyBase.Add(CType(Item, Milerel.API.Core.BusinessObject))
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' The base creates the new item. The cast succeeds only if that item is a
        ''' CustomerSpecialty.
        ''' </summary>
        Public Overridable Shadows Function Add() As CustomerSpecialty
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            Return CType(MyBase.Add(), CustomerSpecialty)
        End Function

        Public Overridable Shadows Sub Remove(ByVal Item As Milerel.API.Generated.CustomerInfo.CustomerSpecialty)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerSpecialty)")
            MyBase.Remove(CType(Item, Milerel.API.Core.BusinessObject))
        End Sub

        ''' <summary>
        ''' When strFullName or strItemCaption is empty or Nothing, the defaults are used. The
        ''' default name comes from _List, so InitializeClass must have set _List before this runs.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As Schema = New Schema()

            If (Not String.IsNullOrEmpty(strFullName)) Then
                objSchema.Name = strFullName
            Else
                objSchema.Name = Me._List.FullName
            End If

            If (Not String.IsNullOrEmpty(strItemCaption)) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Customer Specialty"
            End If
            objSchema.TableName = "CUS_SPECIALTY"
            ' The table is a plain table rather than another database object type, and searches
            ' use the primary search group.
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            ' KeyPosition values 1, 2 and 3 on MasterCustomerId, SubCustomerId and
            ' CustomerSpecialtyCode form the composite key of each row.
            Dim MasterCustomerId As New StringValuePropertyInfo()
            With MasterCustomerId
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Customer ID"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = AccessModifiers.Public
                ' The maximum length is read from the cached CUS application parameter
                ' CUSTOMER_ID_LENGTH each time the schema is built. CInt throws if that value is
                ' not numeric.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            objSchema.Add(MasterCustomerId)
            Dim SubCustomerId As New IntegerValuePropertyInfo()
            With SubCustomerId
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Sub ID"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = AccessModifiers.Public
                ' Sub IDs are limited to the range 0 to 999.
                .MinValue = 0
                .MaxValue = 999
            End With
            objSchema.Add(SubCustomerId)
            Dim RecordedDate As New DateValuePropertyInfo()
            With RecordedDate
                .Name = "RecordedDate"
                .ColumnName = "RECORDED_DATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Recorded"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(RecordedDate)
            ' Comments is the only text column here that is not required, and it is capped at 120
            ' characters.
            Dim Comments As New StringValuePropertyInfo()
            With Comments
                .Name = "Comments"
                .ColumnName = "COMMENTS"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Comments"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 120
            End With
            objSchema.Add(Comments)
            ' Among the audit columns, only AddedBy is marked required. AddedOn, ChangedBy and
            ' ChangedOn are optional. Both user columns allow 20 characters.
            Dim AddedBy As New StringValuePropertyInfo()
            With AddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            objSchema.Add(AddedBy)
            Dim AddedOn As New DateValuePropertyInfo()
            With AddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(AddedOn)
            Dim ChangedBy As New StringValuePropertyInfo()
            With ChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 20
            End With
            objSchema.Add(ChangedBy)
            Dim ChangedOn As New DateValuePropertyInfo()
            With ChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            objSchema.Add(ChangedOn)
            ' The concurrency value is kept between 0 and 999999999999 inclusive, which fits
            ' easily in a Long.
            Dim ConcurrencyId As New LongValuePropertyInfo()
            With ConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0L
                .MaxValue = 999999999999L
            End With
            objSchema.Add(ConcurrencyId)
            ' The specialty code is validated against the cached AppCodeLookup, filtered by
            ' subsystem CUS and type CUS_SPECIALTY, and it is the third key part.
            Dim CustomerSpecialtyCode As New CodePropertyInfo()
            With CustomerSpecialtyCode
                .LookupType = LookupEnums.LookupConfigType.CachedLookupCode
                .LookupName = "AppCodeLookup"
                .Name = "CustomerSpecialtyCode"
                .ColumnName = "CUS_SPECIALTY_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Specialty"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 3
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "CUS_SPECIALTY", False))
            End With
            objSchema.Add(CustomerSpecialtyCode)
            ' The first parameter names the CUS_SPECIALTY_CODE column and is the only parameter
            ' passed True. The other two fix the lookup to subsystem CUS and type
            ' SPECIALTY_STATUS.
            Dim SpecialtyStatusCode As New CodePropertyInfo()
            With SpecialtyStatusCode
                .LookupType = LookupEnums.LookupConfigType.CachedLookupCode
                .LookupName = "AppCodeLookup"
                .Name = "SpecialtyStatusCode"
                .ColumnName = "SPECIALTY_STATUS_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Expertise"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Code", "CUS_SPECIALTY_CODE", True))
                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "SPECIALTY_STATUS", False))
            End With
            objSchema.Add(SpecialtyStatusCode)
            ' The finished schema is added to Schemas only after all ten properties have been
            ' attached.
            Me.Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Resolves the concrete item type through the application. FlattenHierarchy lets
        ''' reflection find a public static PropertyDescriptors method declared on that type or
        ''' inherited by it. If no such method exists, the descriptors come from
        ''' TypeDescriptor.GetProperties on the type.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim bo As System.Type = [Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.CustomerInfo.CustomerSpecialty))
            Dim mi As System.Reflection.MethodInfo = bo.GetMethod("PropertyDescriptors", (System.Reflection.BindingFlags.FlattenHierarchy Or (System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public)))
            If (mi Is Nothing) Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(bo)
            Else
                ' The resolved method is invoked with no instance and no arguments, as a static,
                ' parameterless method.
                Return CType(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

#End Region

    End Class

End Namespace
