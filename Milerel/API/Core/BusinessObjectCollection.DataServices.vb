' Links business object collections to the data-services metadata (Entity, Association, Property)
' looked up per namespace through [Global].ServiceInformation. It maps names between the two
' models and builds return collections by recursing through child collections. It saves or deletes
' a BusinessEntity through a fixed order of calls. A public Save or UpdateBOCData call reaches the
' protected Save, which checks the entity and finds its BusinessObject. The inner Save then copies
' values into that object, saves the collection, answers validation issues with configured default
' responses, retries, and copies values back. The Fill and Expand overloads store a filter in
' _Filter before calling the three-argument Fill.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Reflection
Imports System.Text
Imports TIMSS.ClientImplementation
Imports TIMSSServer = TIMSS.ClientImplementation
Imports Milerel.DataServices.Common.MilerelAPIIntegration
Imports System.Collections.Specialized
Imports Milerel.ReportUtility
Imports Milerel.DataServices.Common.Interfaces
Imports System.Xml.Serialization
Imports System.Security.Permissions
Imports System.Activities.Presentation.Validation
Imports System.CodeDom
Imports Milerel.Common.Core
Imports Milerel.DataServices.Common.ServiceInfoDefinition
Imports Milerel.DataServices.Common.Exceptions
Imports Milerel.API.Core.Validation
Imports DataServiceInfo = Milerel.DataServices.Common.ServiceInfoDefinition.ServiceInfo
Imports Milerel.Logging

Namespace API.Core
    Partial Public MustInherit Class BusinessObjectCollection
        Inherits List(Of BusinessObject)

#Region "Shared Methods"
        ''' <summary>
        ''' Walks the collection recursively. When an object's schema holds a child property under
        ''' the translated API name, the call recurses into that child collection and makes the
        ''' nested result the collection returned from then on. When the collection's own name
        ''' matches the API name or the entity's type segment, the item built by the
        ''' single-BusinessObject overload is added.
        ''' </summary>
        Protected Shared Function BuildDataServicesReturnArray(ByVal TheBusinessObjectCollection As BusinessObjectCollection, ByVal SearchParams As MilerelApiParams, ByVal EntityGUID As String) As APIReturnCollection
            Dim TheEntity As Entity = BusinessObjectCollection.GetDataServicesEntity(SearchParams.ResultTableName, SearchParams.AssemblyName)
            Dim DataServicesReturnArray As New APIReturnCollection(TheBusinessObjectCollection, EntityGUID)
            ' Resolves to the last MapPath segment of the first association pointing at the
            ' entity's own name, or to the entity name itself when there is no such association.
            Dim MilerelAPIBOCName As String = BusinessObjectCollection.TranslateEntityObjectNametoAPIName(TheEntity, TheEntity.Name, SearchParams.AssemblyName)

            For Each BO As BusinessObject In TheBusinessObjectCollection
                If BO.Schema.Item(MilerelAPIBOCName) IsNot Nothing Then
                    DataServicesReturnArray = BuildDataServicesReturnArray(BO.Getter(MilerelAPIBOCName), SearchParams, EntityGUID)
                End If
                ' The comparison ignores case. MapPath must contain at least one dot: for
                ' "X.Customers", segment (1) is "customers", and a MapPath with no dot throws
                ' IndexOutOfRangeException here.
                If TheBusinessObjectCollection.Name.ToLower() = MilerelAPIBOCName.ToLower() OrElse TheBusinessObjectCollection.Name.ToLower() = TheEntity.MapPath.Split(".")(1).ToLower() Then
                    DataServicesReturnArray.Add(BuildDataServicesReturnArray(BO, SearchParams, EntityGUID))
                End If

            Next

            Return DataServicesReturnArray
        End Function

        ''' <summary>
        ''' Returns the navigation name from PrincipalName to DependentName. It uses the last
        ''' MapPath segment of the first matching association in the namespace, so "A.B.C" yields
        ''' "C". Without a match, it falls back to fixed name pairs and then to TheEntity.Name. Both
        ''' names must resolve through GetDataServicesEntity, or reading APIObjectName throws
        ''' NullReferenceException.
        ''' </summary>
        Protected Shared Function GetDataServicesAssociation(ByVal TheEntity As Entity, ByVal PrincipalName As String, ByVal DependentName As String, ByVal DataModelNameSpace As String) As String
            Dim TheAssociation As Association = TheEntity.AssociationRefs([Global].ServiceInformation(DataModelNameSpace)).Where(Function(A) A.FromEntity = PrincipalName AndAlso A.ToEntity = DependentName).FirstOrDefault

            If TheAssociation IsNot Nothing Then
                Dim ValSplit As String() = TheAssociation.MapPath.Split(".")
                Return ValSplit(ValSplit.Length - 1)
            Else
                ' Fixed pairs are compared case-insensitively on APIObjectName as
                ' dependent/principal: details/addresses gives "Address", addresses/details gives
                ' "Details", addresses/customers and details/customers give "CustomerInformation",
                ' customers/addresses gives "Addresses", and customers/details gives
                ' "AddressDetails".
                If GetDataServicesEntity(DependentName, DataModelNameSpace).APIObjectName.ToLower = "customeraddressdetails" AndAlso GetDataServicesEntity(PrincipalName, DataModelNameSpace).APIObjectName.ToLower = "customeraddresses" Then
                    Return "Address"
                ElseIf GetDataServicesEntity(DependentName, DataModelNameSpace).APIObjectName.ToLower = "customeraddresses" AndAlso GetDataServicesEntity(PrincipalName, DataModelNameSpace).APIObjectName.ToLower = "customeraddressdetails" Then
                    Return "Details"
                ElseIf GetDataServicesEntity(DependentName, DataModelNameSpace).APIObjectName.ToLower = "customeraddresses" AndAlso GetDataServicesEntity(PrincipalName, DataModelNameSpace).APIObjectName.ToLower = "customers" Then
                    Return "CustomerInformation"
                ElseIf GetDataServicesEntity(DependentName, DataModelNameSpace).APIObjectName.ToLower = "customers" AndAlso GetDataServicesEntity(PrincipalName, DataModelNameSpace).APIObjectName.ToLower = "customeraddresses" Then
                    Return "Addresses"
                ElseIf GetDataServicesEntity(DependentName, DataModelNameSpace).APIObjectName.ToLower = "customers" AndAlso GetDataServicesEntity(PrincipalName, DataModelNameSpace).APIObjectName.ToLower = "customeraddressdetails" Then
                    Return "AddressDetails"
                ElseIf GetDataServicesEntity(DependentName, DataModelNameSpace).APIObjectName.ToLower = "customeraddressdetails" AndAlso GetDataServicesEntity(PrincipalName, DataModelNameSpace).APIObjectName.ToLower = "customers" Then
                    Return "CustomerInformation"
                End If
                ' No association and no fixed pair matched, so the entity's own name is used as
                ' the navigation name.
                Return TheEntity.Name
            End If
        End Function

        ''' <summary>
        ''' Matches only on ToEntity, ignoring the FromEntity side, and takes the first hit. It
        ''' returns the last MapPath segment, or the name unchanged when no association targets it.
        ''' </summary>
        Protected Shared Function TranslateEntityObjectNametoAPIName(ByVal TheEntity As Entity, ByVal AssociatedEntityName As String, ByVal DataModelNameSpace As String) As String

            Dim TheAssociation As Association = TheEntity.AssociationRefs([Global].ServiceInformation(DataModelNameSpace)).Where(Function(A) A.ToEntity = AssociatedEntityName).FirstOrDefault
            If TheAssociation IsNot Nothing Then
                Dim ValSplit As String() = TheAssociation.MapPath.Split(".")
                Return ValSplit(ValSplit.Length - 1)
            Else
                Return AssociatedEntityName
            End If
        End Function

#Region "Shared "
        ''' <summary>
        ''' Always lets a query continue past the warning threshold by clearing Cancel.
        ''' </summary>
        Protected Shared Sub OnQueryLimitWarning(sender As Object, e As QueryLimitWarningEventArgs)
            e.Cancel = False
        End Sub


        ''' <summary>
        ''' Throws only when Records is strictly greater than Limit. With Limit 500, 500 records
        ''' pass and 501 records throw.
        ''' </summary>
        Protected Shared Sub OnQueryLimitError(sender As Object, e As QueryLimitErrorEventArgs)
            If e.Records > e.Limit Then Throw New QueryErrorLimitExceededException(e.Limit)
        End Sub

#End Region

        ''' <summary>
        ''' Returns True when a property has a value-type schema entry with an empty ColumnName. It
        ''' returns False when such an entry has a column name, and False by default when the name
        ''' is missing or not a value type.
        ''' </summary>
        Protected Shared Function IsTransientProperty(PropertyName As String, TheBOC As BusinessObjectCollection) As Boolean
            Dim CompoundProperty As Boolean
            If PropertyName.Contains(".") = True Then
                ' For a dotted name, every segment after the first is looked up in TheBOC's own
                ' schema, not in a nested one. For "Customer.FullName", only "FullName" is
                ' checked.
                Dim TheProperty() = PropertyName.Split(".")

                For i As Integer = 1 To TheProperty.Length - 1

                    Dim TheSchemaItem = TheBOC.Schema.Item(TheProperty(i))

                    If TheSchemaItem IsNot Nothing Then
                        If TheSchemaItem.IsValueType Then
                            If String.IsNullOrEmpty(DirectCast(TheBOC.Schema.Item(TheProperty(i)), ValuePropertyInfo).ColumnName) Then
                                ' The first column-less segment decides the result and ends the
                                ' loop. A segment with a column only sets False until a later
                                ' column-less segment is found.
                                CompoundProperty = True
                                Exit For
                            Else
                                CompoundProperty = False
                            End If
                        End If
                    End If
                Next
            Else
                Dim TheSchemaItem = TheBOC.Schema.Item(PropertyName)
                If TheSchemaItem IsNot Nothing Then
                    If TheSchemaItem.IsValueType Then
                        If String.IsNullOrEmpty(DirectCast(TheSchemaItem, ValuePropertyInfo).ColumnName) Then
                            CompoundProperty = True
                        Else
                            CompoundProperty = False
                        End If
                    End If
                End If

            End If
            Return CompoundProperty

        End Function

#Region "Save Operations"

        ''' <summary>
        ''' Passes False for CommitChangesToDB, so values reach the collection in memory but
        ''' BOC.Save is never called.
        ''' </summary>
        Public Shared Function UpdateBOCData(ByVal EntityToSave As BusinessEntity, ByVal BOC As BusinessObjectCollection, ByVal DataModelNameSpace As String, ByVal UserId As String) As SaveEntityReturnType
            Return Save(EntityToSave, BOC, DataModelNameSpace, UserId, False)
        End Function

        ''' <summary>
        ''' Same as the overload above with no operator alias, so AddModOperatorAlias keeps its
        ''' current value.
        ''' </summary>
        Public Shared Function UpdateBOCData(ByVal EntityToSave As BusinessEntity, ByVal BOC As BusinessObjectCollection, ByVal DataModelNameSpace As String) As SaveEntityReturnType
            Return Save(EntityToSave, BOC, DataModelNameSpace, String.Empty, False)
        End Function

        ''' <summary>
        ''' Passes True for CommitChangesToDB, so the collection is written through BOC.Save.
        ''' </summary>
        Public Shared Function Save(ByVal EntityToSave As BusinessEntity, ByVal BOC As BusinessObjectCollection, ByVal DataModelNameSpace As String, ByVal UserId As String) As SaveEntityReturnType
            Return Save(EntityToSave, BOC, DataModelNameSpace, UserId, True)
        End Function

        Public Shared Function Save(ByVal EntityToSave As BusinessEntity, ByVal BOC As BusinessObjectCollection, ByVal DataModelNameSpace As String) As SaveEntityReturnType
            Return Save(EntityToSave, BOC, DataModelNameSpace, String.Empty, True)
        End Function

        ''' <summary>
        ''' Checks run in this order: alias, null entity, metadata found, read/write type, and not
        ''' cached. Any failure throws before the collection is touched. A Nothing BOC is not an
        ''' error here: TheBOItem stays Nothing and the inner Save returns an error result instead.
        ''' </summary>
        Protected Shared Function Save(ByVal EntityToSave As BusinessEntity, ByVal BOC As BusinessObjectCollection, ByVal DataModelNameSpace As String, ByVal UserId As String, CommitChangesToDB As Boolean) As SaveEntityReturnType

            Dim TheBOItem As BusinessObject = Nothing
            ' An empty UserId leaves the collection's existing operator alias in place.
            If Not String.IsNullOrEmpty(UserId) AndAlso BOC IsNot Nothing Then
                BOC.AddModOperatorAlias = UserId
            End If
            If EntityToSave Is Nothing Then
                Throw New InvalidEntityForSaveOperationException("The value for parameter EntityToSave was not passed or is null.")
            End If
            Dim TheEntity As Entity = BusinessObjectCollection.GetDataServicesEntity(EntityToSave.GetType.Name, DataModelNameSpace)


            If TheEntity Is Nothing Then
                Throw New InvalidEntityException(EntityToSave.GetType.Name)
            End If
            If TheEntity.EntityType <> EntityTypeEnum.ReadWrite Then
                Throw New InvalidEntityForSaveOperationException(String.Format("Entity named {0} is not a read/write entity.", TheEntity.Name))
            End If

            If TheEntity.FetchFromCache Then
                Throw New InvalidEntityForSaveOperationException(String.Format("Entity named {0} is a cached entity object. Cached entity objects cannot be saved. Please use a read/write entity instead.", TheEntity.Name))
            End If


            If BOC IsNot Nothing Then
                ' A single-item collection is used directly without comparing keys, so that item
                ' is saved whatever keys the entity carries.
                If BOC.Count = 1 Then
                    TheBOItem = BOC(0)
                Else
                    Dim PrimaryKeys As New ListDictionary()
                    ' Each metadata primary key name must be a public property on the entity
                    ' class. Otherwise GetProperty returns Nothing and GetValue throws
                    ' NullReferenceException.
                    For Each ThePK As AssociatedProperty In TheEntity.PrimaryKeys
                        Dim TheProperty As System.Reflection.PropertyInfo
                        TheProperty = EntityToSave.GetType.GetProperty(ThePK.Name)
                        PrimaryKeys.Add(ThePK.Name, TheProperty.GetValue(EntityToSave, Nothing))
                    Next
                    TheBOItem = BOC.FindObject(PrimaryKeys)
                End If
            End If

            'Updating BOC data
            'Moved to a new method. Useful if we want to update the cache without commiting the changed to DB.
            Save = BusinessObjectCollection.Save(EntityToSave, BOC, TheBOItem, TheEntity, DataModelNameSpace, False, CommitChangesToDB)
            Return Save

        End Function

        ''' <summary>
        ''' Shared core of save and delete. It always returns a SaveEntityReturnType with an XML
        ''' document shaped as Messages/Exceptions/ValidationIssues. Only errors raised by called
        ''' code, such as MissingRequiredValueException, escape as exceptions.
        ''' </summary>
        Protected Shared Function Save(ByVal EntityToSave As BusinessEntity, ByVal BOC As BusinessObjectCollection, ByVal BOItem As BusinessObject, ByVal TheEntity As Entity, ByVal DataModelNameSpace As String, ByVal IsDeleteOperation As Boolean, CommitChangesToDB As Boolean) As SaveEntityReturnType

            Dim HasErrors As Boolean = False
            Dim HasValidationWarning As Boolean = False
            Dim ErrorMessage As String = String.Empty
            Dim ValidationMessage As New StringBuilder()
            Dim EntityGUIDValue As String = String.Empty
            Dim ExceptionsMessage As New StringBuilder()

            Dim Success As Boolean

            Dim XMessageDocument As New XDocument()
            Dim XExceptionMsg As XElement
            Dim XValidationMsg As XElement

            Dim XMessages As New XElement("Messages")
            XMessageDocument.Add(XMessages)

            XExceptionMsg = New XElement("Exceptions")
            XValidationMsg = New XElement("ValidationIssues")
            XMessages.Add(XExceptionMsg)
            XMessages.Add(XValidationMsg)

            Dim TheEntityGUID As System.Reflection.PropertyInfo
            ' EntityGUID is read by reflection. When the property exists, its value must not be
            ' Nothing, or ToString throws.
            TheEntityGUID = EntityToSave.GetType.GetProperty("EntityGUID")
            If TheEntityGUID IsNot Nothing Then
                EntityGUIDValue = TheEntityGUID.GetValue(EntityToSave, Nothing).ToString()
            Else
                'Temporarily fixing this by hard coding with empty string.
                EntityGUIDValue = String.Empty
            End If

            ' This check matters for Delete, which reaches here without the read/write check made
            ' by the protected Save.
            If TheEntity.EntityType = EntityTypeEnum.ReadWrite Then
                If BOItem IsNot Nothing Then
                    ' On delete, the object has already been removed from the collection, so
                    ' entity values are not pushed into it.
                    If Not IsDeleteOperation Then
                        'Modified to propagate the values from Business Entity object back to the BO
                        PropogateValuesFromEntityToBO(EntityToSave, BOItem, TheEntity)

                    End If

                    ' A collection that is not dirty is neither saved nor validated, but values
                    ' are still copied back into the entity below.
                    If BOC.IsDirty Then
                        If CommitChangesToDB Then
                            Success = BOC.Save()
                        Else
                            ' When committing is off, the in-memory update counts as success, so
                            ' validation handling is skipped.
                            Success = True
                        End If


                        ' The first save failed. For each issue, a default response is chosen from
                        ' the entity's ValidationIssues, falling back to the namespace-wide list,
                        ' and the save is retried.
                        If Not Success Then
                            HasValidationWarning = Not BOC.ValidationIssues.Count = 0
                            'end result is to return validation messages if validation issues are there in the response.
                            If HasValidationWarning Then
                                For Each issue As IssueBase In BOC.ValidationIssues
                                    Dim TheBaseIssue As IssueBase = issue
                                    Dim IssueName() As String = TheBaseIssue.GetType.Name.Split(".")
                                    ' The issue class's simple type name is the key matched
                                    ' against ValidationIssue.Name.
                                    Dim IssueType As String = IssueName(IssueName.Length - 1)
                                    Dim ValidationIssueObject As Milerel.DataServices.Common.ServiceInfoDefinition.ValidationIssue = TheEntity.ValidationIssues.Where(Function(PI) PI.Name = IssueType).FirstOrDefault
                                    If ValidationIssueObject IsNot Nothing Then
                                        For Each validationResponse As IssueResponse In issue.Responses
                                            ' The match ignores case and needs both strings to be
                                            ' non-empty. With DefaultResponse "Yes" and responses
                                            ' "No" and "YES", "YES" is selected and the scan
                                            ' stops.
                                            If Not String.IsNullOrEmpty(validationResponse.Value) AndAlso Not String.IsNullOrEmpty(ValidationIssueObject.DefaultResponse) Then
                                                If validationResponse.Value.ToLower = ValidationIssueObject.DefaultResponse.ToLower Then
                                                    issue.Responses.SelectedResponse = validationResponse
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                        ' Issues left without a selected response are noted here.
                                        ' These lines are replaced when ValidationMessage is
                                        ' rebuilt after the retry.
                                        If issue.Responses.SelectedResponse Is Nothing Then
                                            ValidationMessage.AppendLine(issue.Message)
                                        End If
                                    Else
                                        Dim GlobalValidationIssueObject As Milerel.DataServices.Common.ServiceInfoDefinition.ValidationIssue = [Global].ServiceInformation(DataModelNameSpace).ValidationIssues.Where(Function(PI) PI.Name = IssueType).FirstOrDefault
                                        If GlobalValidationIssueObject IsNot Nothing Then
                                            For Each validationResponse As IssueResponse In issue.Responses
                                                If Not String.IsNullOrEmpty(validationResponse.Value) AndAlso Not String.IsNullOrEmpty(GlobalValidationIssueObject.DefaultResponse) Then
                                                    If validationResponse.Value.ToLower = GlobalValidationIssueObject.DefaultResponse.ToLower Then
                                                        issue.Responses.SelectedResponse = validationResponse
                                                        Exit For
                                                    End If
                                                End If
                                            Next
                                            If issue.Responses.SelectedResponse Is Nothing Then
                                                ValidationMessage.AppendLine(issue.Message)
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                            ' Only the committing path reaches this retry, since the other path
                            ' sets Success to True beforehand.
                            If CommitChangesToDB Then
                                Success = BOC.Save()
                            End If


                            ' The issues remaining after the retry alone determine
                            ' HasValidationWarning, the text message and the XML ValidationIssues
                            ' entries. A clean retry yields False and an empty message.
                            HasValidationWarning = Not BOC.ValidationIssues.Count = 0
                            ValidationMessage = New StringBuilder()

                            For Each Issue As IssueBase In BOC.ValidationIssues
                                ValidationMessage.AppendLine(Issue.Message)

                                Dim XValidationItem As New XElement("ValidationMessage", New XAttribute("Message", Issue.Message))
                                XValidationItem.SetAttributeValue("FriendlyMessage", Issue.FriendlyMessage)
                                XValidationMsg.Add(XValidationItem)
                            Next
                        End If
                    End If

                    ' Copies BusinessObject values back into the entity even when the save failed
                    ' or was skipped. The caller therefore sees the object's current state,
                    ' including on delete, where the object is no longer in the collection.
                    EntityToSave = PropogateValuesToEntityFromBO(EntityToSave, BOItem, DataModelNameSpace)

                Else
                    ' No matching BusinessObject, or no collection at all, is reported through
                    ' HasErrors, ErrorMessage and an Exceptions XML entry rather than thrown.
                    HasErrors = True
                    ErrorMessage = String.Format("Milerel API Save failed because the Milerel business object that represents this entity could not be found. Entity Name where save was attempted: {0}", TheEntity.Name)
                    XExceptionMsg.Add(New XElement("Exception", New XAttribute("Message", ErrorMessage)))
                End If


            Else
                HasErrors = True
                ErrorMessage = String.Format("Unable to save the entity named {0} of entity type {1}", TheEntity.Name, TheEntity.EntityType.ToString)
                XExceptionMsg.Add(New XElement("Exception", New XAttribute("Message", ErrorMessage)))
            End If


            Return New SaveEntityReturnType(EntityToSave, BOC, HasValidationWarning, HasErrors, EntityGUIDValue, ValidationMessage.ToString(), ErrorMessage, ExceptionsMessage.ToString(), XMessageDocument)

        End Function


        ''' <summary>
        ''' Locates the object exactly as Save does, but with no alias, read/write or cache checks.
        ''' It removes the object from the collection and then runs the core Save with
        ''' IsDeleteOperation and CommitChangesToDB both True.
        ''' </summary>
        Public Shared Function Delete(ByVal EntityToDelete As BusinessEntity, ByVal BOC As BusinessObjectCollection, ByVal DataModelNameSpace As String) As SaveEntityReturnType

            Dim TheBOItem As BusinessObject = Nothing
            If EntityToDelete Is Nothing Then
                Throw New InvalidEntityException("The value for parameter EntityToDelete was not passed or is null.")
            End If

            Dim TheEntity As Entity = BusinessObjectCollection.GetDataServicesEntity(EntityToDelete.GetType.Name, DataModelNameSpace)

            If TheEntity Is Nothing Then
                Throw New InvalidEntityException(EntityToDelete.GetType.Name)
            End If

            If BOC IsNot Nothing Then
                If BOC.Count = 1 Then
                    TheBOItem = BOC(0)
                Else
                    Dim PrimaryKeys As New ListDictionary()
                    For Each ThePK As AssociatedProperty In TheEntity.PrimaryKeys
                        Dim TheProperty As System.Reflection.PropertyInfo
                        TheProperty = EntityToDelete.GetType.GetProperty(ThePK.Name)
                        PrimaryKeys.Add(ThePK.Name, TheProperty.GetValue(EntityToDelete, Nothing))
                    Next
                    TheBOItem = BOC.FindObject(PrimaryKeys)
                End If
            End If

            'If the BO is not null, remove it from BOC before propogating the changes and saving them to DB.
            If TheBOItem IsNot Nothing Then
                BOC.Remove(TheBOItem)
            End If

            Dim SRTReturnData = Save(EntityToDelete, BOC, TheBOItem, TheEntity, DataModelNameSpace, True, True)
            Delete = SRTReturnData
            Return Delete
        End Function

        ''' <summary>
        ''' Builds the same XML shape that Save returns, listing every current validation issue with
        ''' its Message and FriendlyMessage and leaving Exceptions empty.
        ''' </summary>
        Public Shared Function ValidationIssuesToXDocument(ByVal TheBOC As BusinessObjectCollection) As XDocument
            Dim ValidationMessageXDoc As New XDocument()
            Dim XMessages As New XElement("Messages")
            ValidationMessageXDoc.Add(XMessages)
            Dim XExceptionMsg As New XElement("Exceptions")
            Dim XValidationMsg As New XElement("ValidationIssues")
            XMessages.Add(XExceptionMsg)
            XMessages.Add(XValidationMsg)

            For Each issue As IssueBase In TheBOC.ValidationIssues
                Dim XValidationItem As New XElement("ValidationMessage", New XAttribute("Message", issue.Message))
                XValidationItem.SetAttributeValue("FriendlyMessage", issue.FriendlyMessage)
                XValidationMsg.Add(XValidationItem)
            Next
            Return ValidationMessageXDoc
        End Function

        ''' <summary>
        ''' Produces a header line naming the collection, followed by one line per filter item
        ''' formed as property name, operator text and value, separated by spaces.
        ''' </summary>
        Protected Shared Function GetFilterItemsMessage(ByVal BOCName As String, TheFilter As Filter) As String
            Dim ParameterList As StringBuilder = New StringBuilder()
            ParameterList.AppendLine(String.Format("No data found in {0} using the query criteria", BOCName))

            For Each theItem As FilterItem In TheFilter
                ParameterList.AppendLine(theItem.Property.Name & " " & theItem.Operator.ToString() & " " & theItem.Value)
            Next
            Return ParameterList.ToString()
        End Function

        ''' <summary>
        ''' For each public property of the entity class, finds its metadata Property and reads the
        ''' BusinessObject property named by the last MapPath segment. Properties absent from
        ''' metadata raise InvalidFilterParameterException, which is swallowed so they are simply
        ''' skipped.
        ''' </summary>
        Protected Shared Function PropogateValuesToEntityFromBO(ByVal EntityToReturn As BusinessEntity, ByVal BOItem As BusinessObject, ByVal DataModelNameSpace As String) As BusinessEntity

            For Each TheEntityProperty As System.Reflection.PropertyInfo In EntityToReturn.GetType.GetProperties
                ' The entity lookup depends only on the entity's type, so each iteration gets the
                ' same Entity.
                Dim TheEntity As Entity = BusinessObjectCollection.GetDataServicesEntity(EntityToReturn.GetType.Name, DataModelNameSpace)
                Dim MapPath As String = String.Empty
                Dim TheProperty As Milerel.DataServices.Common.ServiceInfoDefinition.Property = Nothing
                If TheEntity IsNot Nothing Then
                    Try
                        TheProperty = GetDataServicesProperty(TheEntity, TheEntityProperty.Name)
                    Catch ex As InvalidFilterParameterException

                    End Try

                    If TheProperty IsNot Nothing Then
                        Dim TheMapPathStringArray As String() = TheProperty.MapPath.Split(".")
                        MapPath = TheMapPathStringArray(TheMapPathStringArray.Length - 1)
                    End If
                End If
                If Not String.IsNullOrEmpty(MapPath) Then
                    Dim TheValue As Object = BOItem.GetPropertyValue(MapPath)
                    ' Nothing values from the object are not copied, so they never clear a value
                    ' the entity already holds. Read-only entity properties are skipped too.
                    If TheValue IsNot Nothing Then
                        If TheEntityProperty.CanWrite Then
                            TheEntityProperty.SetValue(EntityToReturn, TheValue, Nothing)
                        End If
                    End If
                End If

            Next
            Return EntityToReturn
        End Function

        ''' <summary>
        ''' Walks the metadata properties rather than the class's properties. Each one is mapped to
        ''' a BusinessObject schema item through the last MapPath segment, and properties without a
        ''' schema item are ignored. Every metadata property name must exist on the entity class,
        ''' since a Nothing PropertyInfo fails at GetValue outside the narrow catch.
        ''' </summary>
        Protected Shared Sub PropogateValuesFromEntityToBO(ByVal EntityToSave As BusinessEntity, ByVal BOItem As BusinessObject, ByVal TheEntity As Entity)
            For Each TheProperty As Milerel.DataServices.Common.ServiceInfoDefinition.Property In TheEntity.Properties
                Dim TheEntityProperty As System.Reflection.PropertyInfo
                Dim MapPath As String

                Try
                    TheEntityProperty = EntityToSave.GetType.GetProperty(TheProperty.Name)
                    Dim TheMapPathStringArray As String() = TheProperty.MapPath.Split(".")
                    MapPath = TheMapPathStringArray(TheMapPathStringArray.Length - 1)
                    ' A trailing "string" suffix is stripped, ignoring case, so that
                    ' "A.B.StatusString" maps to schema item "Status".
                    If MapPath.ToLower.EndsWith("string") Then
                        MapPath = MapPath.Substring(0, MapPath.Length - 6)
                    End If
                    Dim schemaProperty As PropertyInfo = BOItem.Schema.Item(MapPath)
                    If schemaProperty IsNot Nothing Then
                        Dim TheValue As Object = TheEntityProperty.GetValue(EntityToSave, Nothing)

                        ' The value is skipped only when the property is required and empty. That
                        ' case falls to the else branch and throws MissingRequiredValueException,
                        ' which is not caught and escapes from Save.
                        If (TheProperty.IsRequired AndAlso PropertyHasAValue(TheProperty, TheValue)) OrElse Not TheProperty.IsRequired Then
                            If BOItem.IsNewObjectFlag Then
                                ' New objects only receive non-empty values on properties writable
                                ' at insert, so empty optional values never overwrite defaults.
                                If schemaProperty.IsReadOnly.OnInsert() = False AndAlso PropertyHasAValue(TheProperty, TheValue) Then
                                    BOItem.SetPropertyValue(schemaProperty, TheValue, TIMSS.Enumerations.ValuePropogationFlags.Copy)
                                End If
                            Else
                                ' Existing objects never have key columns or non-value properties
                                ' changed. Empty values are written here, so clearing an optional
                                ' entity field clears it on the object.
                                If TypeOf schemaProperty Is ValuePropertyInfo AndAlso (Not BOItem.Schema.PrimaryKey.Contains(schemaProperty.Name)) Then
                                    If schemaProperty.IsReadOnly.OnUpdate() = False Then
                                        BOItem.SetPropertyValue(schemaProperty, TheValue, TIMSS.Enumerations.ValuePropogationFlags.Copy)
                                    End If
                                End If
                            End If
                        Else
                            If TheProperty.IsRequired Then
                                Throw New MissingRequiredValueException(String.Format("A value for property {0} which is a required property was not supplied.", TheProperty.Name))
                            End If
                        End If
                    End If
                Catch ex As InvalidFilterParameterException

                End Try

            Next

        End Sub

#End Region

#Region "Helper Methods"
        ''' <summary>
        ''' Returns False for Nothing, DBNull.Value and an empty string. Every other value counts as
        ''' present, including a whitespace string, 0 and False.
        ''' </summary>
        Protected Shared Function PropertyHasAValue(ByVal TheProperty As Milerel.DataServices.Common.ServiceInfoDefinition.Property, ByVal Value As Object) As Boolean
            If (Not Value Is Nothing AndAlso Not Value Is DBNull.Value) AndAlso ((TypeOf Value Is String AndAlso Not String.IsNullOrEmpty(Value)) OrElse Not TypeOf Value Is String) Then
                Return True
            Else
                Return False
            End If
        End Function
#End Region

#End Region

#Region "Expansion Methods"

        ''' <summary>
        ''' Each Fill overload forwards to the three-argument Fill as IgnoreContext, a flag and
        ''' append. The flag is True only in the overloads that have just stored a new filter in
        ''' _Filter.
        ''' </summary>
        Public Overridable Sub Fill()
            Fill(False, False, False)
        End Sub

        Public Overridable Sub Fill(IgnoreContext As Boolean)
            Fill(IgnoreContext, False, False)
        End Sub

        Public Overridable Sub Fill(newFilter As Filter)
            ' The filter must be stored before the call, since the three-argument Fill receives it
            ' only through _Filter.
            _Filter = newFilter
            Fill(False, True, False)
        End Sub

        Public Overridable Sub Fill(newFilter As Filter, append As Boolean)
            _Filter = newFilter
            Fill(False, True, append)
        End Sub

        Public Overridable Sub Fill(newFilter As Filter, append As Boolean, IgnoreContext As Boolean)
            _Filter = newFilter
            Fill(IgnoreContext, True, append)
        End Sub

        ''' <summary>
        ''' Logs the call, fills with the current settings and returns the same instance so calls
        ''' can be chained.
        ''' </summary>
        Public Function Expand() As BusinessObjectCollection
            _logger.Debug(Me.BusinessContext, "Executing Expand()")

            Fill()
            Return Me
        End Function

        ''' <summary>
        ''' Replaces the stored filter through Fill(newFilter) and returns this instance.
        ''' </summary>
        Public Function Expand(newFilter As Filter) As BusinessObjectCollection
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")

            Fill(newFilter)
            Return Me
        End Function

        ''' <summary>
        ''' Like the single-filter form, but passes append through to Fill.
        ''' </summary>
        Public Function Expand(newFilter As Filter, append As Boolean) As BusinessObjectCollection
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")


            Fill(newFilter, append)
            Return Me
        End Function

#End Region

    End Class
End Namespace
