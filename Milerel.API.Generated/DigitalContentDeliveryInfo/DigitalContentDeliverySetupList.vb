' Defines a bindable, serializable collection of DigitalContentDeliverySetup items that sits on
' BusinessObjectCollection and maps them to the DCD_SETUP table. InitializeClass records the list
' and item types and resolves them through App.GetAPITypeForInterface. InitializeSchema later
' reads _List.FullName for its default name, so it depends on InitializeClass having run first.
' Fill(FileId) narrows the shared Filter to one file and then calls the base Fill. Find and
' FindAll search the list returned by Expand, and the shadowed Expand, Add, Remove and indexer
' members cast base results to the typed item or list.
Imports Milerel.API.Core
Imports Milerel.Logging
Imports TIMSS.Enumerations

Namespace DigitalContentDeliveryInfo

    ''' <summary>
    ''' The attributes mark the collection for serialization and for list data binding in designers
    ''' and grids, which is why a serialization constructor is provided below.
    ''' </summary>
    <Serializable(), _
    System.ComponentModel.Description("DigitalContentDeliverySetupList"), _
    System.ComponentModel.Bindable(True), _
    System.ComponentModel.ListBindable(True)> _
    Public Class DigitalContentDeliverySetupList
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' A single logger is shared by every instance, because it is a Shared field created once
        ''' per class.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Initialization ..."

        ''' <summary>
        ''' Creates an empty list; all set-up is left to the base constructor.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Passes the user and organization identifiers straight to the base constructor, which
        ''' owns how they are stored.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Builds the list as a named child of ParentObject; the name and parent are handled
        ''' entirely by the base class.
        ''' </summary>
        Public Sub New(Name As String, ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ' Serialization Constructor
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' Needed because the class is marked Serializable: deserialization calls this
            ' signature, and the base class restores its own state from info.
            MyBase.New(info, context)
        End Sub


        ''' <summary>
        ''' Sets the identity and type metadata that the rest of the class reads; InitializeSchema
        ''' uses _List, so it must not run before this method.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")

            ' Name.Length is read directly, so Name must already be a string and not Nothing at
            ' this point; only an empty name is replaced by the class name.
            If Name.Length = 0 Then
                Name = "DigitalContentDeliverySetupList"
            End If

            ' Tags the list with the DigitalContentDeliveryInfo namespace value from
            ' NamespaceEnum.
            MilerelNamespace = NamespaceEnum.DigitalContentDeliveryInfo

            'Value the _List private variable to the type of this List class
            _List = GetType(DigitalContentDeliverySetupList)

            'Setup a default value for _ListType
            _ListType = App.GetAPITypeForInterface(_List)

            'Setup default value for _Item variable
            _Item = GetType(DigitalContentDeliverySetup)

            'Setup a default Value for _ItemType
            _ItemType = App.GetAPITypeForInterface(_Item)

            ' From here on, _List and _Item hold the declared types, while _ListType and _ItemType
            ' hold whatever App.GetAPITypeForInterface returned for them.
            _logger.Debug("Exiting InitializeClass()")

        End Sub

#End Region

        'Setup a default item based indexer
        Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As DigitalContentDeliverySetup
            Get
                ' An out-of-range index returns Nothing instead of throwing. For example, with
                ' Count = 2 the indexes 0 and 1 return items, while 2 or -1 return Nothing, so
                ' callers must check for Nothing.
                If nIndex >= 0 And nIndex < Count Then
                    ' DirectCast throws InvalidCastException if the stored element is not a
                    ' DigitalContentDeliverySetup; Shadows hides the base indexer only when the
                    ' variable is typed as this class.
                    Return DirectCast(MyBase.Item(nIndex), DigitalContentDeliverySetup)
                Else
                    Return Nothing
                End If
            End Get
        End Property

#Region "Find & FindAll ... "

        ''' <summary>
        ''' Returns the first expanded item that satisfies Match, or Nothing when none does.
        ''' </summary>
        Public Function Find(ByVal Match As System.Predicate(Of DigitalContentDeliverySetup)) As DigitalContentDeliverySetup
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of DigitalContentDeliverySetup))")

            ' The null check runs before Expand, so a missing predicate fails fast without
            ' expanding the list.
            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            ' The search runs over the list returned by Expand rather than over this instance
            ' directly, so its results follow whatever Expand yields.
            Dim exp As DigitalContentDeliverySetupList = Me.Expand()
            ' Each element is cast with CType before the predicate sees it, so a non-matching
            ' element type raises InvalidCastException. FirstOrDefault stops at the first hit and
            ' gives Nothing on an empty or unmatched list.
            Return (From obj In exp Where Match(CType(obj, DigitalContentDeliverySetup)) Select CType(obj, DigitalContentDeliverySetup)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Same search as Find, but it collects every match in the list's order.
        ''' </summary>
        Public Function FindAll(ByVal Match As System.Predicate(Of DigitalContentDeliverySetup)) As List(Of DigitalContentDeliverySetup)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of DigitalContentDeliverySetup))")

            If Match Is Nothing Then Throw New ArgumentNullException("Match")

            Dim exp As DigitalContentDeliverySetupList = Me.Expand()
            ' ToList builds a new List, which is empty rather than Nothing when nothing matches;
            ' changing that list does not add to or remove from this collection.
            Return (From obj In exp Where Match(CType(obj, DigitalContentDeliverySetup)) Select CType(obj, DigitalContentDeliverySetup)).ToList()
        End Function

#End Region
#Region "Expand ... "

        ''' <summary>
        ''' Shadows the base Expand so callers get the typed list back; CType throws if the base
        ''' returns another type and passes Nothing through unchanged.
        ''' </summary>
        Public Shadows Function Expand() As DigitalContentDeliverySetupList
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return CType(MyBase.Expand(), DigitalContentDeliverySetupList)
        End Function

        ''' <summary>
        ''' Forwards newFilter to the base Expand and casts the result the same way as the
        ''' parameterless overload.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter) As DigitalContentDeliverySetupList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return CType(MyBase.Expand(newFilter), DigitalContentDeliverySetupList)
        End Function

        ''' <summary>
        ''' Passes append through unchanged; its effect on existing items is decided by the base
        ''' Expand.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter, ByVal append As Boolean) As DigitalContentDeliverySetupList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return CType(MyBase.Expand(newFilter, append), DigitalContentDeliverySetupList)
        End Function


#End Region

#Region "Fill, FillCached, FillForXYZ..."

        ''' <summary>
        ''' Loads the rows for one file by turning FileId into a filter criterion and then running
        ''' the general Fill.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal FileId As Long)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal FileId As Long)")
            ' Reset must come first, otherwise the FileId criterion would be combined with any
            ' conditions left over from an earlier Fill or Expand.
            Filter.Reset()
            ' The filter takes text, so the number is converted; for example, FileId 42 is added
            ' as "FileId" = "42".
            Filter.Add("FileId", CStr(FileId))
            ' The parameterless Fill reads the Filter that was just set, so these three steps must
            ' stay in this order.
            Fill()
        End Sub

#End Region

#Region "Add, Remove..."

        ''' <summary>
        ''' Appends an existing item and returns its position.
        ''' </summary>
        Public Overridable Overloads Function Add(ByVal Item As DigitalContentDeliverySetup) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As DigitalContentDeliveryInfo.DigitalContentDeliverySetup)")
            MyBase.Add(Item)
            ' The index is worked out as Count - 1 after the base Add. For example, a list of 3
            ' becomes 4 and returns 3. This matches the item's position only while the base Add
            ' appends at the end.
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' Asks the base class to create and add a new blank item, then returns it typed.
        ''' </summary>
        Public Overridable Overloads Function Add() As DigitalContentDeliverySetup ' New
            _logger.Debug(BusinessContext, "Executing Add()")
            ' CType throws InvalidCastException if the base creates an item of another type.
            Return CType(MyBase.Add(), DigitalContentDeliverySetup)
        End Function

        ''' <summary>
        ''' Typed overload that hands the item to the base Remove; what happens to an item not in
        ''' the list is up to the base class.
        ''' </summary>
        Public Overridable Overloads Sub Remove(ByVal Item As DigitalContentDeliverySetup)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As DigitalContentDeliveryInfo.DigitalContentDeliverySetup)")
            MyBase.Remove(Item)
        End Sub

#End Region
#Region "InitializeSchema..."

        ''' <summary>
        ''' Builds the single schema that maps each property to its DCD_SETUP column, with type,
        ''' caption, range, default and lookup rules, and registers it on the list.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")

            ' Initialize the schema definitions
            Dim schema As New Schema()

            ' A null or empty strFullName falls back to the list type's full name, because
            ' String.IsNullOrEmpty treats both the same way.
            If Not String.IsNullOrEmpty(strFullName) Then
                schema.Name = strFullName
            Else
                ' _List is set in InitializeClass; if it were still Nothing here, reading FullName
                ' would throw NullReferenceException.
                schema.Name = _List.FullName
            End If

            ' The caption argument works like the name: when it is null or empty, the fixed
            ' caption below is used.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                schema.ItemCaption = strItemCaption
            Else
                schema.ItemCaption = "Digital Content Delivery Setup"
            End If

            ' Every property below names its column in this table through ColumnName, which can
            ' differ from the property Name, as with AddedBy mapped to ADDOPER.
            schema.TableName = "DCD_SETUP"
            schema.UsePrimarySearchGroup = True
            schema.DatabaseObjectType = DatabaseObjectTypeEnum.Table

            ' Initialize the properties
            Dim pFileId As New LongValuePropertyInfo()
            ' FileId is the only property here with a KeyPosition and the only one with
            ' IsNumberGeneratedUpfront set to True.
            With pFileId
                .Name = "FileId"
                .ColumnName = "FILE_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "File Id"
                ' Auto-numbered and required together, so callers are not expected to supply a
                ' value when they add an item.
                .IsAutoNumbered = True
                .IsValueType = True
                .IsRequired = True
                ' Read-only on update, so the key is fixed once the row exists.
                .IsReadOnly.OnUpdate = True
                .KeyPosition = 1
                .IsNumberGeneratedUpfront = True
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = CLng(0)
                ' The bound has 18 nines, which still fits inside the Long range because
                ' Long.MaxValue has 19 digits.
                .MaxValue = 999999999999999999
            End With
            schema.Add(pFileId)

            Dim pProductId As New LongValuePropertyInfo()
            ' ProductId is required and read-only on update like FileId, but it has no key
            ' position and no auto-numbering, so callers must set it.
            With pProductId
                .Name = "ProductId"
                .ColumnName = "PRODUCT_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Product Id"
                .IsValueType = True
                .IsRequired = True
                .IsReadOnly.OnUpdate = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "NUMERIC_ID"
                .AccessModifier = AccessModifiers.Public
                .MinValue = CLng(0)
                .MaxValue = 999999999999999999
            End With
            schema.Add(pProductId)

            Dim pFileName As New StringValuePropertyInfo()
            ' FileName has the same 255-character limit as DocumentTitle, but only DocumentTitle
            ' is required.
            With pFileName
                .Name = "FileName"
                .ColumnName = "FILE_NAME"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "File Name"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 255
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With
            schema.Add(pFileName)

            Dim pDocumentTitle As New StringValuePropertyInfo()
            With pDocumentTitle
                .Name = "DocumentTitle"
                .ColumnName = "DOCUMENT_TITLE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Title"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "LONG_DESCRIPTION"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 255
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With
            schema.Add(pDocumentTitle)

            Dim pDescription As New StringValuePropertyInfo()
            ' Description allows up to 2000 characters, unlike the 255 used by the title and file
            ' name.
            With pDescription
                .Name = "Description"
                .ColumnName = "DESCRIPTION"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Description"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COMMENTS_LONG"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 2000
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With
            schema.Add(pDescription)

            Dim pValidFrom As New DateValuePropertyInfo()
            ' ValidFrom is required and has a default, so a new item starts out valid from the
            ' server's current date.
            With pValidFrom
                .Name = "ValidFrom"
                .ColumnName = "VALID_FROM"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Available From"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' The date is read once, when InitializeSchema runs, and stored as a fixed value;
                ' .Date drops the time, so the default is midnight of that server day.
                .DefaultValue = App.ServerDateTime.Date
            End With
            schema.Add(pValidFrom)

            Dim pValidTo As New DateValuePropertyInfo()
            ' ValidTo has no default and is not required, so an item can be left without an end
            ' date.
            With pValidTo
                .Name = "ValidTo"
                .ColumnName = "VALID_TO"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Available Until"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(pValidTo)

            Dim pLimitedDownloadsFlag As New BooleanValuePropertyInfo()
            ' Like most of the flags below, this defaults to False.
            With pLimitedDownloadsFlag
                .Name = "LimitedDownloadsFlag"
                .ColumnName = "LIMITED_DOWNLOADS_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Limit Access"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            schema.Add(pLimitedDownloadsFlag)

            Dim pDownloadsAllowed As New LongValuePropertyInfo()
            ' DownloadsAllowed is required with a default of 1 and a range from 0 to 9999999999,
            ' which needs Long because it is larger than Integer.MaxValue.
            With pDownloadsAllowed
                .Name = "DownloadsAllowed"
                .ColumnName = "DOWNLOADS_ALLOWED"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Download Limit"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "QUANTITY"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 1
                .MinValue = CLng(0)
                .MaxValue = 9999999999
            End With
            schema.Add(pDownloadsAllowed)

            Dim pDisplayCopyrightFlag As New BooleanValuePropertyInfo()
            With pDisplayCopyrightFlag
                .Name = "DisplayCopyrightFlag"
                .ColumnName = "DISPLAY_COPYRIGHT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Display Copyright Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            schema.Add(pDisplayCopyrightFlag)

            Dim pCopyrightText As New StringValuePropertyInfo()
            With pCopyrightText
                .Name = "CopyrightText"
                .ColumnName = "COPYRIGHT_TEXT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Copyright Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "text"
                .AccessModifier = AccessModifiers.Public
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With
            schema.Add(pCopyrightText)

            Dim pAllowedTimeToDownload As New IntegerValuePropertyInfo()
            ' An Integer rather than a Long, limited to 0 through 99999 and required, with no
            ' default given.
            With pAllowedTimeToDownload
                .Name = "AllowedTimeToDownload"
                .ColumnName = "ALLOWED_TIME_TO_DOWNLOAD"
                .Type = GetType(Integer)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Quantity"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "COUNT_SMALL"
                .AccessModifier = AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 99999
            End With
            schema.Add(pAllowedTimeToDownload)

            Dim pAddedBy As New StringValuePropertyInfo()
            ' AddedBy and ChangedBy share the USER_ID type reference and a 20-character limit.
            With pAddedBy
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With
            schema.Add(pAddedBy)

            Dim pAddedOn As New DateValuePropertyInfo()
            With pAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
                ' AddedOn uses the same server date default as ValidFrom, taken when the schema is
                ' built; ChangedOn has no default.
                .DefaultValue = App.ServerDateTime.Date
            End With
            schema.Add(pAddedOn)

            Dim pChangedBy As New StringValuePropertyInfo()
            With pChangedBy
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed By"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 20
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With
            schema.Add(pChangedBy)

            Dim pChangedOn As New DateValuePropertyInfo()
            With pChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = AccessModifiers.Public
            End With
            schema.Add(pChangedOn)

            Dim pConcurrencyId As New LongValuePropertyInfo()
            ' ConcurrencyId starts at 0 and stays in the range 0 to 999999999999.
            With pConcurrencyId
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Concurrency Id"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = 0
                .MinValue = CLng(0)
                .MaxValue = 999999999999
            End With
            schema.Add(pConcurrencyId)

            Dim pDisplayCopyrightAccessFlag As New BooleanValuePropertyInfo()
            With pDisplayCopyrightAccessFlag
                .Name = "DisplayCopyrightAccessFlag"
                .ColumnName = "DISPLAY_COPYRIGHT_ACCESS_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Display Copyright Access Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            schema.Add(pDisplayCopyrightAccessFlag)

            Dim pAccessDownloadFlag As New BooleanValuePropertyInfo()
            With pAccessDownloadFlag
                .Name = "AccessDownloadFlag"
                .ColumnName = "ACCESS_DOWNLOAD_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Download"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                ' Among the Boolean properties, AccessDownloadFlag is the only one that defaults
                ' to True, so new items allow download but not viewing.
                .DefaultValue = True
            End With
            schema.Add(pAccessDownloadFlag)

            Dim pAccessViewFlag As New BooleanValuePropertyInfo()
            With pAccessViewFlag
                .Name = "AccessViewFlag"
                .ColumnName = "ACCESS_VIEW_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "View"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            schema.Add(pAccessViewFlag)

            Dim pAllowPrintFlag As New BooleanValuePropertyInfo()
            With pAllowPrintFlag
                .Name = "AllowPrintFlag"
                .ColumnName = "ALLOW_PRINT_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Allow Print During View"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            schema.Add(pAllowPrintFlag)

            Dim pDisplayWatermarkFlag As New BooleanValuePropertyInfo()
            With pDisplayWatermarkFlag
                .Name = "DisplayWatermarkFlag"
                .ColumnName = "DISPLAY_WATERMARK_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Display Watermark Flag"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = AccessModifiers.Public
                .DefaultValue = False
            End With
            schema.Add(pDisplayWatermarkFlag)

            Dim pContentSize As New StringValuePropertyInfo()
            ' ContentSize is held as text of up to 8000 characters, not as a number, so no numeric
            ' range is checked.
            With pContentSize
                .Name = "ContentSize"
                .ColumnName = "CONTENT_SIZE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Size"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "varchar"
                .AccessModifier = AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8000
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With
            schema.Add(pContentSize)

            Dim pWatermarkText As New StringValuePropertyInfo()
            With pWatermarkText
                .Name = "WatermarkText"
                .ColumnName = "WATERMARK_TEXT"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Value
                .Caption = "Watermark Text"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "text"
                .AccessModifier = AccessModifiers.Public
                .Capitalization = CapitalizationRuleEnum.NoChange
            End With
            schema.Add(pWatermarkText)

            Dim pTimeToDownloadUnitCode As New CodePropertyInfo()
            ' Code properties get their allowed values from the AppCodeLookup lookup instead of
            ' from length or range limits.
            With pTimeToDownloadUnitCode
                .LookupType = LookupEnums.LookupConfigType.Milerel
                .LookupName = "AppCodeLookup"
                .Name = "TimeToDownloadUnitCode"
                .ColumnName = "TIME_TO_DOWNLOAD_UNIT_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Time To Download Unit Code"
                .IsValueType = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                ' The three code properties pass the same Subsystem parameter and differ in their
                ' Type parameter, which selects the code list used for each column.
                .Parameters.Add(New CodeParameter("Subsystem", "ECD", False))
                .Parameters.Add(New CodeParameter("Type", "TIME_TO_DOWNLOAD_UNIT", False))

            End With
            schema.Add(pTimeToDownloadUnitCode)

            Dim pContentSourceCode As New CodePropertyInfo()
            With pContentSourceCode
                .LookupType = LookupEnums.LookupConfigType.Milerel
                .LookupName = "AppCodeLookup"
                .Name = "ContentSourceCode"
                .ColumnName = "CONTENT_SOURCE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Source"
                .IsValueType = True
                ' ContentSourceCode and ContentTypeCode are required, but TimeToDownloadUnitCode
                ' is not.
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "ECD", False))
                .Parameters.Add(New CodeParameter("Type", "CONTENT_SOURCE", False))

            End With
            schema.Add(pContentSourceCode)

            Dim pContentTypeCode As New CodePropertyInfo()
            With pContentTypeCode
                .LookupType = LookupEnums.LookupConfigType.Milerel
                .LookupName = "AppCodeLookup"
                .Name = "ContentTypeCode"
                .ColumnName = "CONTENT_TYPE_CODE"
                .Type = GetType(String)
                .PropertyType = PropertyTypeEnum.Code
                .Caption = "Type"
                .IsValueType = True
                .IsRequired = True
                .Unicode = False
                .TypeRef = "CODE_CODE"
                .AccessModifier = AccessModifiers.Public
                .Parameters.Add(New CodeParameter("Subsystem", "ECD", False))
                .Parameters.Add(New CodeParameter("Type", "CONTENT_TYPE", False))

            End With
            schema.Add(pContentTypeCode)

            ' Nothing above takes effect until the finished schema is added to the list's Schemas
            ' here.
            Me.Schemas.Add(schema)

            _logger.Debug("Exiting InitializeSchema")
        End Sub

#End Region

#Region "Custom Methods ..."
        ''' <summary>
        ''' Shared, so it can be called without an instance; it gives binding code the property
        ''' descriptors for the item type this list resolves for DigitalContentDeliverySetup.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim t As Type = App.GetAPITypeForInterface(GetType(DigitalContentDeliverySetup))
            ' FlattenHierarchy lets a public shared PropertyDescriptors declared on a base type be
            ' found. GetMethod throws AmbiguousMatchException if more than one method matches that
            ' name.
            Dim mi As Reflection.MethodInfo = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            ' When the resolved type has no such method, the standard TypeDescriptor.GetProperties
            ' result for that type is used instead.
            If mi Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(t)
            Else
                ' The method is invoked with no instance and no arguments; DirectCast throws if it
                ' returns anything but a PropertyDescriptorCollection, and a Nothing result is
                ' passed back as is.
                Return DirectCast(mi.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
            End If
        End Function
#End Region

    End Class

End Namespace
