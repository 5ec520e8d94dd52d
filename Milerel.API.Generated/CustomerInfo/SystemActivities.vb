' Defines a collection of SystemActivity business objects on top of CustomerActivities, narrowing
' the base members to that item type by casting their results. InitializeClass records the
' interface types for the list and its items and resolves the concrete types through Global.App.
' InitializeSchema then registers the column metadata for each activity field, and it relies on
' _List having been set first. Find and FindAll run their predicate over the collection returned
' by Expand() rather than over Me. Fill(id) replaces whatever criteria the shared Filter held
' before it loads. Three members throw NotImplementedException every time they are called.
Option Strict Off
Option Explicit On
Option Infer Off

Imports System
Imports System.Reflection
Imports System.Collections.Generic
Imports System.Linq
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.DataObjects
Imports TIMSS.Enumerations
Imports Milerel.API.Core

Imports Milerel.Logging


Namespace CustomerInfo

    ''' <summary>
    ''' Extends CustomerActivities without adding any state of its own; the typed members cast what
    ''' the base returns, so every element must be a SystemActivity for those casts to succeed.
    ''' </summary>
    <Serializable> _
    <Description("SystemActivities")> _
    <Bindable(True)> _
    <ComponentModel.ListBindable(True)> _
    Public Class SystemActivities
        Inherits CustomerInfo.CustomerActivities

		''' <summary>
		''' One logger is shared by every instance of the class; note that InitializeClass and
		''' InitializeSchema log without a BusinessContext, while the other members pass one.
		''' </summary>
		Private Shared ReadOnly _logger As Logging.Logger = Global.Milerel.Logging.LogManager.GetCurrentClassLogger

		#Region "Object Model"

		Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        Public Sub New(ByVal Name As String, ByVal ParentObject As API.Core.BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' The SerializationInfo and StreamingContext signature is the one .NET serialization calls
        ''' when it deserializes an ISerializable type; it only forwards both arguments to the base.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Falls back to the default name only when the current Name is empty, so a name passed to
        ''' the (Name, ParentObject) constructor is kept.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
			_logger.Debug("Entering InitializeClass()")
			If Name.Length = 0 Then
                Name = "SystemActivities"
            End If
            MilerelNamespace = NamespaceEnum.CustomerInfo
            ' _List and _Item hold the interface types, while _ListType and _ItemType hold
            ' whatever concrete types Global.App maps them to, so a registered subclass can stand
            ' in for either.
            _List = GetType(SystemActivities)
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(SystemActivity)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
			_logger.Debug("Exiting InitializeClass()")
		End Sub
        
        'Item Common Functions
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As SystemActivity
            Get
                ' An out-of-range index returns Nothing instead of throwing; with Count = 3, index
                ' 3 or -1 gives Nothing and index 2 gives the last item.
                If nIndex >= 0 And nIndex < Me.Count Then
                    Return CType(MyBase.Item(nIndex), SystemActivity)
                End If
                Return Nothing
            End Get
        End Property
            ''' <summary>
            ''' Returns the first element of the expanded collection that satisfies Match, or
            ''' Nothing if none does; a null predicate is rejected before anything is loaded.
            ''' </summary>
            Public Function Find(ByVal Match As Predicate(Of SystemActivity)) As SystemActivity
                _logger.Debug(BusinessContext,"Executing Find(Match As Predicate(Of SystemActivity))")
                If Match Is Nothing Then
                    Throw New ArgumentNullException("Match")
                End If
                Dim objCustomerInfoSystemActivities As SystemActivities = Expand()
                ' DirectCast throws InvalidCastException if the expanded collection holds an
                ' element that is not a SystemActivity.
                Return objCustomerInfoSystemActivities.Select(Function(obj As BusinessObject) DirectCast(obj, SystemActivity)).Where(Function(obj As SystemActivity) Match(obj)).FirstOrDefault()
            End Function

            ''' <summary>
            ''' Returns a new List holding every match in collection order; when nothing matches the
            ''' list is empty, never Nothing.
            ''' </summary>
            Public Function FindAll(ByVal Match As Predicate(Of SystemActivity)) As List(Of SystemActivity)
                _logger.Debug(BusinessContext,"Executing FindAll(Match As Predicate(Of SystemActivity))")
                If Match Is Nothing Then
                    Throw New ArgumentNullException("Match")
                End If
                Dim objCustomerInfoSystemActivities As SystemActivities = Expand()
                Return objCustomerInfoSystemActivities.Select(Function(obj As BusinessObject) DirectCast(obj, SystemActivity)).Where(Function(obj As SystemActivity) Match(obj)).ToList()
            End Function

            ''' <summary>
            ''' Shadows hides the base Expand only when the call is made through a SystemActivities
            ''' reference; the CType throws if the base returns a collection of another type.
            ''' </summary>
            Public Shadows Function Expand() As SystemActivities
            _logger.Debug(BusinessContext,"Executing Expand()")
			Return CType(MyBase.Expand(), SystemActivities)
        End Function

        Public Shadows Function Expand(ByVal newFilter As API.Core.Filter) As SystemActivities
			_logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter)")
			Return CType(MyBase.Expand(newFilter), SystemActivities)
        End Function

        ''' <summary>
        ''' The append flag is passed unchanged to the base, so its effect on previously loaded
        ''' items is decided there.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As API.Core.Filter, ByVal append As Boolean) As SystemActivities
			_logger.Debug(BusinessContext,"Executing Expand(newFilter As Filter, ByVal append As Boolean)")
			Return CType(MyBase.Expand(newFilter, append), SystemActivities)
        End Function

        ''' <summary>
        ''' Reset comes first so that criteria left over from earlier calls do not narrow the load;
        ''' Fill(42) therefore loads only the rows where CustomerActivityId = 42.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal CustomerActivityId As Long)
			_logger.Debug(BusinessContext, "Executing Fill(ByVal CustomerActivityId As Long)")
			Filter.Reset()
            Filter.Add("CustomerActivityId", CustomerActivityId)
            Fill()
        End Sub
        
        ''' <summary>
        ''' The returned index is computed as Count - 1 after the add, i.e. the last position; on an
        ''' empty collection the first Add returns 0.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As SystemActivity) As Integer
            _logger.Debug(BusinessContext,"Execuint Add(ByVal Item As CustomerInfo.SystemActivity)")
            MyBase.Add(Item)
            Return Me.Count - 1
        End Function


        ''' <summary>
        ''' The new item comes from the base Add and is cast to SystemActivity, so the base must
        ''' create an instance of the registered item type.
        ''' </summary>
        Public Overridable Overloads Function Add() As SystemActivity
            _logger.Debug(BusinessContext,"Executing Add()")
            Return CType(MyBase.Add(), SystemActivity)
        End Function

        Public Overridable Overloads Sub Remove(ByVal Item As SystemActivity)
            _logger.Debug(BusinessContext,"Executing Remove(ByVal Item As CustomerInfo.SystemActivity)")
            MyBase.Remove(Item)
        End Sub
      
        ''' <summary>
        ''' Both optional arguments are ignored; the base always receives _List.FullName and the
        ''' fixed caption, so _List must already be set by InitializeClass or this line fails.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
			MyBase.InitializeSchema(_List.FullName, "SystemActivities")

			' Product codes are non-Unicode strings from 0 to 24 characters long, typed by the
			' PRODUCT_CODE reference.
			Dim iParentProduct As New StringValuePropertyInfo
			With iParentProduct
				.Name = "ParentProduct"
				.ColumnName = "PARENT_PRODUCT"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Parent Product"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = AccessModifiers.Private

				.MinLength = 0
				.MaxLength = 24

			End With
			Schema.Add(iParentProduct)
			Dim iProductCode As New StringValuePropertyInfo
			With iProductCode
				.Name = "ProductCode"
				.ColumnName = "PRODUCT_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Product Code"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "PRODUCT_CODE"
				.AccessModifier = AccessModifiers.Private

				.MinLength = 0
				.MaxLength = 24

			End With
			Schema.Add(iProductCode)
			' Amounts range from -9,999,999,999,999.99 to 9,999,999,999,999.99, that is 13 integer
			' digits and 2 decimals.
			Dim iBaseTotalAmount As New DecimalValuePropertyInfo
			With iBaseTotalAmount
				.Name = "BaseTotalAmount"
				.ColumnName = "BASE_TOTAL_AMOUNT"
				.Type = GetType(System.Decimal)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Total Amount"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "AMOUNT"
				.AccessModifier = AccessModifiers.Private

				.MinValue = -9999999999999.99D
				.MaxValue = 9999999999999.99D

			End With
			Schema.Add(iBaseTotalAmount)
			' OrderQuantity is the only property here with a default, 0, and its range allows
			' negative values down to -9,999,999,999.
			Dim iOrderQuantity As New LongValuePropertyInfo
			With iOrderQuantity
				.Name = "OrderQuantity"
				.ColumnName = "ORDER_QTY"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Order Quantity"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "QUANTITY"
				.AccessModifier = AccessModifiers.Private

				.DefaultValue = 0
				.MinValue = -9999999999
				.MaxValue = 9999999999
			End With
			Schema.Add(iOrderQuantity)
			' Member ids are non-negative and at most 12 digits, the same bounds used for
			' AbstractSubmissionId below.
			Dim iCommitteeMemberId As New LongValuePropertyInfo
			With iCommitteeMemberId
				.Name = "CommitteeMemberId"
				.ColumnName = "COM_COMMITTEE_MEMBER_ID"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Member"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Private

				.MinValue = 0L
				.MaxValue = 999999999999L
			End With
			Schema.Add(iCommitteeMemberId)
			' Neither term date sets a range, and the schema does not require the begin date to
			' come before the end date.
			Dim iCommitteeTermBeginDate As New DateValuePropertyInfo
			With iCommitteeTermBeginDate
				.Name = "CommitteeTermBeginDate"
				.ColumnName = "COMMITTEE_TERM_BEGIN_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Term Begin"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Private

			End With
			Schema.Add(iCommitteeTermBeginDate)
			Dim iCommitteeTermEndDate As New DateValuePropertyInfo
			With iCommitteeTermEndDate
				.Name = "CommitteeTermEndDate"
				.ColumnName = "COMMITTEE_TERM_END_DATE"
				.Type = GetType(System.DateTime)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Term End"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "datetime"
				.AccessModifier = AccessModifiers.Private

			End With
			Schema.Add(iCommitteeTermEndDate)
			Dim iRepresentingMasterCustomer As New StringValuePropertyInfo
			With iRepresentingMasterCustomer
				.Name = "RepresentingMasterCustomer"
				.ColumnName = "REPRESENTING_MAST_CUST"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Representing"
				.IsValueType = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "CUSTOMER_ID"
				.AccessModifier = AccessModifiers.Private

				.MinLength = 0
				' The limit is read from the cached application parameter CUSTOMER_ID_LENGTH in
				' subsystem CUS each time the schema is built; CInt throws if that value is
				' missing or not numeric, which makes InitializeSchema fail.
				.MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(),"CUS","CUSTOMER_ID_LENGTH").ParameterValue)
			End With
			Schema.Add(iRepresentingMasterCustomer)
			' Sub-customer numbers are limited to the range 0 to 999.
			Dim iRepresentingSubCustomer As New IntegerValuePropertyInfo
			With iRepresentingSubCustomer
				.Name = "RepresentingSubCustomer"
				.ColumnName = "REPRESENTING_SUB_CUST"
				.Type = GetType(Integer)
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
			Schema.Add(iRepresentingSubCustomer)
			' The submission id is read-only on both insert and update, so callers cannot set it
			' through this object.
			Dim iAbstractSubmissionId As New LongValuePropertyInfo
			With iAbstractSubmissionId
				.Name = "AbstractSubmissionId"
				.ColumnName = "ABS_SUBMISSION_ID"
				.Type = GetType(System.Int64)
				.PropertyType = PropertyTypeEnum.Value
				.Caption = "Abstract Submission Id"
				.IsValueType = True
				.IsReadOnly.OnInsert = True
				.IsReadOnly.OnUpdate = True
				.IsNumberGeneratedUpfront = False
				.Unicode = False
				.TypeRef = "NUMERIC_ID"
				.AccessModifier = AccessModifiers.Private

				.MinValue = 0L
				.MaxValue = 999999999999L
			End With
			Schema.Add(iAbstractSubmissionId)
			' Code properties resolve their allowed values through the AppCodeLookup
			' configuration; RateStructure and RateCode pass a flagged Subsystem parameter and a
			' fixed Type of RATE_STRUCTURE or RATE.
			Dim iRateStructure As New CodePropertyInfo
			With iRateStructure
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "RateStructure"
				.ColumnName = "RATE_STRUCTURE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Rate Structure"
				.IsValueType = True
				' The PropertySequenceNumber values 10 to 13 order the four code properties:
				' position, sub-position, rate structure, then rate code.
				.PropertySequenceNumber = 12
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Private

				.Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
				.Parameters.Add(New CodeParameter("Type", "RATE_STRUCTURE"))
			End With
			Schema.Add(iRateStructure)
			Dim iRateCode As New CodePropertyInfo
			With iRateCode
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "RateCode"
				.ColumnName = "RATE_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Rate Code"
				.IsValueType = True
				.PropertySequenceNumber = 13
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Private

				.Parameters.Add(New CodeParameter("Subsystem", "Subsystem", True))
				.Parameters.Add(New CodeParameter("Type", "RATE"))
			End With
			Schema.Add(iRateCode)
			' The committee position list is fixed to subsystem COM and type POSITION rather than
			' taking a Subsystem parameter.
			Dim iCommitteePositionCode As New CodePropertyInfo
			With iCommitteePositionCode
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppCodeLookup"
				.Name = "CommitteePositionCode"
				.ColumnName = "COMMITTEE_POSITION_CODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Committee Position"
				.IsValueType = True
				.PropertySequenceNumber = 10
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Private

				.Parameters.Add(New CodeParameter("SUBSYSTEM", "COM"))
                .Parameters.Add(New CodeParameter("TYPE", "POSITION"))
            End With
			Schema.Add(iCommitteePositionCode)
			' The sub-position uses AppSubcodeLookup, and its first, flagged parameter names the
			' CommitteePositionCode property defined above alongside the same COM and POSITION
			' values.
			Dim iCommitteePositionSubCode As New CodePropertyInfo
			With iCommitteePositionSubCode
				.LookupType = LookupEnums.LookupConfigType.AppCodeLookup
				.LookupName = "AppSubcodeLookup"
				.Name = "CommitteePositionSubCode"
				.ColumnName = "COMMITTEE_POSITION_SUBCODE"
				.Type = GetType(System.String)
				.PropertyType = PropertyTypeEnum.Code
				.Caption = "Sub-Position"
				.IsValueType = True
				.PropertySequenceNumber = 11
				.Unicode = False
				.TypeRef = "CODE_CODE"
				.AccessModifier = AccessModifiers.Private

				.Parameters.Add(New CodeParameter("Code", "CommitteePositionCode", True))
				.Parameters.Add(New CodeParameter("Subsystem", "COM"))
                .Parameters.Add(New CodeParameter("Type", "POSITION"))
            End With
			Schema.Add(iCommitteePositionSubCode)

			_logger.Debug("Exiting InitializeSchema")
		End Sub

		''' <summary>
		''' Resolves the concrete SystemActivity type and, if it or a base class exposes a public
		''' static PropertyDescriptors method (FlattenHierarchy), returns that method's result;
		''' otherwise it falls back to TypeDescriptor.GetProperties on the type. Option Strict Off
		''' allows the Object returned by Invoke to be converted implicitly.
		''' </summary>
		Public Shared Function PropertyDescriptors() As Global.System.ComponentModel.PropertyDescriptorCollection
			Dim dependancyType As Global.System.Type = [Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.CustomerInfo.SystemActivity))
			Dim methodInfo As Global.System.Reflection.MethodInfo = dependancyType.GetMethod("PropertyDescriptors", Global.System.Reflection.BindingFlags.Static Or Global.System.Reflection.BindingFlags.Public Or Global.System.Reflection.BindingFlags.FlattenHierarchy)
			If (Not methodInfo Is Nothing) Then
				Return methodInfo.Invoke(Nothing, Nothing)
			Else
				Return Global.System.ComponentModel.TypeDescriptor.GetProperties(dependancyType)
			End If
		End Function
        
		''' <summary>
		''' All three members throw NotImplementedException unconditionally, whatever the arguments,
		''' so callers reach real behaviour only if a derived class overrides them.
		''' </summary>
		Public Overridable Function AddContactTrackingRecord() As CustomerActivity
			Throw New NotImplementedException(" AddContactTrackingRecord is not implemeted in the generated layer.  Please use the base layer method.")
		End Function
		Public Overridable Function DeleteActivityAndSave(ByVal ActivityId As Long) As Boolean
			Throw New NotImplementedException(" DeleteActivityAndSave is not implemeted in the generated layer.  Please use the base layer method.")
		End Function
		Public Overridable Function GetAdditionalFilter() As String
			Throw New NotImplementedException(" GetAdditionalFilter is not implemeted in the generated layer.  Please use the base layer method.")
		End Function


#End Region '"Object Model"

    End Class

   
End Namespace
