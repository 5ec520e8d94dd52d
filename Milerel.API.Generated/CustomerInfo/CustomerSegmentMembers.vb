' Typed collection of customer segment member business objects, built on BusinessObjectCollection
' and mapped to the CUS_SEGMENT_MEMBER table. InitializeClass records the collection and item
' types, resolving each interface type to its concrete API type through [Global].App.
' InitializeSchema then builds the column map that the base class uses for loading and validation.
' Fill(CustomerSegmentId) narrows the shared Filter to one segment before the base Fill runs. Find
' and FindAll call Expand first and then apply the caller's predicate in memory, while the Add,
' Remove and Expand overloads wrap base calls and cast the results to the typed classes.
Imports Milerel.API.Core
Imports Milerel.API.Core.LookupEnums


Namespace CustomerInfo
	<Serializable()>
	<System.ComponentModel.Description("CustomerSegmentMembers")>
	<System.ComponentModel.Bindable(True)>
	<System.ComponentModel.ListBindable(True)>
	Public Class CustomerSegmentMembers
	Inherits BusinessObjectCollection
		''' <summary>
		''' Shadows hides any base-class member of the same name, and Shared makes one logger serve
		''' every instance of this collection.
		''' </summary>
		Private Shared Shadows ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger 

		''' <summary>
		''' Each constructor only forwards to the matching base constructor; the SerializationInfo
		''' overload lets the Serializable attribute round-trip the collection.
		''' </summary>
		Public Sub New()
			MyBase.New
		End Sub

		Public Sub New(UserId As String,OrgId As String,OrgUnitId As String)
			MyBase.New(UserId, OrgId, OrgUnitId)
		End Sub

		Public Sub New(Name As String,ParentObject As BusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		Public Sub New(info As System.Runtime.Serialization.SerializationInfo,context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		''' <summary>
		''' The name falls back to the type name only when none was given, so a name passed through
		''' the (Name, ParentObject) constructor is kept.
		''' </summary>
		Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			
			If Me.Name.Length = 0 Then
				Me.Name = "CustomerSegmentMembers"
			End IF
            
            Me.MilerelNamespace = 7
            
			' _List and _ListType hold the declared type and the concrete API type it resolves to;
			' _Item and _ItemType do the same for each member. InitializeSchema reads
			' _List.FullName, so these must be set before it runs.
			_List = GetType(CustomerSegmentMembers)
			_ListType = [Global].App.GetAPITypeForInterface(_List)

			_Item = GetType(CustomerSegmentMember)
			_ItemType = [Global].App.GetAPITypeForInterface(_Item)
			
			_logger.Debug("Exiting InitializeClass()")
		End Sub

		''' <summary>
		''' An out-of-range index returns Nothing instead of throwing. For example, with Count = 3,
		''' indexes 0 to 2 return items, while 3 or -1 return Nothing, so callers must check for
		''' Nothing.
		''' </summary>
		Default Public Shadows ReadOnly Property Item(nIndex As Integer) As CustomerSegmentMember
			Get
			    If nIndex >= 0 And nIndex < Me.Count Then
				    Return DirectCast(MyBase.Item(nIndex), CustomerSegmentMember)
			    Else
				    Return Nothing
			    End If
			End Get
		End Property

        ''' <summary>
        ''' A null predicate is rejected before Expand runs, so no data is loaded for a bad call.
        ''' </summary>
        Public Overloads Function Find(ByVal Match As Predicate(Of CustomerSegmentMember)) As CustomerSegmentMember
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of CustomerSegmentMember))")
            
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim localList = Expand()

            ' Items are tested in collection order and the first match wins; if nothing matches,
            ' FirstOrDefault returns Nothing.
            Return (From obj As CustomerSegmentMember In localList Where Match(obj)).FirstOrDefault
        End Function
            
        Public Overloads Function FindAll(ByVal Match As Predicate(Of CustomerSegmentMember)) As List(Of CustomerSegmentMember)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerSegmentMember))")
            
            If Match Is Nothing Then
                Throw New ArgumentNullException("Match")
            End If

            Dim localList = Expand()

            ' The result is a new List detached from this collection; it is empty, not Nothing,
            ' when no item matches.
            Return (From obj As CustomerSegmentMember In localList Where Match(obj)).ToList
        End Function
            
        ''' <summary>
        ''' The three Expand overloads delegate to the base and DirectCast the result back to this
        ''' type. The cast throws InvalidCastException if the base returns any other collection
        ''' type.
        ''' </summary>
        Public Shadows Function Expand() As CustomerSegmentMembers
            _logger.Debug(BusinessContext, "Executing Expand()")
        
            Expand = DirectCast(MyBase.Expand(), CustomerSegmentMembers)
        End Function


        Public Shadows Function Expand(newFilter As Filter) As CustomerSegmentMembers
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            
            Expand = DirectCast(MyBase.Expand(newFilter), CustomerSegmentMembers)
        End Function


        Public Shadows Function Expand(newFilter As Filter, append As Boolean) As CustomerSegmentMembers
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            
            Expand = DirectCast(MyBase.Expand(newFilter, append), CustomerSegmentMembers)
        End Function

		''' <summary>
		''' Reset clears earlier criteria so the segment id is the only condition; without it,
		''' filters from a previous Fill would be combined with this one.
		''' </summary>
		Public Overridable Overloads Sub Fill(CustomerSegmentId As Long)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal CustomerSegmentId As Long)")

			Filter.Reset()
			' The id is stored in text form, so a segment id of 42 becomes the filter value "42"
			' on property CustomerSegmentId.
			Filter.Add("CustomerSegmentId", CStr(CustomerSegmentId))
			Fill()
		End Sub

		''' <summary>
		''' The returned index is the last position after the base add. For example, a collection
		''' holding 2 items returns 2.
		''' </summary>
		Public Overridable Overloads Function Add(Item As CustomerSegmentMember) As Integer
			_logger.Debug(BusinessContext,  "Execuint Add(ByVal Item As CustomerInfo.CustomerSegmentMember)")

            MyBase.Add(Item)
            Return Me.Count - 1
		End Function
			
		''' <summary>
		''' The base creates the new member; the cast exposes it as a CustomerSegmentMember so
		''' callers can set its fields directly.
		''' </summary>
		Public Overridable Overloads Function Add() As CustomerSegmentMember
			_logger.Debug(BusinessContext,  "Executing Add()")

			Add = DirectCast(MyBase.Add(), CustomerSegmentMember)
		End Function

		Public Overridable Overloads Sub Remove(Item as CustomerSegmentMember)
			_logger.Debug(BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerSegmentMember)")

			MyBase.Remove(Item)
		End Sub


		''' <summary>
		''' String.IsNullOrEmpty treats the default "" and Nothing alike, so either one selects the
		''' built-in schema name and item caption.
		''' </summary>
		Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
			_logger.Debug("Entering InitializeSchema")
			
			Dim objPropInfo As Milerel.API.Core.PropertyInfo
			Dim objSchema As Milerel.API.Core.Schema = New Milerel.API.Core.Schema()
			
			If Not String.IsNullOrEmpty(strFullName) Then
				objSchema.Name = strFullName
			Else
				objSchema.Name = _List.FullName
			End If
			
			If Not String.IsNullOrEmpty(strItemCaption) Then
				objSchema.ItemCaption = strItemCaption
			Else
				objSchema.ItemCaption = "Customer Segment Member"
			End If
            
            objSchema.TableName = "CUS_SEGMENT_MEMBER"
            
            objSchema.UsePrimarySearchGroup = True
            objSchema.DatabaseObjectType = Milerel.API.Core.DatabaseObjectTypeEnum.table

			' Key position 1 marks this as the first key column. Because the value is
			' auto-numbered but not generated upfront, a new member has no id until it is stored;
			' values are bounded to plus or minus 999999999999.
			objPropInfo = New Milerel.API.Core.LongValuePropertyInfo()
			With DirectCast(objPropInfo, LongValuePropertyInfo)
				.Name = "CustomerSegmentId"
                .ColumnName = "CUS_SEGMENT_ID"
                .Type = GetType(Long)
				.PropertyType = 0
				.Caption = "Segment Control ID"
                .IsAutoNumbered = True
				.IsValueType = True
				.IsRequired = True
                .KeyPosition = 1		
                .IsNumberGeneratedUpfront = False
				.Unicode = False
                .TypeRef = "NUMERIC_ID"
				.AccessModifier = 1
													
				.MinValue = -999999999999
				.MaxValue = 999999999999
			End With
			objSchema.Add(objPropInfo)

			' OrganizationId and OrganizationUnitId share the ORG type reference and a limit of 0
			' to 8 characters.
			objPropInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With DirectCast(objPropInfo, StringValuePropertyInfo)
				.Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
				.PropertyType = 0
				.Caption = "Organization"
				.IsValueType = True
				.IsRequired = True
                .IsNumberGeneratedUpfront = False
				.Unicode = False
                .TypeRef = "ORG"
				.AccessModifier = 1

				.MinLength = 0
				.MaxLength = 8
			End With
			objSchema.Add(objPropInfo)

			objPropInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With DirectCast(objPropInfo, StringValuePropertyInfo)
				.Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
				.PropertyType = 0
				.Caption = "Organization Unit"
				.IsValueType = True
				.IsRequired = True
                .IsNumberGeneratedUpfront = False
				.Unicode = False
                .TypeRef = "ORG"
				.AccessModifier = 1

				.MinLength = 0
				.MaxLength = 8
			End With
			objSchema.Add(objPropInfo)

			objPropInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With DirectCast(objPropInfo, StringValuePropertyInfo)
				.Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
				.PropertyType = 0
				.Caption = "Customer ID"
				.IsValueType = True
				.IsRequired = True
                .IsNumberGeneratedUpfront = False
				.Unicode = False
                .TypeRef = "CUSTOMER_ID"
				.AccessModifier = 1

				.MinLength = 0
                ' The maximum length comes from the cached CUS application parameter
                ' CUSTOMER_ID_LENGTH, fetched with a fresh BusinessContext each time the schema is
                ' built. CInt throws if that parameter value is not numeric, which stops schema
                ' setup.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			objSchema.Add(objPropInfo)

			objPropInfo = New Milerel.API.Core.IntegerValuePropertyInfo()
			With DirectCast(objPropInfo, IntegerValuePropertyInfo)
				.Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
				.PropertyType = 0
				.Caption = "Sub ID"
				.IsValueType = True
				.IsRequired = True
                .IsNumberGeneratedUpfront = False
				.Unicode = False
                .TypeRef = "SUB_SEQUENCE"
				.AccessModifier = 1

				' SubCustomerId is an Integer limited to -999 through 999.
				.MinValue = -999
				.MaxValue = 999
			End With
			objSchema.Add(objPropInfo)

			objPropInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With DirectCast(objPropInfo, StringValuePropertyInfo)
				.Name = "SegmentQualifier1"
                .ColumnName = "SEGMENT_QUALIFIER1"
                .Type = GetType(String)
				.PropertyType = 0
				.Caption = "Qualifier 1"
				.IsValueType = True
                .IsRequired = True
                ' SegmentQualifier1 and SegmentQualifier2 are required and also flagged read-only
                ' on update, so they are the string columns set when a member is created and then
                ' fixed.
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
				.Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = 1

				.MinLength = 0
				.MaxLength = 50
			End With
			objSchema.Add(objPropInfo)

			objPropInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With DirectCast(objPropInfo, StringValuePropertyInfo)
				.Name = "SegmentQualifier2"
                .ColumnName = "SEGMENT_QUALIFIER2"
                .Type = GetType(String)
				.PropertyType = 0
				.Caption = "Qualifier 2"
				.IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
				.Unicode = False
                .TypeRef = "MEDIUM_DESCRIPTION"
				.AccessModifier = 1

				.MinLength = 0
				.MaxLength = 50
			End With
			objSchema.Add(objPropInfo)

			objPropInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With DirectCast(objPropInfo, StringValuePropertyInfo)
				.Name = "SegmentLinkId1"
                .ColumnName = "SEGMENT_LINK_ID1"
                .Type = GetType(String)
				.PropertyType = 0
				.Caption = "Segment Link Id 1"
				.IsValueType = True
				.IsRequired = True
                .IsNumberGeneratedUpfront = False
				.Unicode = False
                .TypeRef = "SHORT_DESCRIPTION"
				.AccessModifier = 1

                ' The link ids set no MinLength or MaxLength, unlike the other strings. They
                ' default to the text "0" rather than a number, matching their String type.
                .DefaultValue = "0"
			End With
			objSchema.Add(objPropInfo)

			objPropInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With DirectCast(objPropInfo, StringValuePropertyInfo)
				.Name = "SegmentLinkId2"
                .ColumnName = "SEGMENT_LINK_ID2"
                .Type = GetType(String)
				.PropertyType = 0
				.Caption = "Segment Link Id 2"
				.IsValueType = True
				.IsRequired = True
                .IsNumberGeneratedUpfront = False
				.Unicode = False
                .TypeRef = "SHORT_DESCRIPTION"
				.AccessModifier = 1

                .DefaultValue = "0"
			End With
			objSchema.Add(objPropInfo)

			objPropInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With DirectCast(objPropInfo, StringValuePropertyInfo)
				.Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
				.PropertyType = 0
				.Caption = "Added by"
				.IsValueType = True
				.IsRequired = True
                .IsNumberGeneratedUpfront = False
				.Unicode = False
                .TypeRef = "USER_ID"
				.AccessModifier = 1

				.MinLength = 0
				.MaxLength = 20
			End With
			objSchema.Add(objPropInfo)

			' AddedBy and AddedOn are required. ChangedBy and ChangedOn further down leave
			' IsRequired unset, so a member that has never been modified may lack them.
			objPropInfo = New Milerel.API.Core.DateValuePropertyInfo()
			With DirectCast(objPropInfo, DateValuePropertyInfo)
				.Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(Date)
				.PropertyType = 0
				.Caption = "Added on"
				.IsValueType = True
				.IsRequired = True
                .IsNumberGeneratedUpfront = False
				.Unicode = False
                .TypeRef = "datetime"
				.AccessModifier = 1

			End With
			objSchema.Add(objPropInfo)

			objPropInfo = New Milerel.API.Core.StringValuePropertyInfo()
			With DirectCast(objPropInfo, StringValuePropertyInfo)
				.Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
				.PropertyType = 0
				.Caption = "Modified by"
				.IsValueType = True
                .IsNumberGeneratedUpfront = False
				.Unicode = False
                .TypeRef = "USER_ID"
				.AccessModifier = 1

				.MinLength = 0
				.MaxLength = 20
			End With
			objSchema.Add(objPropInfo)

			objPropInfo = New Milerel.API.Core.DateValuePropertyInfo()
			With DirectCast(objPropInfo, DateValuePropertyInfo)
				.Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(Date)
				.PropertyType = 0
				.Caption = "Modified on"
				.IsValueType = True
                .IsNumberGeneratedUpfront = False
				.Unicode = False
                .TypeRef = "datetime"
				.AccessModifier = 1

			End With
			objSchema.Add(objPropInfo)

			' ConcurrencyId is required with a default of 0, so a new member starts at 0 without
			' the caller supplying it.
			objPropInfo = New Milerel.API.Core.LongValuePropertyInfo()
			With DirectCast(objPropInfo, LongValuePropertyInfo)
				.Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
				.PropertyType = 0
				.Caption = "Concurrency ID"
				.IsValueType = True
				.IsRequired = True
                .IsNumberGeneratedUpfront = False
				.Unicode = False
                .TypeRef = "CONCURRENCY_ID"
				.AccessModifier = 1

				.DefaultValue = 0
				.MinValue = -999999999999
				.MaxValue = 999999999999
			End With
			objSchema.Add(objPropInfo)

			' SegmentRuleCode is the only property with PropertyType 1 and a code lookup. Its
			' allowed values come from AppCodeLookup, narrowed by the Subsystem "CUS" and Type
			' "SEGMENT_RULE" parameters, and it is read-only on update like the qualifiers.
			objPropInfo = New Milerel.API.Core.CodePropertyInfo()
			With DirectCast(objPropInfo, CodePropertyInfo)
                .LookupType = LookupConfigType.AppCodeLookup
                .LookupName = "AppCodeLookup"
                .Name = "SegmentRuleCode"
                .ColumnName = "SEGMENT_RULE_CODE"
                .Type = GetType(String)
				.PropertyType = 1
				.Caption = "Segment Rule"
				.IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
				.AccessModifier = 1

                .Parameters.Add(New CodeParameter("Subsystem", "CUS", False))
                .Parameters.Add(New CodeParameter("Type", "SEGMENT_RULE", False))

			End With
			objSchema.Add(objPropInfo)

			' The schema is registered only after every property has been added, so the base never
			' sees a partial column list.
			Schemas.Add(objSchema)

			_logger.Debug("Exiting InitializeSchema")
		End Sub
		
        ''' <summary>
        ''' Property metadata comes from the concrete member type, not from this collection.
        ''' FlattenHierarchy lets a public static PropertyDescriptors declared on a base class of
        ''' that type be found too.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim pdt = [Global].App.GetAPITypeForInterface(GetType(Global.Milerel.API.Generated.CustomerInfo.CustomerSegmentMember))
            Dim mi = pdt.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)

            ' If the concrete type offers no such method, standard TypeDescriptor reflection over
            ' its properties is used instead.
            If mi Is Nothing Then Return System.ComponentModel.TypeDescriptor.GetProperties(pdt)
			
            Dim x As System.ComponentModel.PropertyDescriptorCollection
            ' Invoke takes Nothing for the target because the method is static, and Nothing for
            ' arguments because it takes none. The DirectCast throws if the method returns
            ' anything other than a PropertyDescriptorCollection.
            x = DirectCast(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            Return x
        End Function
        
	End Class
End Namespace
