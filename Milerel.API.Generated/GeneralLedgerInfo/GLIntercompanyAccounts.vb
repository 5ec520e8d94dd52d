' Gives typed access to GLIntercompanyAccount items on top of BusinessObjectCollection, and
' describes the FGL_INTERCOMPANY_ACCOUNT table they map to. InitializeClass records the declared
' list and item types and the API types that [Global].App maps them to. InitializeSchema then
' builds one Schema whose three key columns (OrganizationId, CompanyNumber, ExternalCompanyNumber)
' are the same three that Fill puts into the shared Filter before calling the base Fill. Find and
' FindAll call Expand first and search what it returns. Most other members log through the shared
' _logger, delegate to the base class and cast the result back to the typed collection or item.
Imports System
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports Microsoft.VisualBasic
Imports TIMSS.Enumerations
Imports Milerel.Logging
Imports Milerel.Contract
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports System.Linq

Namespace GeneralLedgerInfo

    ''' <summary>
    '''    Collection class for GLIntercompanyAccount business object.
    ''' </summary>
    <Serializable, _
    Description("GLIntercompanyAccounts"), _
    Bindable(True), _
    ListBindable(True)> _
    Public Class GLIntercompanyAccounts
        Inherits BusinessObjectCollection

        'Define a class level variable for logging
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ' ****************************************************************************** 
        ' The following constructors are generated for UI business objects only.
        ' ****************************************************************************** 
        
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Hands the user, organization and organization-unit identifiers straight to the base
        ''' constructor; this class adds nothing to them.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub
 
        ''' <summary>
        ''' Hands the collection name and owning business object to the base constructor. A Name
        ''' given here is kept by InitializeClass if it is non-empty.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor; the class is marked Serializable and the base class takes
        ''' SerializationInfo and StreamingContext, so this lets a serialized collection be rebuilt
        ''' as this type.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
        End Sub
                
            
        ''' <summary>
        '''   InitializeClass is a special method that initializes class
        '''   data members for the collection. It sets the list and item
        '''   types the collection maintains.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
    
            ' An empty Name gets the default collection name. A non-empty one is kept, however it
            ' was set before this runs.
            If Name.Length = 0 Then
                Name = "GLIntercompanyAccounts"
            End If
    
            MilerelNamespace = NamespaceEnum.GeneralLedgerInfo
            ' _List must be assigned here because InitializeSchema falls back to _List.FullName
            ' for the schema name when no full name is passed in.
            _List = GetType(GLIntercompanyAccounts)
            ' _ListType and _ItemType hold whatever types the application maps the declared types
            ' to, so they need not equal _List and _Item.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(GLIntercompanyAccount)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            
            _logger.Debug("Exiting InitializeClass()")
        End Sub

        ''' <summary>
        '''   Returns the element at the specified index.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(nIndex As Integer) As GLIntercompanyAccount
            Get
                ' An out-of-range index gives Nothing rather than an exception; with three items,
                ' indexes 0 to 2 return items while -1 and 3 return Nothing.
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    Return CType(MyBase.Item(nIndex), GLIntercompanyAccount)
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        '''   Searches for an element that matches the conditions defined 
        '''   by the specified predicate, and returns the first matching 
        '''   element.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of GLIntercompanyAccount)) As GLIntercompanyAccount
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of GLIntercompanyAccount))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
        
            ' The search runs over the object Expand returns, not over the items currently held.
            ' Matches can therefore include items brought in by expansion.
            Dim o As GLIntercompanyAccounts = Expand()
            
            ' The typed range variable casts each element to GLIntercompanyAccount. FirstOrDefault
            ' yields Nothing when the collection is empty or nothing matches.
            Return ( From obj As GLIntercompanyAccount
                     In o
                     Where Match(obj)
                     Select obj).FirstOrDefault()
            
        End Function

        ''' <summary>
        '''   Retrieves all the elements that match the conditions defined
        '''   by the specified predicate.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of GLIntercompanyAccount)) As List(Of GLIntercompanyAccount)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of GLIntercompanyAccount))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
        
            ' As in Find, the collection is expanded before the predicate is applied.
            Dim o As GLIntercompanyAccounts = Expand()
            
            ' ToList builds a new list, so an empty result is an empty list rather than Nothing,
            ' and changing the list does not change this collection.
            Return ( From obj As GLIntercompanyAccount
                     In o
                     Where Match(obj)
                     Select obj).ToList()
            
        End Function

        ''' <summary>
        '''   Fully expands the collection object that calls it
        ''' </summary>
        Public Shadows Function Expand() As GLIntercompanyAccounts
            _logger.Debug(BusinessContext, "Executing Expand()")
            ' Shadows hides the base Expand so callers get the typed collection. The CType throws
            ' InvalidCastException if the base returns an object that is not a
            ' GLIntercompanyAccounts.
            Return CType(MyBase.Expand(), GLIntercompanyAccounts)
                
        End Function

        ''' <summary>
        '''   Expands the collection with a new filter, that typically 
        '''   comes from the UI
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter) As GLIntercompanyAccounts
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            ' Same typed wrapper as Expand(), passing the caller's filter through unchanged to the
            ' base overload.
            Return CType(MyBase.Expand(newFilter), GLIntercompanyAccounts)
                
        End Function

        ''' <summary>
        '''   Expands the collection with a new filter, which is 
        '''   merged or appended to the existing filter, and optionally 
        '''   overrides the filter if it exists in this object.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter, append As Boolean) As GLIntercompanyAccounts
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' The append flag is passed to the base class unchanged; how the two filters are
            ' merged is decided there, and this method only casts the result.
            Return CType(MyBase.Expand(newFilter, append), GLIntercompanyAccounts)
                
        End Function

        ''' <summary>
        ''' Loads the rows for one full key. For example, Fill("ORG1", "01", "02") filters
        ''' OrganizationId = ORG1, CompanyNumber = 01 and ExternalCompanyNumber = 02, matching key
        ''' positions 1, 2 and 3 in InitializeSchema.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrganizationId As String, ByVal CompanyNumber As String, ByVal ExternalCompanyNumber As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationId As String,ByVal CompanyNumber As String,ByVal ExternalCompanyNumber As String)")
    
            ' Clears earlier conditions so criteria left by a previous Fill or Expand are not
            ' combined with the three added below.
            Filter.Reset()
            Filter.Add("OrganizationId", OrganizationId)
            Filter.Add("CompanyNumber", CompanyNumber)
            Filter.Add("ExternalCompanyNumber", ExternalCompanyNumber)
            ' The parameterless base Fill runs against the Filter built just above, so the reset
            ' and adds must come first.
            Fill()
        End Sub

        ''' <summary>
        '''   Adds the given item into the collection
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As GeneralLedgerInfo.GLIntercompanyAccount) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As GeneralLedgerInfo.GLIntercompanyAccount)")
        
            MyBase.Add(Item)
            ' Returns Count - 1, which is the new item's index when the base appends at the end;
            ' adding to a collection of four items returns 4.
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        '''   Creates a new GLIntercompanyAccount and returns it
        ''' </summary>
        Public Overridable Overloads Function Add() As GLIntercompanyAccount
            _logger.Debug(BusinessContext, "Executing Add()")
    
            ' The base creates the new item, and the cast assumes it is of the mapped
            ' GLIntercompanyAccount type.
            Return CType(MyBase.Add(), GLIntercompanyAccount)
        End Function

        ''' <summary>
        '''   Removes the given item from the collection
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As GeneralLedgerInfo.GLIntercompanyAccount)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As GeneralLedgerInfo.GLIntercompanyAccount)")
        
            ' Removal is left entirely to the base collection; this override only adds the debug
            ' log entry.
            MyBase.Remove(Item)
        End Sub
        
        ''' <summary>
        '''   Builds the schema for the collection: the table it refers to
        '''   and the properties of its items.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
    
            ' The Schema for the List itself. What's the table the business
            ' object refers to.
            Dim sCollection As New Schema()
            
            ' Both optional arguments default to empty strings. An empty or Nothing value falls
            ' back to the list type's full name for Name and to "GL Intercompany Account" for
            ' ItemCaption.
            If Not String.IsNullOrEmpty(strFullName) Then
                sCollection.Name = strFullName
            Else
                sCollection.Name = _List.FullName
            End If
            
            If Not String.IsNullOrEmpty(strItemCaption) Then
                sCollection.ItemCaption = strItemCaption
            Else
                sCollection.ItemCaption = "GL Intercompany Account"
            End If
            
            ' Binds the collection to a database table rather than another object type, and turns
            ' on the primary search group.
            sCollection.TableName = "FGL_INTERCOMPANY_ACCOUNT"
            sCollection.UsePrimarySearchGroup = True
            sCollection.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' First of four audit columns. AddedBy is required, while ChangedBy further down is
            ' not. Both user columns share the USER_ID type reference and a 20-character limit.
            Dim sIdProperty As New StringValuePropertyInfo()
            With sIdProperty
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
            sCollection.Add(sIdProperty)
                  
            ' AddedOn and ChangedOn are DateTime values with the datetime type reference and no
            ' length or range limits set here.
            Dim dtAddedOnProp As New DateValuePropertyInfo()
            With dtAddedOnProp
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            
            End With
            sCollection.Add(dtAddedOnProp)
                  
            Dim sChangedByProperty As New StringValuePropertyInfo()
            With sChangedByProperty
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
            sCollection.Add(sChangedByProperty)
                  
            Dim dtChangedOnProp As New DateValuePropertyInfo()
            With dtChangedOnProp
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            
            End With
            sCollection.Add(dtChangedOnProp)
                  
            ' ConcurrencyId is a Long limited to 0 through 999999999999 (twelve nines), well
            ' inside the Long range.
            Dim lConcurrencyIdProperty As New LongValuePropertyInfo()
            With lConcurrencyIdProperty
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
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            sCollection.Add(lConcurrencyIdProperty)
                  
            ' CreditAccount and DebitAccount are both required and share the ACCOUNT_NO type
            ' reference. No MaxLength is set for either here, unlike the user and organization
            ' columns.
            Dim sCreditAccountProperty As New StringValuePropertyInfo()
            With sCreditAccountProperty
                .Name = "CreditAccount"
                .ColumnName = "CREDIT_ACCOUNT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Credit Account"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ACCOUNT_NO"
                .AccessModifier = AccessModifiers.Public
            
            End With
            sCollection.Add(sCreditAccountProperty)
                  
            Dim sDebitAccountProperty As New StringValuePropertyInfo()
            With sDebitAccountProperty
                .Name = "DebitAccount"
                .ColumnName = "DEBIT_ACCOUNT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Debit Account"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ACCOUNT_NO"
                .AccessModifier = AccessModifiers.Public
            
            End With
            sCollection.Add(sDebitAccountProperty)
                  
            ' ExternalCompanyNumber is key position 3. With OrganizationId at 1 and CompanyNumber
            ' at 2 it completes the three-part key, which is the order Fill adds its filter
            ' entries.
            Dim sExternalCompanyNumberProperty As New StringValuePropertyInfo()
            With sExternalCompanyNumberProperty
                .Name = "ExternalCompanyNumber"
                .ColumnName = "EXTERNAL_COMPANY_NUMBER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "External Company"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 3
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMPANY_NUMBER"
                .AccessModifier = AccessModifiers.Public
            
            End With
            sCollection.Add(sExternalCompanyNumberProperty)
                  
            ' OrganizationId is key position 1 and is limited to 8 characters under the ORG type
            ' reference.
            Dim sOrganizationIdProperty As New StringValuePropertyInfo()
            With sOrganizationIdProperty
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = AccessModifiers.Public
                .MaxLength = 8
            End With
            sCollection.Add(sOrganizationIdProperty)
                  
            ' CompanyNumber is a code property rather than a plain value: its values come from the
            ' general lookup FglCompanyLookup, and it is flagged read-only on update.
            Dim cCompanyNumberProperty As New CodePropertyInfo()
            With cCompanyNumberProperty
                .LookupType = LookupEnums.LookupConfigType.General
                .LookupName = "FglCompanyLookup"
                .Name = "CompanyNumber"
                .ColumnName = "COMPANY_NUMBER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Company"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 2
                .Unicode = False
                .TypeRef = "COMPANY_NUMBER"
                .AccessModifier = AccessModifiers.Public
                
                ' Maps the lookup parameter ORG_ID to this item's OrganizationId property, so the
                ' company lookup takes the item's organization into account.
                .Parameters.Add(New CodeParameter("ORG_ID", "OrganizationId", True))
                
            End With
            sCollection.Add(cCompanyNumberProperty)
                  
            ' Add this schema.
            Schemas.Add(sCollection)
    
            _logger.Debug("Exiting InitializeSchema")
        End Sub

        ''' <summary>
        '''   Returns the property descriptors of the item type, used for
        '''   design-time databinding with this collection object.
        ''' </summary>
        ''' <returns></returns>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Works on the API type mapped for GLIntercompanyAccount, so a replacement item type
            ' registered with the application supplies its own descriptors.
            Dim objectType As Type = [Global].App.GetAPITypeForInterface(GetType(GLIntercompanyAccount))
            Dim realType As Type = objectType
    
            ' FlattenHierarchy lets a public static PropertyDescriptors method declared on a base
            ' class of the item type be found as well.
            Dim propertyDescriptorMethod As System.Reflection.MethodInfo = realType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            If (propertyDescriptorMethod Is Nothing) Then
                ' With no such method, falls back to the standard component-model reflection over
                ' the type's public properties.
                Return System.ComponentModel.TypeDescriptor.GetProperties(realType)
            Else
                ' The found method is invoked as a static method with no arguments, and its result
                ' is cast to PropertyDescriptorCollection.
                Return CType(propertyDescriptorMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
    End Class

End Namespace
