' Provides a typed collection of customer relationship type records, built on
' BusinessObjectCollection and mapped to the CUS_RELATIONSHIP_TYPE table. InitializeClass records
' the list and item interface types and resolves their concrete API types through
' App.GetAPITypeForInterface. InitializeSchema reads the list type that InitializeClass stored, so
' InitializeClass has to run first. InitializeSchema describes each column as a property info with
' its limits and adds a child Codes list joined on RelationshipType. The typed Item, Find,
' FindAll, Expand, Add and Remove members wrap the base collection with casts and debug logging,
' and Fill(DisplayOrder) replaces the filter with a single condition before loading.
Imports System.ComponentModel
Imports System.Runtime.Serialization

Imports Milerel
Imports Milerel.Core
Imports Milerel.API
Imports Milerel.API.Core

Imports TIMSS.Enumerations
Imports Milerel.Logging


Namespace CustomerInfo

    #Region "CustomerRelationshipTypes Class Definition"

    ''' <summary>
    ''' Serializable works together with the SerializationInfo constructor below, which hands the
    ''' stored state back to the base collection.
    ''' </summary>
    <Serializable, Description("CustomerRelationshipTypes")> _
    <Bindable(True), ComponentModel.ListBindable(True)> _
    Public Class CustomerRelationshipTypes
        Inherits BusinessObjectCollection
        ''' <summary>
        ''' One logger is shared by every instance of the collection, and each member writes its
        ''' entry and exit calls to it at debug level.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()
        ''' <summary>
        ''' Each constructor only forwards to the base constructor with the same parameters and adds
        ''' no setup of its own.
        ''' </summary>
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
        ''' Deserialization uses this constructor, which passes the serialization info and context
        ''' through unchanged.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub


        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' A name that is already set, for example one passed in through the (Name,
            ' ParentObject) constructor, is kept; only an empty name falls back to the class name.
            If MyBase.Name.Length = 0 Then MyBase.Name = "CustomerRelationshipTypes"
            MyBase.MilerelNamespace = NamespaceEnum.CustomerInfo
            ' _List holds the interface type and _ListType holds the concrete type that App
            ' resolves for it; InitializeSchema uses _List.FullName as its default schema name, so
            ' it would fail if _List were still unset.
            _List = GetType(CustomerRelationshipTypes)
            _ListType = App.GetAPITypeForInterface(_List)

            ' The item type is resolved the same way, so the concrete class that backs
            ' CustomerRelationshipType can come from another assembly.
            _Item = GetType(CustomerRelationshipType)
            _ItemType = App.GetAPITypeForInterface(_Item)

            _logger.Debug("Exiting InitializeClass()")
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As CustomerRelationshipType
            Get
                ' An index out of range returns Nothing and does not throw; with Count = 3, both
                ' index 3 and index -1 give Nothing, and index 2 gives the last item.
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return DirectCast(MyBase.Item(nIndex), CustomerRelationshipType)
                End If
                Return Nothing
            End Get
        End Property

        Public Shadows Function Find(ByVal Match As Predicate(Of CustomerRelationshipType)) As CustomerRelationshipType
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerRelationshipType))")
            ' A null predicate is rejected before any expansion work is done.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' The search runs over the collection that Expand() returns, not over Me directly.
            Dim oCustomerRelationshipTypes As CustomerRelationshipTypes = Me.Expand()
            ' Each element is cast to CustomerRelationshipType before the predicate sees it, and
            ' the first match is returned, or Nothing when none match.
            Return (From obj In oCustomerRelationshipTypes Where Match(DirectCast(obj, CustomerRelationshipType)) Select DirectCast(obj, CustomerRelationshipType)).FirstOrDefault()
        End Function

        Public Shadows Function FindAll(ByVal Match As Predicate(Of CustomerRelationshipType)) As List(Of CustomerRelationshipType)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerRelationshipType))")
            ' FindAll follows the same steps as Find but collects every match into a new List,
            ' which is empty when nothing matches.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            Dim oCustomerRelationshipTypes As CustomerRelationshipTypes = Me.Expand()
            Return (From obj In oCustomerRelationshipTypes Where Match(DirectCast(obj, CustomerRelationshipType)) Select DirectCast(obj, CustomerRelationshipType)).ToList()
        End Function

        ''' <summary>
        ''' The Expand overloads only log and forward to the base, so callers receive the result
        ''' typed as this collection.
        ''' </summary>
        Public Shadows Function Expand() As CustomerRelationshipTypes
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return MyBase.Expand()
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter) As CustomerRelationshipTypes
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return MyBase.Expand(newFilter)
        End Function

        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As CustomerRelationshipTypes
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return MyBase.Expand(newFilter, append)
        End Function


        ''' <summary>
        ''' Fill(DisplayOrder) loads the rows with the given display order through the parameterless
        ''' Fill.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal DisplayOrder As Integer)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal DisplayOrder As Integer)")
            ' Reset drops every filter condition set before this call, so Fill(5) loads with
            ' DisplayOrder = 5 as its only condition.
            Filter.Reset()
            Filter.Add("DisplayOrder", DisplayOrder)
            Fill()
        End Sub

        Public Overridable Shadows Function Add(ByVal Item As CustomerRelationshipType) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerRelationshipType)")
            ' Count - 1 is read after the base add, which gives the index of the last item; with
            ' two items present before the call, the result is 2.
            MyBase.Add(Item)
            Return Me.Count - 1
        End Function

        Public Overridable Shadows Function Add() As CustomerRelationshipType
            _logger.Debug(BusinessContext, "Executing Add()")
            ' The base creates the new item, and this method returns it typed as
            ' CustomerRelationshipType.
            Return MyBase.Add()
        End Function

        Public Overridable Shadows Sub Remove(ByVal Item As CustomerRelationshipType)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerRelationshipType)")
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Both optional arguments are overrides: an empty or Nothing strFullName falls back to
        ''' _List.FullName, and an empty or Nothing strItemCaption falls back to "Customer
        ''' Relationship Type".
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            ' **************************************************************************************************
            '   Schemas.<schema name>
            ' **************************************************************************************************
            Dim oSchema As Core.Schema = New Milerel.API.Core.Schema()
            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                oSchema.Name = _List.FullName
            End If
            oSchema.ItemCaption = If(Not String.IsNullOrEmpty(strItemCaption), strItemCaption, "Customer Relationship Type")
            ' The schema maps to this table as a plain table object, not another kind of database
            ' object.
            oSchema.TableName = "CUS_RELATIONSHIP_TYPE"
            oSchema.UsePrimarySearchGroup = True
            oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' **************************************************************************************************
            '   Schemas.<schema name>.Properties.<property name>
            ' **************************************************************************************************
            Dim ioDisplayOrder As New IntegerValuePropertyInfo() With
                { _
               .Name = "DisplayOrder", _
               .ColumnName = "DISPLAY_ORDER", _
               .Type = GetType(Integer), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Display Order", _
               .IsValueType = True, _
               .IsRequired = True, _
               .KeyPosition = 2, _
               .IsNumberGeneratedUpfront = True, _
               .Unicode = False, _
               .TypeRef = "SORT_ORDER", _
               .AccessModifier = AccessModifiers.Public _
            }

            ' Display order is key position 2 and is marked read-only on update; its declared
            ' range runs from -999 to 999.
            With ioDisplayOrder
                .IsReadOnly.OnUpdate = True
                .MinValue = -999
                .MaxValue = 999
            End With

            oSchema.Add(ioDisplayOrder)


            Dim ioRelationshipType As New StringValuePropertyInfo() With
                { _
               .Name = "RelationshipType", _
               .ColumnName = "RELATIONSHIP_TYPE", _
               .Type = GetType(String), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Main Relationship", _
               .IsValueType = True, _
               .IsRequired = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "CODE_TYPE", _
               .AccessModifier = AccessModifiers.Public _
            }
            With ioRelationshipType
                ' The relationship type code is required and may be at most 24 characters long.
                .MaxLength = 24
            End With

            oSchema.Add(ioRelationshipType)


            Dim ioActiveFlag As New BooleanValuePropertyInfo() With
                { _
               .Name = "ActiveFlag", _
               .ColumnName = "ACTIVE_FLAG", _
               .Type = GetType(Boolean), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Active", _
               .IsValueType = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "YES_NO", _
               .AccessModifier = AccessModifiers.Public _
            }


            ' ActiveFlag and the boolean flags after it all use the YES_NO type reference and none
            ' is marked required.
            oSchema.Add(ioActiveFlag)


            Dim ioEmploymentFlag As New BooleanValuePropertyInfo() With
                { _
               .Name = "EmploymentFlag", _
               .ColumnName = "EMPLOYMENT_FLAG", _
               .Type = GetType(Boolean), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Employment", _
               .IsValueType = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "YES_NO", _
               .AccessModifier = AccessModifiers.Public _
            }


            oSchema.Add(ioEmploymentFlag)


            Dim ioFndSphereOfInfluenceFlag As New BooleanValuePropertyInfo() With
                { _
               .Name = "FndSphereOfInfluenceFlag", _
               .ColumnName = "FND_SPHERE_OF_INFLUENCE_FLAG", _
               .Type = GetType(Boolean), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Fnd Sphere Of Influence", _
               .IsValueType = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "YES_NO", _
               .AccessModifier = AccessModifiers.Public _
            }


            oSchema.Add(ioFndSphereOfInfluenceFlag)


            Dim ioHierarchicalFlag As New BooleanValuePropertyInfo() With
                { _
               .Name = "HierarchicalFlag", _
               .ColumnName = "HIERARCHICAL_FLAG", _
               .Type = GetType(Boolean), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Hierarchical", _
               .IsValueType = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "YES_NO", _
               .AccessModifier = AccessModifiers.Public _
            }


            oSchema.Add(ioHierarchicalFlag)


            Dim ioSystemFlag As New BooleanValuePropertyInfo() With
                { _
               .Name = "SystemFlag", _
               .ColumnName = "SYSTEM_FLAG", _
               .Type = GetType(Boolean), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "System Level", _
               .IsValueType = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "YES_NO", _
               .AccessModifier = AccessModifiers.Public _
            }


            oSchema.Add(ioSystemFlag)


            Dim ioDescription As New StringValuePropertyInfo() With
                { _
               .Name = "Description", _
               .ColumnName = "DESCR", _
               .Type = GetType(String), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Description", _
               .IsValueType = True, _
               .IsRequired = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "MEDIUM_DESCRIPTION", _
               .AccessModifier = AccessModifiers.Public _
            }
            With ioDescription
                ' Description is required and may be between 0 and 50 characters long.
                .MinLength = 0
                .MaxLength = 50
            End With

            oSchema.Add(ioDescription)


            Dim ioForRecordType As New StringValuePropertyInfo() With
                { _
               .Name = "ForRecordType", _
               .ColumnName = "FOR_RECORD_TYPE", _
               .Type = GetType(String), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Record Type", _
               .IsValueType = True, _
               .IsRequired = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "varchar", _
               .AccessModifier = AccessModifiers.Public _
            }
            With ioForRecordType
                .MinLength = 0
                ' ForRecordType is required and may be at most 6 characters long.
                .MaxLength = 6
            End With

            oSchema.Add(ioForRecordType)


            Dim ioAddedBy As New StringValuePropertyInfo() With
                { _
               .Name = "AddedBy", _
               .ColumnName = "ADDOPER", _
               .Type = GetType(String), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Added By", _
               .IsValueType = True, _
               .IsRequired = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "USER_ID", _
               .AccessModifier = AccessModifiers.Public _
            }
            With ioAddedBy
                .MinLength = 0
                ' AddedBy is required and holds a user id of at most 20 characters.
                .MaxLength = 20
            End With

            oSchema.Add(ioAddedBy)


            Dim ioAddedOn As New DateValuePropertyInfo() With
                { _
               .Name = "AddedOn", _
               .ColumnName = "ADDDATE", _
               .Type = GetType(DateTime), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Added On", _
               .IsValueType = True, _
               .IsRequired = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "datetime", _
               .AccessModifier = AccessModifiers.Public _
            }


            ' App.ServerDateTime is read once, when the schema is built, so the default holds that
            ' single moment rather than a fresh time for each record.
            ioAddedOn.DefaultValue = App.ServerDateTime
            oSchema.Add(ioAddedOn)


            Dim ioChangedBy As New StringValuePropertyInfo() With
                { _
               .Name = "ChangedBy", _
               .ColumnName = "MODOPER", _
               .Type = GetType(String), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Changed By", _
               .IsValueType = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "USER_ID", _
               .AccessModifier = AccessModifiers.Public _
            }
            With ioChangedBy
                .MinLength = 0
                ' ChangedBy uses the same 20-character user id limit as AddedBy but is not
                ' required.
                .MaxLength = 20
            End With

            oSchema.Add(ioChangedBy)


            Dim ioChangedOn As New DateValuePropertyInfo() With
                { _
               .Name = "ChangedOn", _
               .ColumnName = "MODDATE", _
               .Type = GetType(DateTime), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Changed On", _
               .IsValueType = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "datetime", _
               .AccessModifier = AccessModifiers.Public _
            }


            ' ChangedOn is not required, and unlike AddedOn it has no default value.
            oSchema.Add(ioChangedOn)


            Dim ioConcurrencyId As New LongValuePropertyInfo() With
                { _
               .Name = "ConcurrencyId", _
               .ColumnName = "CONCURRENCY_ID", _
               .Type = GetType(Long), _
               .PropertyType = PropertyTypeEnum.Value, _
               .Caption = "Concurrency ID", _
               .IsValueType = True, _
               .IsNumberGeneratedUpfront = False, _
               .Unicode = False, _
               .TypeRef = "CONCURRENCY_ID", _
               .AccessModifier = AccessModifiers.Public _
            }

            With ioConcurrencyId
                ' 0 - 999999999999 evaluates to -999999999999, so the concurrency id range is
                ' symmetric at twelve nines on either side of zero.
                .MinValue = 0 - 999999999999
                .MaxValue = 999999999999
            End With

            oSchema.Add(ioConcurrencyId)


            Dim ioCodes As New ListPropertyInfo() With
                { _
               .Name = "Codes", _
               .Type = GetType(CustomerRelationshipCodes), _
               .PropertyType = PropertyTypeEnum.List, _
               .IsValueType = False, _
               .AccessModifier = AccessModifiers.Public _
            }
            ' Codes is a child collection of CustomerRelationshipCodes, not a column, so it has no
            ' ColumnName.
            ioCodes.Relationship.TargetCollectionInterface = GetType(CustomerRelationshipCodes)
            ioCodes.Relationship.MinOccurs = 0
            ' MinOccurs and MaxOccurs are both set to 0 for this relationship.
            ioCodes.Relationship.MaxOccurs = 0
            ioCodes.Relationship.RelationshipType = RelationshipTypeEnum.Prerequisite
            ' The pair joins this item's RelationshipType to the RelationshipType of each code, so
            ' the codes listed under an item are those that share its relationship type.
            ioCodes.Relationship.Add(New RelationshipPair("RelationshipType", "RelationshipType", True, ValuePropogationFlags.DoNotCopy Or ValuePropogationFlags.Copy))
            oSchema.Add(ioCodes)

            ' The finished schema is registered only after every property has been added to it.
            Schemas.Add(oSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <exclude />
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' Item properties are described from the concrete API type, not from the
            ' CustomerRelationshipType interface.
            Dim typ As System.Type = App.GetAPITypeForInterface(GetType(CustomerRelationshipType))

            ' * get the PropertyDescriptors of the item BusinessObject to dynamically execute because it is in the client assembly
            ' which is not known to the compiler.
            Dim method As System.Reflection.MethodInfo = typ.GetMethod("PropertyDescriptors", Reflection.BindingFlags.[Static] Or Reflection.BindingFlags.[Public] Or Reflection.BindingFlags.FlattenHierarchy)
            ' GetMethod looks for a public static PropertyDescriptors method, including inherited
            ' ones because of FlattenHierarchy; when there is none, the standard TypeDescriptor
            ' properties of the type are returned.
            If method Is Nothing Then
                Return TypeDescriptor.GetProperties(typ)
            Else
                ' The method is static, so it is invoked with no target and no arguments, and its
                ' result is cast to a PropertyDescriptorCollection.
                Return DirectCast(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function
    End Class

    #End Region    'CustomerRelationshipTypes Class Definition
End Namespace
