' Gives typed access to rows of the PSM_ASSIGNED_USER_APPLICATION_VW database view as a collection
' of PersonaSecurityAssignedUserApplicationView items on top of BusinessObjectCollection.
' InitializeClass records the declared list and item types and the concrete types that
' Global.App.GetAPITypeForInterface maps them to. InitializeSchema describes how each item
' property maps to a view column, with a six-part key. Fill turns those six key values into filter
' entries before loading. Find and FindAll run a predicate over the result of Expand, and the
' shared PropertyDescriptors resolves the concrete item type to expose its bindable properties.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Collections.Generic
Imports System.Linq
Imports Milerel.API.Core
Imports TIMSS.Enumerations
Imports System.Runtime.Serialization
Imports Milerel.Logging

Namespace PersonaSecurityInfo
    <Serializable(),
        Description("PersonaSecurityAssignedUserApplicationViewList"),
        Bindable(True),
        ListBindable(True)>
    Public Class PersonaSecurityAssignedUserApplicationViewList
        Inherits BusinessObjectCollection

		'' Logger
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Each constructor only forwards its arguments to the matching BusinessObjectCollection
        ''' constructor and adds no state of its own.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
        ''' <summary>
        ''' A Name given here is kept, because InitializeClass only supplies a default when Name is
        ''' empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub
        ''' <summary>
        ''' This constructor shape is the one .NET serialization calls to rebuild an ISerializable
        ''' object, so the type can be deserialized with the Serializable attribute.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Protected Overrides Sub InitializeClass()

            ' Initialize the class
			_logger.Debug("Entering InitializeClass()")

			' The default name is applied only when Name has zero length, so a name passed to the
			' Name/ParentObject constructor is not overwritten.
			If Name.Length = 0 Then Name = "PersonaSecurityAssignedUserApplicationViewList"
            ' In the steps below, _List and _Item hold the declared types, while _ListType and
            ' _ItemType hold whatever types GetAPITypeForInterface returns for them.
            ' InitializeSchema falls back to _List.FullName, so it depends on _List being set
            ' here.
            MilerelNamespace = NamespaceEnum.CustomerInfo
            ' Class Type
            _List = GetType(PersonaSecurityAssignedUserApplicationViewList)
            ' Class Type
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            ' BO Interface Type
            _Item = GetType(PersonaSecurityAssignedUserApplicationView)
            ' BO Class Type
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)

			_logger.Debug("Exiting InitializeClass()")
		End Sub
        ''' <summary>
        ''' Returns Nothing rather than throwing when the index is out of range. With Count = 3,
        ''' indexes 0 to 2 return items, while 3 or -1 return Nothing. An item that is not a
        ''' PersonaSecurityAssignedUserApplicationView makes the CType throw InvalidCastException.
        ''' </summary>
        Public Overloads ReadOnly Property Item(ByVal nIndex As Integer) As PersonaSecurityAssignedUserApplicationView
            Get
                If nIndex >= 0 And nIndex < Count Then
                    Return CType(MyBase.Item(nIndex), PersonaSecurityAssignedUserApplicationView)
                Else
                    Return Nothing
                End If
            End Get
        End Property
        ''' <summary>
        ''' Searches the list returned by Expand rather than Me directly, and yields the first
        ''' matching item or Nothing when none match. A Nothing predicate is rejected up front.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of PersonaSecurityAssignedUserApplicationView)) As PersonaSecurityAssignedUserApplicationView

			_logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of PersonaSecurityAssignedUserApplicationView))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim bizobjs As PersonaSecurityAssignedUserApplicationViewList = Me.Expand
            ' The LINQ chain is lazy, so FirstOrDefault stops at the first match. If item 2 of 5
            ' matches, the predicate is never called for items 3 to 5.
            Return bizobjs.Select(Of PersonaSecurityAssignedUserApplicationView) _
                (Function(obj As BusinessObject) CType(obj, PersonaSecurityAssignedUserApplicationView)).Where(Function(obj) Match(obj)).FirstOrDefault
        End Function
        ''' <summary>
        ''' Same search as Find, but it evaluates every item of the expanded list. It returns a new
        ''' List that is empty, not Nothing, when nothing matches.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of PersonaSecurityAssignedUserApplicationView)) As List(Of PersonaSecurityAssignedUserApplicationView)

			_logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of PersonaSecurityAssignedUserApplicationView))")

            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If
            Dim bizobjs As PersonaSecurityAssignedUserApplicationViewList = Me.Expand
            Return bizobjs.Select(Of PersonaSecurityAssignedUserApplicationView) _
                (Function(obj As BusinessObject) CType(obj, PersonaSecurityAssignedUserApplicationView)).Where(Function(obj) Match(obj)).ToList()
        End Function
        ''' <summary>
        ''' Typed wrapper over the base Expand. The base result is converted to this list type on
        ''' return, so callers such as Find and FindAll can use it without a cast.
        ''' </summary>
        Public Overloads Function Expand() As PersonaSecurityAssignedUserApplicationViewList

			_logger.Debug(BusinessContext, "Executing Expand()")

            Return MyBase.Expand()
        End Function
        ''' <summary>
        ''' Passes the new filter straight to the base Expand and returns the result typed as this
        ''' list.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter) As PersonaSecurityAssignedUserApplicationViewList

			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")

            Return MyBase.Expand(newFilter)
        End Function
        ''' <summary>
        ''' The append flag is forwarded unchanged together with the filter. This method adds no
        ''' logic of its own beyond logging.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As PersonaSecurityAssignedUserApplicationViewList

			_logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")

            Return MyBase.Expand(newFilter, append)
        End Function
        ''' <summary>
        ''' The six parameters match the six key properties in InitializeSchema: OrganizationId 1,
        ''' OrganizationUnitId 2, ApplicationTypeCode 3, Application 4, UserId 5, PermissionCode 6.
        ''' This lets one call load by the full composite key.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, ByVal ApplicationTypeCode As String, ByVal Application As String, ByVal UserId As String, ByVal PermissionCode As String)

			_logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal ApplicationTypeCode As String,ByVal Application As String,ByVal UserId As String,ByVal PermissionCode As String)")

            ' Reset comes before the Add calls, so the load uses only the six criteria added here
            ' together with whatever state Reset leaves.
            Filter.Reset()
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Filter.Add("ApplicationTypeCode", ApplicationTypeCode)
            Filter.Add("Application", Application)
            Filter.Add("UserId", UserId)
            Filter.Add("PermissionCode", PermissionCode)
            ' The parameterless base Fill runs after the filter is built, so the order of Reset,
            ' Add and Fill must stay as written.
            Fill()
        End Sub
        ''' <summary>
        ''' The DirectCast selects the base BusinessObject overload of Add instead of calling this
        ''' one again. The returned index assumes the item was appended at the end: after the add,
        ''' with Count = 4, the method returns 3.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As PersonaSecurityAssignedUserApplicationView) As Integer

			_logger.Debug(BusinessContext, "Execuint Add(ByVal Item As PersonaSecurityInfo.PersonaSecurityAssignedUserApplicationView)")

            Me.Add(DirectCast(Item, BusinessObject))
            Return (Me.Count - 1)
        End Function
        ''' <summary>
        ''' Lets the base collection create the new item and returns it typed as a
        ''' PersonaSecurityAssignedUserApplicationView.
        ''' </summary>
        Public Overridable Overloads Function Add() As PersonaSecurityAssignedUserApplicationView

			_logger.Debug(BusinessContext, "Executing Add()")

            Return MyBase.Add()
        End Function
        ''' <summary>
        ''' As in Add, the DirectCast routes the call to the base BusinessObject overload rather
        ''' than back into this method.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As PersonaSecurityAssignedUserApplicationView)

			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As PersonaSecurityInfo.PersonaSecurityAssignedUserApplicationView)")

            MyBase.Remove(DirectCast(Item, BusinessObject))
        End Sub
        ''' <summary>
        ''' Builds one Schema that describes the view, adds nine property descriptions to it and
        ''' registers it in Schemas. Empty or Nothing arguments fall back to defaults.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")

			_logger.Debug("Entering InitializeSchema")

            ' Schema Information
            Dim aPropertySchema As Schema
            aPropertySchema = New Schema()
            ' String.IsNullOrEmpty treats Nothing and "" the same way, so either value falls back
            ' to _List.FullName, the namespace-qualified name of this list class.
            If Not String.IsNullOrEmpty(strFullName) Then
                aPropertySchema.Name = strFullName
            Else
                aPropertySchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                aPropertySchema.ItemCaption = strItemCaption
            Else
                aPropertySchema.ItemCaption = "Persona Security Assigned User Application View"
            End If
            ' The target is marked as a view through both TableName and DatabaseObjectType.
            aPropertySchema.TableName = "PSM_ASSIGNED_USER_APPLICATION_VW"
            aPropertySchema.UsePrimarySearchGroup = True
            aPropertySchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.View

            ' The declaration order of the properties differs from the key order. UserId is
            ' declared third but has KeyPosition 5. The descriptive fields
            ' (ApplicationTypeDescription, ApplicationDescription, PermissionDescription) carry no
            ' KeyPosition and no Capitalization rule, while every keyed string field is UpperCase.
            Dim iProperty_0 As StringValuePropertyInfo
            iProperty_0 = New StringValuePropertyInfo() With {
                .Name = "OrganizationId",
                .ColumnName = "ORG_ID",
                .Type = GetType(System.String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Organization Id",
                .IsValueType = True,
                .KeyPosition = 1,
                .IsNumberGeneratedUpfront = False,
                .MinLength = 0,
                .MaxLength = 8,
                .Capitalization = CapitalizationRuleEnum.UpperCase,
                .Unicode = False,
                .TypeRef = "ORG",
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }

            ' OrganizationId and OrganizationUnitId below share TypeRef "ORG" and MaxLength 8, and
            ' they form key positions 1 and 2.
            aPropertySchema.Add(iProperty_0)
            Dim iProperty_1 As StringValuePropertyInfo
            iProperty_1 = New StringValuePropertyInfo() With {
                .Name = "OrganizationUnitId",
                .ColumnName = "ORG_UNIT_ID",
                .Type = GetType(System.String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Organization Unit Id",
                .IsValueType = True,
                .KeyPosition = 2,
                .IsNumberGeneratedUpfront = False,
                .MinLength = 0,
                .MaxLength = 8,
                .Capitalization = CapitalizationRuleEnum.UpperCase,
                .Unicode = False,
                .TypeRef = "ORG",
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }

            aPropertySchema.Add(iProperty_1)
            Dim iProperty_2 As StringValuePropertyInfo
            ' UserId allows up to 20 characters and is key position 5, even though it is the third
            ' property added.
            iProperty_2 = New StringValuePropertyInfo() With {
                .Name = "UserId",
                .ColumnName = "USER_ID",
                .Type = GetType(System.String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "User Id",
                .IsValueType = True,
                .KeyPosition = 5,
                .IsNumberGeneratedUpfront = False,
                .MinLength = 0,
                .MaxLength = 20,
                .Capitalization = CapitalizationRuleEnum.UpperCase,
                .Unicode = False,
                .TypeRef = "USER_ID",
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }

            aPropertySchema.Add(iProperty_2)
            Dim iProperty_3 As StringValuePropertyInfo
            ' A description field with no key position. Its 50-character limit and its TypeRef
            ' MEDIUM_DESCRIPTION are the same as PermissionDescription.
            iProperty_3 = New StringValuePropertyInfo() With {
                .Name = "ApplicationTypeDescription",
                .ColumnName = "APPLICATION_TYPE_DESCR",
                .Type = GetType(System.String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Application Type Description",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .MinLength = 0,
                .MaxLength = 50,
                .Unicode = False,
                .TypeRef = "MEDIUM_DESCRIPTION",
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }

            aPropertySchema.Add(iProperty_3)
            Dim iProperty_4 As StringValuePropertyInfo
            ' Application is key position 4 and is the widest keyed field at 120 characters.
            iProperty_4 = New StringValuePropertyInfo() With {
                .Name = "Application",
                .ColumnName = "APPLICATION",
                .Type = GetType(System.String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Application",
                .IsValueType = True,
                .KeyPosition = 4,
                .IsNumberGeneratedUpfront = False,
                .MinLength = 0,
                .MaxLength = 120,
                .Capitalization = CapitalizationRuleEnum.UpperCase,
                .Unicode = False,
                .TypeRef = "APPLICATION_CODE_MEDIUM",
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }

            aPropertySchema.Add(iProperty_4)
            Dim iProperty_5 As StringValuePropertyInfo
            iProperty_5 = New StringValuePropertyInfo() With {
                .Name = "ApplicationDescription",
                .ColumnName = "APPLICATION_DESCR",
                .Type = GetType(System.String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Application Description",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .MinLength = 0,
                .MaxLength = 255,
                .Unicode = False,
                .TypeRef = "LONG_DESCRIPTION",
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }

            aPropertySchema.Add(iProperty_5)
            Dim iProperty_6 As StringValuePropertyInfo
            ' PermissionCode closes the key at position 6 and shares TypeRef CODE_CODE with
            ' ApplicationTypeCode.
            iProperty_6 = New StringValuePropertyInfo() With {
                .Name = "PermissionCode",
                .ColumnName = "PERMISSION_CODE",
                .Type = GetType(System.String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Permission Code",
                .IsValueType = True,
                .KeyPosition = 6,
                .IsNumberGeneratedUpfront = False,
                .MinLength = 0,
                .MaxLength = 24,
                .Capitalization = CapitalizationRuleEnum.UpperCase,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }

            aPropertySchema.Add(iProperty_6)
            Dim iProperty_7 As StringValuePropertyInfo
            iProperty_7 = New StringValuePropertyInfo() With {
                .Name = "PermissionDescription",
                .ColumnName = "PERMISSION_DESCR",
                .Type = GetType(System.String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Permission Description",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .MinLength = 0,
                .MaxLength = 50,
                .Unicode = False,
                .TypeRef = "MEDIUM_DESCRIPTION",
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            }

            aPropertySchema.Add(iProperty_7)
            ' ApplicationTypeCode is the only CodePropertyInfo. It takes its values from the
            ' ApplicationTypeCodeLookup served by the static lookup manager and sets no MinLength
            ' or MaxLength, unlike the string properties.
            Dim iProperty_8 As CodePropertyInfo
            iProperty_8 = New CodePropertyInfo() With {
                .Name = "ApplicationTypeCode",
                .ColumnName = "APPLICATION_TYPE_CODE",
                .Type = GetType(System.String),
                .PropertyType = PropertyTypeEnum.Code,
                .Caption = "Application Type Code",
                .IsValueType = True,
                .KeyPosition = 3,
                .Unicode = False,
                .TypeRef = "CODE_CODE",
            .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public,
            .LookupName = "ApplicationTypeCodeLookup",
            .LookupType = LookupEnums.LookupConfigType.FromStaticLookupMgr
            }
            aPropertySchema.Add(iProperty_8)

            ' The schema is complete only after all nine property descriptions have been added to
            ' it.
            Schemas.Add(aPropertySchema)

			_logger.Debug("Exiting InitializeSchema")

		End Sub
        ''' <summary>
        ''' Shared, so binding code can get item properties without an instance. It resolves the
        ''' concrete item type the same way InitializeClass does. It then looks up a public static
        ''' PropertyDescriptors method on that type, including inherited static members through
        ''' FlattenHierarchy, and calls it with no instance and no arguments. If no such method
        ''' exists, it falls back to TypeDescriptor.GetProperties for that type.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim ItemType As Type = [Global].App.GetAPITypeForInterface(GetType(PersonaSecurityAssignedUserApplicationView))
            Dim method As MethodInfo = ItemType.GetMethod("PropertyDescriptors", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.FlattenHierarchy)
            If method Is Nothing Then
                Return TypeDescriptor.GetProperties(ItemType)
            Else
                Return DirectCast(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function
    End Class
End Namespace
