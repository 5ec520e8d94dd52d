' Defines a typed collection of ApplicationBusinessCardSetup items that maps to the
' APP_BUSINESS_CARD_SETUP table, and describes that table's columns to the
' BusinessObjectCollection base. InitializeClass records the list and item types. InitializeSchema
' then uses the list type as the default schema name and builds one property description per
' column, with its type, caption, limits and key. Typed wrappers over the base indexer, Expand,
' Add and Remove cast the untyped base results to this list's own types. Find and FindAll run a
' predicate over whatever Expand returns. Fill narrows the shared Filter to one organization unit
' before loading, and PropertyDescriptors exposes the item's properties for data binding through
' reflection.
Imports System.Collections.Generic
Imports System.Linq
Imports Milerel.API.Core
Imports Milerel.Common.Core

Namespace ApplicationInfo
    ''' <summary>
    ''' Serializable lets instances be serialized with the standard runtime formatters, and it works
    ''' together with the deserialization constructor below. Bindable and ListBindable mark the
    ''' collection as usable as a data-binding list source.
    ''' </summary>
    <Global.System.Serializable(),
     System.ComponentModel.Description("ApplicationBusinessCardSetupList"),
     System.ComponentModel.Bindable(True),
     System.ComponentModel.ListBindable(True)>
    Public Class ApplicationBusinessCardSetupList
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' One logger is shared by every instance of this class because it is Shared ReadOnly. Each
        ''' public entry point writes a Debug line to it, and most of those lines are tagged with
        ''' BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logging.Logger = Logging.LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Each of the four constructors only forwards its arguments to the matching base
        ''' constructor. Any per-class setup is done in the overridden InitializeClass and
        ''' InitializeSchema.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Forwards the user, organization and organization unit identifiers to the base. The base
        ''' decides how they scope the collection.
        ''' </summary>
        Public Sub New(ByVal UserId As String, ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' Forwards a name and a parent business object so the base can create this list as a named
        ''' child of that object.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Deserialization constructor. The serialization runtime calls it with the stored data,
        ''' which the base restores.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Sets identity and type metadata for this collection. InitializeSchema reads _List
        ''' afterwards to get its default schema name, so _List must be assigned before the schema
        ''' is built.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' A name supplied by the caller is kept. Only an empty name is replaced with the class
            ' name. Name must not be Nothing here, because Length is read from it directly.
            If Name.Length = 0 Then Name = "ApplicationBusinessCardSetupList"
            MilerelNamespace = TIMSS.Enumerations.NamespaceEnum.ApplicationInfo
            _List = GetType(ApplicationBusinessCardSetupList)
            ' _List and _Item hold the declared types. _ListType and _ItemType hold whatever types
            ' [Global].App.GetAPITypeForInterface resolves for them, which need not be the same
            ' types.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            _Item = GetType(ApplicationBusinessCardSetup)
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)
            _logger.Debug("Exiting InitializeClass()")
        End Sub

#Region "Indexer"
        ''' <summary>
        ''' A typed indexer that never throws for a bad index. For example, with Count = 3, indexes
        ''' 0 through 2 return items, while -1 or 3 return Nothing. Callers must therefore check for
        ''' Nothing rather than catch an exception.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal nIndex As Integer) As ApplicationBusinessCardSetup
            Get
                ' And evaluates both comparisons, which is harmless here because neither one has
                ' side effects.
                If nIndex >= 0 And nIndex < Count Then
                    Return CType(MyBase.Item(nIndex), ApplicationBusinessCardSetup)
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region

#Region "Generic collection methods"
        ''' <summary>
        ''' Returns the first item, in collection order, for which Match returns True, or Nothing if
        ''' no item matches. A null predicate throws ArgumentNullException before any work is done.
        ''' </summary>
        Public Function Find(ByVal Match As Predicate(Of ApplicationBusinessCardSetup)) As ApplicationBusinessCardSetup
            _logger.Debug(BusinessContext, "Executing Find(Match As Predicate(Of ApplicationBusinessCardSetup))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' The search runs over the list that Expand returns, not over Me directly. Whatever
            ' Expand does to the contents therefore applies before the predicate sees any item.
            Dim l As ApplicationBusinessCardSetupList = Me.Expand
            ' CType throws InvalidCastException if any element is not an
            ' ApplicationBusinessCardSetup. The query is lazy, so FirstOrDefault stops calling
            ' Match at the first hit.
            Return (From obj In l
                     Let app = CType(obj, ApplicationBusinessCardSetup)
                     Where Match(app) Select app).FirstOrDefault
        End Function

        ''' <summary>
        ''' Returns every matching item in collection order. When nothing matches, the result is an
        ''' empty list rather than Nothing, because ToList always builds a list.
        ''' </summary>
        Public Function FindAll(ByVal Match As Predicate(Of ApplicationBusinessCardSetup)) As List(Of ApplicationBusinessCardSetup)
            _logger.Debug(BusinessContext, "Executing FindAll(Match As Predicate(Of ApplicationBusinessCardSetup))")
            If Match Is Nothing Then Throw New ArgumentNullException("Match")
            ' Like Find, this searches the collection returned by Expand, so the two methods
            ' always see the same set of items.
            Dim l As ApplicationBusinessCardSetupList = Me.Expand
            ' ToList runs the whole query at once, so Match is called exactly once for each item.
            ' The returned list is separate from this collection, and adding or removing items in
            ' it does not change this collection.
            Return (From obj In l
                     Let app = CType(obj, ApplicationBusinessCardSetup)
                     Where Match(app) Select app).ToList
        End Function
#End Region

#Region "Collection filling methods"
        ''' <summary>
        ''' Shadows hides the base Expand overloads so callers get this list type back without
        ''' casting. DirectCast throws InvalidCastException if the base returns an object of another
        ''' runtime type. If the base returns Nothing, Nothing passes through unchanged.
        ''' </summary>
        Public Shadows Function Expand() As ApplicationBusinessCardSetupList
            _logger.Debug(BusinessContext, "Executing Expand()")
            Return DirectCast(MyBase.Expand(), ApplicationBusinessCardSetupList)
        End Function

        ''' <summary>
        ''' Same typed wrapper, passing a filter through to the base Expand.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter) As ApplicationBusinessCardSetupList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter)")
            Return DirectCast(MyBase.Expand(newFilter), ApplicationBusinessCardSetupList)
        End Function

        ''' <summary>
        ''' Same typed wrapper. The append flag is passed to the base unchanged, and the base
        ''' decides what it does.
        ''' </summary>
        Public Shadows Function Expand(ByVal newFilter As Filter, ByVal append As Boolean) As ApplicationBusinessCardSetupList
            _logger.Debug(BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            Return DirectCast(MyBase.Expand(newFilter, append), ApplicationBusinessCardSetupList)
        End Function

        ''' <summary>
        ''' Loads the collection for one organization unit. OrganizationUnitId is the column given
        ''' KeyPosition 1 in the schema below.
        ''' </summary>
        Public Overridable Overloads Sub Fill(ByVal OrganizationUnitId As String)
            _logger.Debug(BusinessContext, "Executing Fill(ByVal OrganizationUnitId As String)")
            ' Reset must come first. Without it, criteria left in the shared Filter by earlier
            ' calls would be combined with the organization unit condition, and the load could
            ' return fewer rows than expected.
            Filter.Reset()
            Filter.Add("OrganizationUnitId", OrganizationUnitId)
            ' Calls the parameterless Fill, which uses the filter that was just prepared.
            Fill()
        End Sub
#End Region

#Region "Generic collection add/remove"

        ''' <summary>
        ''' Returns the index the item is expected to have, on the assumption that the base appends
        ''' it at the end. For example, adding to a list of 2 items returns 2.
        ''' </summary>
        Public Overridable Shadows Function Add(ByVal Item As ApplicationBusinessCardSetup) As Integer
            _logger.Debug(BusinessContext, "Execuint Add(ByVal Item As ApplicationInfo.ApplicationBusinessCardSetup)")
            MyBase.Add(Item)
            Return Count - 1
        End Function

        ''' <summary>
        ''' Asks the base to create and add a new item, then casts it to the typed item. DirectCast
        ''' throws InvalidCastException if the base creates an object of another type.
        ''' </summary>
        Public Overridable Shadows Function Add() As ApplicationBusinessCardSetup
            _logger.Debug(BusinessContext, "Executing Add()")
            Return DirectCast(MyBase.Add(), ApplicationBusinessCardSetup)
        End Function

        ''' <summary>
        ''' A typed pass-through to the base Remove.
        ''' </summary>
        Public Overridable Shadows Sub Remove(ByVal Item As ApplicationBusinessCardSetup)
            _logger.Debug(BusinessContext, "Executing Remove(ByVal Item As ApplicationInfo.ApplicationBusinessCardSetup)")
            MyBase.Remove(Item)
        End Sub
#End Region

        ''' <summary>
        ''' Builds the schema that maps each item property to a column of APP_BUSINESS_CARD_SETUP
        ''' and registers it in Schemas. Each column is described by a typed property-info object
        ''' that gives the column name, the CLR type, a caption, a type reference, and limits on
        ''' length or range where they apply.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional ByVal strFullName As String = "", Optional ByVal strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            Dim oBusObjSchema As Schema = New Schema()
            ' An empty or Nothing argument falls back to the list's full type name. This fallback
            ' depends on InitializeClass having already set _List.
            If Not String.IsNullOrEmpty(strFullName) Then oBusObjSchema.Name = strFullName Else oBusObjSchema.Name = _List.FullName
            ' The same fallback applies to the caption: an empty or Nothing argument uses the
            ' fixed display caption.
            If Not String.IsNullOrEmpty(strItemCaption) Then oBusObjSchema.ItemCaption = strItemCaption Else oBusObjSchema.ItemCaption = "Application Business Card Setup"
            oBusObjSchema.TableName = "APP_BUSINESS_CARD_SETUP"
            oBusObjSchema.UsePrimarySearchGroup = True
            oBusObjSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table
            ' The audit columns come first. AddedBy is required and limited to 20 characters, like
            ' ChangedBy further down.
            Dim oPropertyInfo1 As StringValuePropertyInfo = New StringValuePropertyInfo
            With oPropertyInfo1
                .Name = "AddedBy"
                .ColumnName = "ADDOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added by"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            oBusObjSchema.Add(oPropertyInfo1)
            Dim oPropertyInfo2 As DateValuePropertyInfo = New DateValuePropertyInfo
            With oPropertyInfo2
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Added on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oBusObjSchema.Add(oPropertyInfo2)
            ' The Address, Message and Phone sections each use the same five columns: bold flag,
            ' font name, font color, font size and italic flag. The limits are the same for all
            ' three sections: font names up to 30 characters, colors from -9999999999 to
            ' 9999999999, and sizes from -999 to 999.
            Dim oPropertyInfo3 As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With oPropertyInfo3
                .Name = "AddressBoldFlag"
                .ColumnName = "ADDRESS_BOLD_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Bold"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oBusObjSchema.Add(oPropertyInfo3)
            Dim oPropertyInfo4 As StringValuePropertyInfo = New StringValuePropertyInfo
            With oPropertyInfo4
                .Name = "AddressFont"
                .ColumnName = "ADDRESS_FONT"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Font"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FONT_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 30
            End With
            oBusObjSchema.Add(oPropertyInfo4)
            ' The color range of plus or minus 9999999999 goes beyond what an Integer can hold,
            ' which is why the color columns use LongValuePropertyInfo while the size columns use
            ' IntegerValuePropertyInfo.
            Dim oPropertyInfo5 As LongValuePropertyInfo = New LongValuePropertyInfo
            With oPropertyInfo5
                .Name = "AddressFontColor"
                .ColumnName = "ADDRESS_FONT_COLOR"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Font Color"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FONT_COLOR"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -9999999999
                .MaxValue = 9999999999
            End With
            oBusObjSchema.Add(oPropertyInfo5)
            Dim oPropertyInfo6 As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
            With oPropertyInfo6
                .Name = "AddressFontSize"
                .ColumnName = "ADDRESS_FONT_SIZE"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Font Size"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FONT_SIZE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999
                .MaxValue = 999
            End With
            oBusObjSchema.Add(oPropertyInfo6)
            Dim oPropertyInfo7 As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With oPropertyInfo7
                .Name = "AddressItalicFlag"
                .ColumnName = "ADDRESS_ITALIC_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Italic"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oBusObjSchema.Add(oPropertyInfo7)
            Dim oPropertyInfo8 As StringValuePropertyInfo = New StringValuePropertyInfo
            With oPropertyInfo8
                .Name = "ChangedBy"
                .ColumnName = "MODOPER"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified by"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "USER_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 20
            End With
            oBusObjSchema.Add(oPropertyInfo8)
            Dim oPropertyInfo9 As DateValuePropertyInfo = New DateValuePropertyInfo
            With oPropertyInfo9
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Modified on"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oBusObjSchema.Add(oPropertyInfo9)
            ' ConcurrencyId accepts only values from 0 to 999999999999, so it can never be
            ' negative.
            Dim oPropertyInfo10 As LongValuePropertyInfo = New LongValuePropertyInfo
            With oPropertyInfo10
                .Name = "ConcurrencyId"
                .ColumnName = "CONCURRENCY_ID"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Concurrency ID"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CONCURRENCY_ID"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = 0
                .MaxValue = 999999999999
            End With
            oBusObjSchema.Add(oPropertyInfo10)
            ' Only the three filter-style flags, ExpiredMemberFlag, IncludeAssociatesFlag and
            ' IncludeSubsidiariesFlag, set DefaultValue = False. The bold and italic flags set no
            ' default at all.
            Dim oPropertyInfo11 As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With oPropertyInfo11
                .Name = "ExpiredMemberFlag"
                .ColumnName = "EXPIRED_MEMBER_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Expired Member"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            oBusObjSchema.Add(oPropertyInfo11)
            Dim oPropertyInfo12 As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With oPropertyInfo12
                .Name = "IncludeAssociatesFlag"
                .ColumnName = "INCLUDE_ASSOCIATES_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Include Associates"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            oBusObjSchema.Add(oPropertyInfo12)
            Dim oPropertyInfo13 As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With oPropertyInfo13
                .Name = "IncludeSubsidiariesFlag"
                .ColumnName = "INCLUDE_SUBSIDIARIES_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Include Subsidiaries"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .DefaultValue = False
            End With
            oBusObjSchema.Add(oPropertyInfo13)
            Dim oPropertyInfo14 As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With oPropertyInfo14
                .Name = "MessageBoldFlag"
                .ColumnName = "MESSAGE_BOLD_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Bold"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oBusObjSchema.Add(oPropertyInfo14)
            Dim oPropertyInfo15 As StringValuePropertyInfo = New StringValuePropertyInfo
            With oPropertyInfo15
                .Name = "MessageFont"
                .ColumnName = "MESSAGE_FONT"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Font"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FONT_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 30
            End With
            oBusObjSchema.Add(oPropertyInfo15)
            Dim oPropertyInfo16 As LongValuePropertyInfo = New LongValuePropertyInfo
            With oPropertyInfo16
                .Name = "MessageFontColor"
                .ColumnName = "MESSAGE_FONT_COLOR"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Font Color"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FONT_COLOR"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -9999999999
                .MaxValue = 9999999999
            End With
            oBusObjSchema.Add(oPropertyInfo16)
            Dim oPropertyInfo17 As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
            With oPropertyInfo17
                .Name = "MessageFontSize"
                .ColumnName = "MESSAGE_FONT_SIZE"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Font Size"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FONT_SIZE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999
                .MaxValue = 999
            End With
            oBusObjSchema.Add(oPropertyInfo17)
            Dim oPropertyInfo18 As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With oPropertyInfo18
                .Name = "MessageItalicFlag"
                .ColumnName = "MESSAGE_ITALIC_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Italic"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oBusObjSchema.Add(oPropertyInfo18)
            ' OrganizationId and OrganizationUnitId are both required, limited to 8 characters and
            ' available for advanced search. Only OrganizationUnitId receives a KeyPosition.
            Dim oPropertyInfo19 As StringValuePropertyInfo = New StringValuePropertyInfo
            With oPropertyInfo19
                .Name = "OrganizationId"
                .ColumnName = "ORG_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Organization"
                .IsValueType = True
                .IsRequired = True
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            oBusObjSchema.Add(oPropertyInfo19)
            Dim oPropertyInfo20 As StringValuePropertyInfo = New StringValuePropertyInfo
            With oPropertyInfo20
                .Name = "OrganizationUnitId"
                .ColumnName = "ORG_UNIT_ID"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Org Unit"
                .IsValueType = True
                .IsRequired = True
                ' KeyPosition 1 is the only key position set in this schema, so OrganizationUnitId
                ' alone forms the key. This matches Fill, which filters on this column.
                .KeyPosition = 1
                .IsAvailableforAdvancedSearch = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "ORG"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinLength = 0
                .MaxLength = 8
            End With
            oBusObjSchema.Add(oPropertyInfo20)
            Dim oPropertyInfo21 As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With oPropertyInfo21
                .Name = "PhoneBoldFlag"
                .ColumnName = "PHONE_BOLD_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Bold"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oBusObjSchema.Add(oPropertyInfo21)
            Dim oPropertyInfo22 As StringValuePropertyInfo = New StringValuePropertyInfo
            With oPropertyInfo22
                .Name = "PhoneFont"
                .ColumnName = "PHONE_FONT"
                .Type = GetType(String)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Font"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FONT_NAME"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MaxLength = 30
            End With
            oBusObjSchema.Add(oPropertyInfo22)
            Dim oPropertyInfo23 As LongValuePropertyInfo = New LongValuePropertyInfo
            With oPropertyInfo23
                .Name = "PhoneFontColor"
                .ColumnName = "PHONE_FONT_COLOR"
                .Type = GetType(Long)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Font Color"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FONT_COLOR"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -9999999999
                .MaxValue = 9999999999
            End With
            oBusObjSchema.Add(oPropertyInfo23)
            Dim oPropertyInfo24 As IntegerValuePropertyInfo = New IntegerValuePropertyInfo
            With oPropertyInfo24
                .Name = "PhoneFontSize"
                .ColumnName = "PHONE_FONT_SIZE"
                .Type = GetType(Integer)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Font Size"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "FONT_SIZE"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
                .MinValue = -999
                .MaxValue = 999
            End With
            oBusObjSchema.Add(oPropertyInfo24)
            Dim oPropertyInfo25 As BooleanValuePropertyInfo = New BooleanValuePropertyInfo
            With oPropertyInfo25
                .Name = "PhoneItalicFlag"
                .ColumnName = "PHONE_ITALIC_FLAG"
                .Type = GetType(Boolean)
                .PropertyType = TIMSS.Enumerations.PropertyTypeEnum.Value
                .Caption = "Italic"
                .IsValueType = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "YES_NO"
                .AccessModifier = TIMSS.Enumerations.AccessModifiers.Public
            End With
            oBusObjSchema.Add(oPropertyInfo25)
            ' The schema is registered only after all 25 property descriptions have been added, so
            ' nothing in Schemas ever holds a partly built schema from this method.
            Schemas.Add(oBusObjSchema)
            _logger.Debug("Exiting InitializeSchema")
        End Sub

#Region "PropertyDescriptors()"
        ''' <summary>
        ''' Shared, so callers can get the item's bindable properties without creating a list. It
        ''' looks up the concrete item type and uses that type's own public static
        ''' PropertyDescriptors method when one exists, including an inherited one because of
        ''' FlattenHierarchy.
        ''' </summary>
        Public Overloads Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim itemType As Type = [Global].App.GetAPITypeForInterface(GetType(ApplicationBusinessCardSetup))
            Dim pdMethod As System.Reflection.MethodInfo = itemType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy)
            ' When no such method exists, standard TypeDescriptor reflection over the item type is
            ' used instead.
            If pdMethod Is Nothing Then
                Return System.ComponentModel.TypeDescriptor.GetProperties(itemType)
            End If
            ' The first Nothing means there is no instance, because the method is static. The
            ' second means no arguments are passed. The result is cast back to
            ' PropertyDescriptorCollection.
            Return DirectCast(pdMethod.Invoke(Nothing, Nothing), System.ComponentModel.PropertyDescriptorCollection)
        End Function
#End Region


    End Class
End Namespace
