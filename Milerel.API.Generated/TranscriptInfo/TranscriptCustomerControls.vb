' A typed collection of TranscriptCustomerControl business objects, mapped onto the
' TRN_CUS_CONTROL table. InitializeClass records the list and item interface types and resolves
' their concrete API types through App.GetAPITypeForInterface. InitializeSchema builds the column
' metadata, with a four-part key of organization, organization unit, master customer and
' subcustomer. The four-argument Fill loads rows by setting that same key on the filter. Find and
' FindAll evaluate their predicate over the collection that Expand returns, not over the current
' list itself.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Microsoft.VisualBasic
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Imports System.Linq

Imports Milerel.Common.Core

Namespace TranscriptInfo
    ''' <summary>
    ''' The class is marked serializable so it can be rebuilt through the SerializationInfo
    ''' constructor below, and bindable so UI data binding can treat it as a list source.
    ''' </summary>
    <Serializable()> _
    <Description("TranscriptCustomerControls")> _
    <Bindable(True)> _
    <ComponentModel.ListBindable(True)> _
    Public Class TranscriptCustomerControls
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance; Debug calls mark entry to and exit from each
        ''' member.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"

        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Passes the user, organization and organization unit identifiers straight to the base
        ''' collection.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor needed by the Serializable attribute; all state is restored
        ''' by the base class.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets the type fields that later steps rely on; InitializeSchema reads _List.FullName, so
        ''' this must run first.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name that is already set is kept, and only an empty name is replaced with the
            ' class name.
            If (Me.Name.Length = 0) Then Me.Name = "TranscriptCustomerControls"
            MilerelNamespace = NamespaceEnum.TranscriptInfo
            _List = GetType(TranscriptCustomerControls)
            ' _ListType and _ItemType hold the concrete API types found for the interface types,
            ' which can differ from _List and _Item.
            _ListType = App.GetAPITypeForInterface(_List)
            _Item = GetType(TranscriptCustomerControl)
            _ItemType = App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#End Region

#Region "Enhance List Handling"

        ''' <summary>
        ''' Shadows the base indexer so callers get a TranscriptCustomerControl without casting.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As TranscriptCustomerControl
            Get
                ' An out-of-range index returns Nothing rather than throwing; with three items,
                ' indexes 3 and -1 both give Nothing. The non-short-circuit And evaluates both
                ' bounds, which is harmless here.
                If ((nIndex >= 0) And (nIndex < MyBase.Count)) Then
                    Return DirectCast(MyBase.Item(nIndex), TranscriptCustomerControl)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the first item, in collection order, that matches the predicate, or Nothing when
        ''' none match.
        ''' </summary>
        Public Shadows Function Find(ByVal Match As Predicate(Of TranscriptCustomerControl)) As TranscriptCustomerControl
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of TranscriptCustomerControl))")
            ' A null predicate is rejected up front, before Expand is called.
            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If

            ' The search runs over the collection Expand returns, so its result can include items
            ' beyond those currently indexed in this list.
            Dim objThis = Me.Expand()
            Return (From obj As TranscriptCustomerControl In objThis Where Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Returns a new List holding every match from the expanded collection. When nothing
        ''' matches, the list is empty rather than Nothing.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of TranscriptCustomerControl)) As List(Of TranscriptCustomerControl)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of TranscriptCustomerControl))")
            If Match Is Nothing Then
                Throw New System.ArgumentNullException("Match")
            End If

            Dim objThis = Me.Expand()
            Return (From obj As TranscriptCustomerControl In objThis Where Match(obj)).ToList()
        End Function

        ''' <summary>
        ''' Each Expand overload only narrows the base result to this collection type; the
        ''' DirectCast throws if the base returns a different collection type.
        ''' </summary>
        Public Overloads Function Expand() As TranscriptCustomerControls
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand(), TranscriptCustomerControls)
        End Function

        Public Overloads Function Expand(ByVal newFilter As Filter) As TranscriptCustomerControls
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), TranscriptCustomerControls)
        End Function

        ''' <summary>
        ''' The append flag is passed through unchanged to the base Expand.
        ''' </summary>
        Public Overloads Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As TranscriptCustomerControls
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), TranscriptCustomerControls)
        End Function

#End Region

#Region "List Management Functions"

        ''' <summary>
        ''' Loads the rows for a single customer by using the four key columns declared in
        ''' InitializeSchema as filter criteria.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal OrganizationUnitId As String, _
                                    ByVal MasterCustomerId As String, ByVal SubcustomerId As Integer)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal OrganizationUnitId As String,ByVal MasterCustomerId As String,ByVal SubcustomerId As Integer)")
            ' Resetting first stops criteria from an earlier Fill from adding up with the new
            ' ones.
            Me.Filter.Reset()
            Me.Filter.Add("OrganizationId", OrganizationId)
            Me.Filter.Add("OrganizationUnitId", OrganizationUnitId)
            Me.Filter.Add("MasterCustomerId", MasterCustomerId)
            ' The integer subcustomer is converted to text for the filter, so 0 becomes "0" and 12
            ' becomes "12".
            Me.Filter.Add("SubcustomerId", CStr(SubcustomerId))
            ' The parameterless Fill is called only after all four criteria are in place.
            Me.Fill()
        End Sub

        ''' <summary>
        ''' Returns the new item's index as Count - 1, which is correct when the base appends at the
        ''' end. With two items present, adding one makes Count 3, so the method returns 2.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As TranscriptCustomerControl) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As TranscriptInfo.TranscriptCustomerControl)")
            MyBase.Add(DirectCast(Item, BusinessObject))
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Lets the base create and add a new item, then returns it typed as a
        ''' TranscriptCustomerControl.
        ''' </summary>
        Public Overridable Overloads Function Add() As TranscriptCustomerControl
            _logger.Debug(BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), TranscriptCustomerControl)
        End Function

        ''' <summary>
        ''' Shadows the base Remove so only TranscriptCustomerControl items are accepted; the cast
        ''' to BusinessObject is a widening reference conversion.
        ''' </summary>
        Public Overridable Shadows Sub Remove(ByVal Item As TranscriptCustomerControl)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As TranscriptInfo.TranscriptCustomerControl)")
            MyBase.Remove(DirectCast(Item, BusinessObject))
        End Sub

#End Region

        ''' <summary>
        ''' Builds one Schema that describes every mapped column, then registers it on the
        ''' collection. The optional arguments override the schema name and item caption, and an
        ''' empty or missing value falls back to the defaults below.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim objSchema As Schema = New Schema
            If Not String.IsNullOrEmpty(strFullName) Then
                objSchema.Name = strFullName
            Else
                ' With no name supplied, the schema is named after the full name of the list
                ' interface type recorded in InitializeClass.
                objSchema.Name = _List.FullName
            End If
            If Not String.IsNullOrEmpty(strItemCaption) Then
                objSchema.ItemCaption = strItemCaption
            Else
                objSchema.ItemCaption = "Transcript Customer Control"
            End If
            objSchema.TableName = "TRN_CUS_CONTROL"
            ' UsePrimarySearchGroup and the Table object type are fixed for this collection.
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' KeyPosition 1 to 4 on the first four properties defines the composite key in order:
            ' organization, organization unit, master customer, subcustomer.
            Dim objOrganizationId = New StringValuePropertyInfo With
            {
                .Name = "OrganizationId",
                .ColumnName = "ORG_ID",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Organization Id",
                .IsValueType = True,
                .IsRequired = True,
                .KeyPosition = 1,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = AccessModifiers.Private,
                .MinLength = 0,
                .MaxLength = 8
                }
            objSchema.Add(objOrganizationId)

            Dim objOrganizationUnitId = New StringValuePropertyInfo With
            {
                .Name = "OrganizationUnitId",
                .ColumnName = "ORG_UNIT_ID",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Organization Unit Id",
                .IsValueType = True,
                .IsRequired = True,
                .KeyPosition = 2,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "varchar",
                .AccessModifier = AccessModifiers.Private,
                .MinLength = 0,
                .MaxLength = 8
                }
            objSchema.Add(objOrganizationUnitId)

            ' Master customer IDs are stored in upper case, and their maximum length comes from
            ' configuration rather than a constant.
            Dim objMasterCustomerId = New StringValuePropertyInfo With
            {
                .Name = "MasterCustomerId",
                .ColumnName = "MASTER_CUSTOMER_ID",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Master Customer Id",
                .IsValueType = True,
                .IsRequired = True,
                .KeyPosition = 3,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CUSTOMER_ID",
                .AccessModifier = AccessModifiers.Private,
                .MinLength = 0,
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext, "CUS", "CUSTOMER_ID_LENGTH").ParameterValue),
                .Capitalization = CapitalizationRuleEnum.UpperCase
                }
            objSchema.Add(objMasterCustomerId)

            ' The subcustomer part of the key is limited to 0 through 999.
            Dim objSubcustomerId = New IntegerValuePropertyInfo With
            {
                .Name = "SubcustomerId",
                .ColumnName = "SUB_CUSTOMER_ID",
                .Type = GetType(Integer),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Subcustomer Id",
                .IsValueType = True,
                .IsRequired = True,
                .KeyPosition = 4,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "SUB_SEQUENCE",
                .AccessModifier = AccessModifiers.Private,
                .MinValue = 0,
                .MaxValue = 999
                }
            objSchema.Add(objSubcustomerId)

            ' The three transcript counters share one shape: integer, default 0, range 0 to 99999.
            Dim objOfficialTranscriptsPurchased = New IntegerValuePropertyInfo With
            {
                .Name = "OfficialTranscriptsPurchased",
                .ColumnName = "OFFICIAL_TRANSCRIPTS_PURCHASED",
                .Type = GetType(Integer),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Official Transcripts Purchased",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "COUNT_SMALL",
                .AccessModifier = AccessModifiers.Private,
                .DefaultValue = 0,
                .MinValue = 0,
                .MaxValue = 99999
                }
            objSchema.Add(objOfficialTranscriptsPurchased)

            Dim objOfficialTranscriptsPrinted = New IntegerValuePropertyInfo With
            {
                .Name = "OfficialTranscriptsPrinted",
                .ColumnName = "OFFICIAL_TRANSCRIPTS_PRINTED",
                .Type = GetType(Integer),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Official Transcripts Printed",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "COUNT_SMALL",
                .AccessModifier = AccessModifiers.Private,
                .DefaultValue = 0,
                .MinValue = 0,
                .MaxValue = 99999
                }
            objSchema.Add(objOfficialTranscriptsPrinted)

            Dim objTotalTranscriptsPrinted = New IntegerValuePropertyInfo With
            {
                .Name = "TotalTranscriptsPrinted",
                .ColumnName = "TOTAL_TRANSCRIPTS_PRINTED",
                .Type = GetType(Integer),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Total Transcripts Printed",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "COUNT_SMALL",
                .AccessModifier = AccessModifiers.Private,
                .DefaultValue = 0,
                .MinValue = 0,
                .MaxValue = 99999
                }
            objSchema.Add(objTotalTranscriptsPrinted)

            ' The two date columns have no default, range or required flag, so they can stay
            ' unset.
            Dim objSubscriptionServiceUntilDate = New DateValuePropertyInfo With
            {
                .Name = "SubscriptionServiceUntilDate",
                .ColumnName = "SUB_SERVICE_UNTIL_DATE",
                .Type = GetType(Date),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Subscription Service Until Date",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Private
                }
            objSchema.Add(objSubscriptionServiceUntilDate)

            Dim objLastPrintDate = New DateValuePropertyInfo With
            {
                .Name = "LastPrintDate",
                .ColumnName = "LAST_PRINT_DATE",
                .Type = GetType(Date),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Last Print Date",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Private
                }
            objSchema.Add(objLastPrintDate)

            ' The audit user columns are capped at 20 characters and upper-cased, as the master
            ' customer ID is.
            Dim objAddedBy = New StringValuePropertyInfo With
            {
                .Name = "AddedBy",
                .ColumnName = "ADDOPER",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Added By",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "USER_ID",
                .AccessModifier = AccessModifiers.Private,
                .MinLength = 0,
                .MaxLength = 20,
                .Capitalization = CapitalizationRuleEnum.UpperCase
                }
            objSchema.Add(objAddedBy)

            ' New rows default to the date part of the server's current time, read when this
            ' schema is built, not the client's clock.
            Dim objAddedOn = New DateValuePropertyInfo With
            {
                .Name = "AddedOn",
                .ColumnName = "ADDDATE",
                .Type = GetType(Date),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Added On",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Private,
                .DefaultValue = App.ServerDateTime.Date
                }
            objSchema.Add(objAddedOn)

            Dim objChangedBy = New StringValuePropertyInfo With
            {
                .Name = "ChangedBy",
                .ColumnName = "MODOPER",
                .Type = GetType(String),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Changed By",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "USER_ID",
                .AccessModifier = AccessModifiers.Private,
                .MinLength = 0,
                .MaxLength = 20,
                .Capitalization = CapitalizationRuleEnum.UpperCase
                }
            objSchema.Add(objChangedBy)

            Dim objChangedOn = New DateValuePropertyInfo With
            {
                .Name = "ChangedOn",
                .ColumnName = "MODDATE",
                .Type = GetType(Date),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Changed On",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "datetime",
                .AccessModifier = AccessModifiers.Private
                }
            objSchema.Add(objChangedOn)

            ' ConcurrencyId is the only Long column, bounded from 0 to 999999999999 with a default
            ' of 0.
            Dim objConcurrencyId = New LongValuePropertyInfo With
            {
                .Name = "ConcurrencyId",
                .ColumnName = "CONCURRENCY_ID",
                .Type = GetType(Long),
                .PropertyType = PropertyTypeEnum.Value,
                .Caption = "Concurrency Id",
                .IsValueType = True,
                .IsNumberGeneratedUpfront = False,
                .Unicode = False,
                .TypeRef = "CONCURRENCY_ID",
                .AccessModifier = AccessModifiers.Private,
                .DefaultValue = 0,
                .MinValue = 0L,
                .MaxValue = 999999999999L
                }
            objSchema.Add(objConcurrencyId)

            ' The schema is registered only after all its properties have been added.
            Me.Schemas.Add(objSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        ''' Gives property descriptors for binding without needing an instance. It asks the concrete
        ''' item type found for the TranscriptCustomerControl interface.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim [myClass] As Type = App.GetAPITypeForInterface(GetType(TranscriptCustomerControl))
            ' FlattenHierarchy lets the lookup find a public static PropertyDescriptors method
            ' that the item type inherits from a base class.
            Dim myMethod = [myClass].GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            ' When the item type has no such method, the descriptors come from standard
            ' TypeDescriptor reflection over the concrete type.
            If myMethod Is Nothing Then
                Return TypeDescriptor.GetProperties([myClass])
            Else
                ' The method is invoked as a static, parameterless call, and its result is cast to
                ' PropertyDescriptorCollection.
                Return DirectCast(myMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function

    End Class
End Namespace
