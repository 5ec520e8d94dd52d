' Typed collection of ProductEducationCE business objects mapped to the PRODUCT_EDUCATION_CE
' table. InitializeClass records the collection and item types and resolves their runtime
' counterparts through App. InitializeSchema then describes the table's columns, its two-part key
' and its code lookup, using the _List value set earlier. The typed Item, Add, Remove, Expand,
' Find and FindAll members convert to and from the base BusinessObject members. Fill narrows the
' shared Filter to one key pair before loading.
Imports System.Runtime.Serialization
Imports System.Security.Permissions
Imports System.ComponentModel
Imports MilerelCore = Milerel.API.Core
Imports System.Runtime.CompilerServices
Imports Milerel.Logging

Namespace ProductInfo

    <Serializable(), DescriptionAttribute("ProductEducationCEs"), Bindable(True), ListBindable(True)> Public Class ProductEducationCEs
        Inherits MilerelCore.BusinessObjectCollection

        ''' <summary>
        ''' One logger shared by every instance of the class; only Debug tracing is written through
        ''' it.
        ''' </summary>
        Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' All four constructors pass their arguments straight to the base collection and add no
        ''' state of their own.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As MilerelCore.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor, needed because the class is marked Serializable; the base
        ''' restores its state from info.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets the identity the base collection works with. A non-empty Name is kept, and only an
        ''' empty one falls back to the class name.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            If Not Name.Length > 0 Then
                Name = "ProductEducationCEs"
            End If
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ProductInfo

            ' Each declared type is paired with the type App.GetAPITypeForInterface returns for
            ' it, and both values of each pair are kept in base fields.
            _List = GetType(ProductEducationCEs)

            _ListType = App.GetAPITypeForInterface(_List)

            _Item = GetType(ProductEducationCE)

            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")

        End Sub

        ''' <summary>
        ''' Hides the base indexer to return the typed item. An index outside 0 to Count-1 yields
        ''' Nothing instead of throwing: with Count = 3, index 3 or -1 gives Nothing.
        ''' </summary>
        Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As ProductEducationCE
            Get
                'Parent class uses .net List generic to store items
                If nIndex >= 0 And nIndex < Count Then
                    Return CType(MyBase.Item(nIndex), ProductEducationCE)
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Returns the first match, or Nothing if none, searching the collection returned by Expand
        ''' rather than this instance directly. Each element is converted to ProductEducationCE when
        ''' passed to the predicate, so an element of another type raises InvalidCastException.
        ''' </summary>
        Public Shadows Function Find(Match As Predicate(Of ProductEducationCE)) As ProductEducationCE
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of ProductEducationCE))")

            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If

            Dim ExpandedList As ProductEducationCEs = Expand()
            Return (From obj As MilerelCore.BusinessObject In ExpandedList Where Match.Invoke(obj) Select CType(obj, ProductEducationCE)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Same search as Find but collects every match into a new List, which is empty rather than
        ''' Nothing when nothing matches.
        ''' </summary>
        Public Shadows Function FindAll(Match As Predicate(Of ProductEducationCE)) As List(Of ProductEducationCE)
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of ProductEducationCE))")

            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If

            Dim ExpandedList As ProductEducationCEs = Expand()
            Return (From obj As MilerelCore.BusinessObject In ExpandedList Where Match.Invoke(obj) Select CType(obj, ProductEducationCE)).ToList()
        End Function

        ''' <summary>
        ''' The three Expand overloads log, call the matching base overload and convert its result
        ''' to this collection type.
        ''' </summary>
        Public Overloads Function Expand() As ProductEducationCEs
            _logger.Debug(Me.BusinessContext, "Executing Expand()")

            Return MyBase.Expand()
        End Function

        Public Overloads Function Expand(ByVal newFilter As MilerelCore.Filter) As ProductEducationCEs
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

            Return MyBase.Expand(newFilter)
        End Function

        ''' <summary>
        ''' The append flag is passed through unchanged to the base, which decides how it combines
        ''' with the current contents.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As MilerelCore.Filter, ByVal append As Boolean) As ProductEducationCEs
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            Return MyBase.Expand(newFilter, append)
        End Function

        ''' <summary>
        ''' Loads the rows for one composite key. Reset clears any earlier criteria so that only
        ''' these two conditions apply. For example, Fill(42, "X") filters on ProductId "42" and
        ''' CECreditTypeCode "X" and then calls the parameterless Fill.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal ProductId As Long, ByVal CECreditTypeCode As String)
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal ProductId As Long,ByVal CECreditTypeCode As String)")

            Filter.Reset()
            Filter.Add("ProductId", CStr(ProductId))
            Filter.Add("CECreditTypeCode", CStr(CECreditTypeCode))
            Fill()
        End Sub

        ''' <summary>
        ''' The returned index is Count - 1 after the add, which is the new item's position when the
        ''' base appends at the end. With two items already present, it returns 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As ProductEducationCE) As Integer
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As ProductInfo.ProductEducationCE)")

            Me.Add(CType(Item, MilerelCore.BusinessObject))
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' The base creates and adds the new item; this overload only converts it to the typed
        ''' item.
        ''' </summary>
        Public Overridable Overloads Function Add() As ProductEducationCE
            _logger.Debug(Me.BusinessContext, "Executing Add()")

            Return CType(MyBase.Add(), ProductEducationCE)
        End Function

        ''' <summary>
        ''' Converts to BusinessObject so the base Remove overload is chosen rather than this one.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As ProductEducationCE)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As ProductInfo.ProductEducationCE)")

            MyBase.Remove(CType(Item, MilerelCore.BusinessObject))
        End Sub

        ''' <summary>
        ''' Builds the table description for the base collection. The optional arguments override
        ''' the schema name and caption. The default name comes from _List, so InitializeClass must
        ''' already have run.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            Dim objtoSchema As New MilerelCore.Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                objtoSchema.Name = strFullName
            Else
                objtoSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objtoSchema.ItemCaption = strItemCaption
            Else
                objtoSchema.ItemCaption = "Product Education CE"
            End If
            objtoSchema.TableName = "PRODUCT_EDUCATION_CE"
            ' Each property below maps a public property Name to a database ColumnName, with its
            ' .NET type, caption, TypeRef, range or length limits and access modifier.
            objtoSchema.UsePrimarySearchGroup = True

            objtoSchema.DatabaseObjectType = MilerelCore.DatabaseObjectTypeEnum.TABLE

            ' Audit column for the creating user, required and limited to 20 characters. AddedOn,
            ' ChangedBy and ChangedOn follow the same pattern, and only AddedBy of the four is
            ' required.
            Dim p_AddedBy As New MilerelCore.StringValuePropertyInfo
            With p_AddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MaxLength = 20
            End With
            objtoSchema.Add(p_AddedBy)

            Dim p_AddedOn As New MilerelCore.DateValuePropertyInfo
            With p_AddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            objtoSchema.Add(p_AddedOn)

            ' Required decimal that defaults to 0 and is bounded from 0 to 99999999.99.
            Dim p_CECredits As New MilerelCore.DecimalValuePropertyInfo
            With p_CECredits
                .Name = "CECredits"
                .ColumnName = "CE_CREDITS"
                .Type = GetType(System.Decimal)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "CE Credits"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CE_CREDIT"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .DefaultValue = 0
                .MinValue = 0D
                .MaxValue = 99999999.99D
            End With
            objtoSchema.Add(p_CECredits)

            Dim p_ChangedBy As New MilerelCore.StringValuePropertyInfo
            With p_ChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MaxLength = 20
            End With
            objtoSchema.Add(p_ChangedBy)

            Dim p_ChangedOn As New MilerelCore.DateValuePropertyInfo
            With p_ChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(System.DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
            End With
            objtoSchema.Add(p_ChangedOn)

            ' Stored as a long bounded from 0 to 999999999999 and not marked required.
            Dim p_ConcurrencyId As New MilerelCore.LongValuePropertyInfo
            With p_ConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = 0L
                .MaxValue = 999999999999L
            End With
            objtoSchema.Add(p_ConcurrencyId)

            Dim p_ProductId As New MilerelCore.LongValuePropertyInfo
            With p_ProductId
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(System.Int64)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Product ID"
                .IsValueType = True
                .IsRequired = True
                ' KeyPosition 1 here and 2 on CECreditTypeCode form the composite key, the same
                ' pair Fill filters on.
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .MinValue = 0L
                .MaxValue = 999999999999L
            End With
            objtoSchema.Add(p_ProductId)

            ' A code property whose valid values come from the lookup named AppCodeLookup. The
            ' lookup is narrowed by the Subsystem "TRN" and Type "CE_CREDIT_TYPE" parameters, and
            ' each parameter passes False as its third argument.
            Dim p_CECreditTypeCode As New MilerelCore.CodePropertyInfo
            With p_CECreditTypeCode
                .LookupType = MilerelCore.LookupEnums.LookupConfigType.AsCustomLookupName
                .LookupName = "AppCodeLookup"
                .Name = "CECreditTypeCode"
                .ColumnName = "CE_CREDIT_TYPE_CODE"
                .Type = GetType(System.String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Code
                .Caption = "CE Credit Type"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 2
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Private
                .Parameters.Add(New MilerelCore.CodeParameter("Subsystem", "TRN", False))
                .Parameters.Add(New MilerelCore.CodeParameter("Type", "CE_CREDIT_TYPE", False))
            End With
            objtoSchema.Add(p_CECreditTypeCode)

            ' Registers the finished schema with the collection's Schemas list.
            Schemas.Add(objtoSchema)

            _logger.Debug("Exiting InitializeSchema")

        End Sub

        ''' <summary>
        ''' Returns descriptors for the runtime item type. It first looks for a public static
        ''' PropertyDescriptors method on that type, inherited ones included through
        ''' FlattenHierarchy, and invokes it with no instance and no arguments. If no such method
        ''' exists, it falls back to TypeDescriptor.GetProperties for the type.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim t As Type
            t = App.GetAPITypeForInterface(GetType(ProductEducationCE))
            Dim m As Reflection.MethodInfo
            m = t.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
            If m Is Nothing Then
                Return TypeDescriptor.GetProperties(t)
            Else
                Return CType(m.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

    End Class

End Namespace
