Imports Milerel.API.Core
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Milerel.Logging
Imports TIMSS
Namespace CustomerInfo

    ''' <summary>
    ''' A typed collection over BusinessObjectCollection for CustomerScoreRollupInfo records kept in
    ''' CUS_SCORE_ROLLUP_INFO. Its members narrow inherited results to that item type. The
    ''' field-to-column mapping, captions and defaults are set in InitializeSchema. Bindable and
    ''' ListBindable mark it for use as a data-binding list.
    ''' </summary>
    <Serializable(), _
     Description("CustomerScoreRollupInfoList"), _
     Bindable(True), _
     ListBindable(True)> _
    Public Class CustomerScoreRollupInfoList
        Inherits BusinessObjectCollection

        ''' <summary>
        ''' Shared, so one logger serves every instance. InitializeClass and InitializeSchema log
        ''' without a business context; the other members pass BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' Constructors are not inherited in Visual Basic. Each base constructor form that callers
        ''' use is therefore repeated here and passed straight through.
        ''' </summary>
        Public Sub New()
            ' The parameterless form adds nothing of its own, so whatever setup the base performs
            ' on construction is all this instance gets.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' UserId, OrgId and OrgUnitId reach the base in the order received. This class neither
        ''' checks them nor holds fields for them.
        ''' </summary>
        Public Sub New(UserId As String, OrgId As String, OrgUnitId As String)
            MyBase.New(UserId, OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' ParentObject is handed to the base as given. This class declares no field for it, so any
        ''' link from this list to its parent is kept by the base.
        ''' </summary>
        Public Sub New(Name As String, ParentObject As BusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

        ''' <summary>
        ''' Constructors are not inherited, so the (SerializationInfo, StreamingContext) form must
        ''' be declared on this type for deserialization into it. The body adds nothing, so all
        ''' restored state comes from the base.
        ''' </summary>
        Public Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)

        End Sub

        ''' <summary>
        ''' Sets this collection's identity: a fallback Name, its namespace, and the declared and
        ''' resolved list and item types. The typed members below depend on the item types.
        ''' InitializeSchema depends on _List when it is called without a full name.
        ''' </summary>
        Protected Overrides Sub InitializeClass()
            _logger.Debug("Entering InitializeClass()")
            ' Name is read through .Length, so it must not be Nothing when this runs. A non-empty
            ' name is kept; only an empty one is replaced with the class name.
            If Name.Length = 0 Then Name = "CustomerScoreRollupInfoList"
            ' The namespace value matches the CustomerInfo namespace that encloses this class. It
            ' is set on every run, unlike Name, which is filled only when empty.
            MilerelNamespace = Enumerations.NamespaceEnum.CustomerInfo
            ' _List must be set here before InitializeSchema runs without a full name, because the
            ' schema name then falls back to _List.FullName.
            _List = GetType(CustomerScoreRollupInfoList)
            ' _List keeps the declared class, while _ListType holds the type the application
            ' resolves for it. Both are stored, so each user can pick the declared type or the
            ' resolved one.
            _ListType = [Global].App.GetAPITypeForInterface(_List)
            ' Item, Find, FindAll and Add() all cast to this item type, so it must stay in step
            ' with _Item.
            _Item = GetType(CustomerInfo.CustomerScoreRollupInfo)
            ' Resolved through the same application mapping that PropertyDescriptors uses for
            ' GetType(CustomerScoreRollupInfo), so both see the same concrete item type in a given
            ' application.
            _ItemType = [Global].App.GetAPITypeForInterface(_Item)


            ' Reached only when every step above completes. If anything above throws, this line is
            ' skipped, so an entry line in the log with no matching exit line marks such a
            ' failure.
            _logger.Debug("Exiting InitializeClass()")
        End Sub


        ''' <summary>
        ''' Shadows hides the inherited Item by name. This typed, range-checked version applies only
        ''' when called through a CustomerScoreRollupInfoList reference. Through a
        ''' BusinessObjectCollection reference, the inherited member runs instead.
        ''' </summary>
        Public Shadows Default ReadOnly Property Item(nIndex As Integer) As CustomerScoreRollupInfo
            Get
                ' Out-of-range indexes return Nothing instead of throwing. With Count = 3, indexes
                ' 0 to 2 return items, while -1 and 3 return Nothing, so callers must check for
                ' Nothing. And evaluates both comparisons; neither has side effects here.
                If nIndex >= 0 And nIndex < MyBase.Count Then
                    ' CType throws InvalidCastException if the stored element is not a
                    ' CustomerScoreRollupInfo.
                    Return CType(MyBase.Item(nIndex), CustomerInfo.CustomerScoreRollupInfo)
                Else
                    Return Nothing
                End If
            End Get
        End Property


        ''' <summary>
        ''' Shadows hides every inherited member named Find, whatever its signature. Through this
        ''' type, only this predicate version can be called. It returns the first match in the order
        ''' Expand yields, or Nothing.
        ''' </summary>
        Public Shadows Function Find(Match As Predicate(Of CustomerScoreRollupInfo)) As CustomerScoreRollupInfo
            ' Each call runs Expand again, so calling Find repeatedly in a loop repeats the base
            ' expansion each time. One FindAll call gathers all matches with a single expansion.
            _logger.Debug(Me.BusinessContext, "Executing Find(Match As Predicate(Of CustomerScoreRollupInfo))")
            ' The argument check runs before Expand, so a Nothing predicate fails without
            ' expanding. Only the debug line above has run by then.
            If IsNothing(Match) Then Throw New ArgumentNullException("Match")
            ' Matching runs over the list that Expand returns, not over this collection's items
            ' directly. The LINQ chain is lazy, so FirstOrDefault stops at the first match, and
            ' elements after it are neither cast nor tested. DirectCast throws
            ' InvalidCastException on an element that is not a CustomerScoreRollupInfo, but only
            ' if the search reaches that element. When nothing matches, the result is Nothing.
            Return Me.Expand().Select(Function(obj As BusinessObject) DirectCast(obj, CustomerScoreRollupInfo)).Where(Function(obj As CustomerScoreRollupInfo) Match(obj)).FirstOrDefault()
        End Function

        ''' <summary>
        ''' Returns every match, in the order Expand yields them, as a new List. Shadows hides all
        ''' inherited members named FindAll when called through this type, so only this predicate
        ''' form can be reached here.
        ''' </summary>
        Public Shadows Function FindAll(Match As Predicate(Of CustomerScoreRollupInfo)) As List(Of CustomerScoreRollupInfo)
            ' Example: if Expand yields A, B and C and the predicate holds for A and C, the result
            ' is a two-item list holding A then C. If the predicate holds for none, the list has
            ' Count 0.
            _logger.Debug(Me.BusinessContext, "Executing FindAll(Match As Predicate(Of CustomerScoreRollupInfo))")
            ' As in Find, the check precedes Expand, so ArgumentNullException is raised before any
            ' expansion work.
            If IsNothing(Match) Then Throw New ArgumentNullException("Match")
            ' Unlike Find, FindAll casts and tests every element. One element of another type
            ' makes the whole call throw. When nothing matches, the result is an empty list, never
            ' Nothing. ToList builds a new List, so adding to it or removing from it leaves this
            ' collection unchanged.
            Return Me.Expand().Select(Function(obj As BusinessObject) DirectCast(obj, CustomerScoreRollupInfo)).Where(Function(obj As CustomerScoreRollupInfo) Match(obj)).ToList()
        End Function


        ''' <summary>
        ''' These overloads narrow the inherited Expand results to this list type. DirectCast throws
        ''' InvalidCastException if the base returns any other type, so the base must hand back an
        ''' instance of this class. Find and FindAll call this parameterless overload.
        ''' </summary>
        Public Shadows Function Expand() As CustomerScoreRollupInfoList
            ' The log line runs before the base call, so it appears even when the base or the cast
            ' below throws.
            _logger.Debug(Me.BusinessContext, "Executing Expand()")
            ' MyBase is required here. A plain Expand() would resolve to this shadowing overload
            ' and call itself without end.
            Return DirectCast(MyBase.Expand(), CustomerInfo.CustomerScoreRollupInfoList)
        End Function

        ''' <summary>
        ''' A Nothing filter is not checked here and reaches the base as is, so how it is handled is
        ''' up to the base.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter) As CustomerScoreRollupInfoList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter)")
            ' Same narrowing as the parameterless overload. The filter argument goes to the base
            ' unchanged.
            Return DirectCast(MyBase.Expand(newFilter), CustomerInfo.CustomerScoreRollupInfoList)
        End Function

        ''' <summary>
        ''' Of the three overloads, only this one forwards an append flag. Whether existing items
        ''' are kept or replaced is decided by the base.
        ''' </summary>
        Public Shadows Function Expand(newFilter As Filter, append As Boolean) As CustomerScoreRollupInfoList
            _logger.Debug(Me.BusinessContext, "Executing Expand(newFilter As Filter, ByVal append As Boolean)")
            ' Same narrowing. The filter and the append flag go to the base unchanged.
            Return DirectCast(MyBase.Expand(newFilter, append), CustomerInfo.CustomerScoreRollupInfoList)
        End Function


        ''' <summary>
        ''' Loads records by key value. It rebuilds the filter with one criterion on the key
        ''' property, then hands off to the inherited Fill. Because it is Overridable, a subclass
        ''' may replace the whole sequence, and an override that skips the reset would combine the
        ''' id with any earlier criteria.
        ''' </summary>
        Public Overridable Overloads Sub Fill(CustomerScoreRollupInfoId As Integer)
            ' Logged with BusinessContext before the filter is touched, so the entry appears even
            ' if Reset or the load fails.
            _logger.Debug(Me.BusinessContext, "Executing Fill(ByVal CustomerScoreRollupInfoId As Integer)")
            ' The reset runs before the id is added, so the id criterion goes onto a cleared
            ' filter rather than joining criteria left by earlier calls.
            Me.Filter.Reset()
            ' The filter key is the property Name given to the key entry in InitializeSchema, not
            ' its column name CUS_SCORE_ROLLUP_INFO_ID. If that property is renamed there, this
            ' string must change with it.
            Me.Filter.Add("CustomerScoreRollupInfoId", CustomerScoreRollupInfoId)
            ' The parameterless Fill is the inherited one; this overload only prepares the filter.
            ' Because this method is declared Overloads rather than Shadows, the inherited Fill
            ' overloads can still be called through this type.
            Me.Fill()
        End Sub


        ''' <summary>
        ''' Declared Overloads, so the inherited Add members with other signatures stay callable
        ''' alongside these typed ones.
        ''' </summary>
        Public Overridable Overloads Function Add(Item As CustomerInfo.CustomerScoreRollupInfo) As Integer
            ' Item is not checked for Nothing here. A Nothing argument goes to MyBase.Add
            ' unchanged, and the base decides what happens.
            _logger.Debug(Me.BusinessContext, "Execuint Add(ByVal Item As CustomerInfo.CustomerScoreRollupInfo)")
            ' Called as a statement, so the index given back to the caller comes from Count below,
            ' not from this call.
            MyBase.Add(Item)
            ' The returned index is Count - 1, read after the base call. For example, with 3 items
            ' before the call, Count is 4 afterwards and 3 is returned. That is the new item's
            ' position as long as the base appends to the end.
            Return MyBase.Count - 1
        End Function

        ''' <summary>
        ''' The base creates the new item. This overload only narrows what the base returns, so
        ''' callers get the new item without a cast of their own.
        ''' </summary>
        Public Overridable Overloads Function Add() As CustomerInfo.CustomerScoreRollupInfo
            _logger.Debug(Me.BusinessContext, "Executing Add()")
            ' DirectCast throws InvalidCastException if the base creates an item that is not a
            ' CustomerScoreRollupInfo.
            Return DirectCast(MyBase.Add(), CustomerInfo.CustomerScoreRollupInfo)
        End Function

        ''' <summary>
        ''' As a Sub it returns nothing, so a caller cannot tell from this call whether the item was
        ''' in the list.
        ''' </summary>
        Public Overridable Overloads Sub Remove(Item As CustomerInfo.CustomerScoreRollupInfo)
            _logger.Debug(Me.BusinessContext, "Executing Remove(ByVal Item As CustomerInfo.CustomerScoreRollupInfo)")
            ' The item goes straight to the base. What happens for an item not in the list is
            ' decided there.
            MyBase.Remove(Item)
        End Sub

        ''' <summary>
        ''' Both arguments are optional. Nothing or an empty string falls back to the defaults
        ''' below, so passing an empty string means the same as omitting the argument. Every entry
        ''' is added to oSchema before oSchema is registered with Schemas at the end.
        ''' </summary>
        Protected Overrides Sub InitializeSchema(Optional strFullName As String = "", Optional strItemCaption As String = "")
            _logger.Debug("Entering InitializeSchema")
            ' A new Schema is built on each call. Schemas registered by earlier calls are not
            ' touched by this method.
            Dim oSchema As New Schema()
            ' IsNullOrEmpty does not trim, so a name made of a single space counts as given and
            ' becomes the schema name.
            If Not String.IsNullOrEmpty(strFullName) Then
                oSchema.Name = strFullName
            Else
                ' The default name reads _List.FullName, so InitializeClass must have set _List
                ' first. Otherwise this line throws NullReferenceException.
                oSchema.Name = _List.FullName
            End If
            ' Same test as for the name: a caption of only spaces is kept as the caption and is
            ' not replaced by the default.
            If Not String.IsNullOrEmpty(strItemCaption) Then
                oSchema.ItemCaption = strItemCaption
            Else
                ' When no caption is passed, the default is the readable form of the class name
                ' shown here.
                oSchema.ItemCaption = "Customer Score Rollup Info"
            End If

            ' Every entry below that sets ColumnName maps to a column of this table. The Display
            ' entries set no ColumnName, so they carry no mapping to it.
            oSchema.TableName = "CUS_SCORE_ROLLUP_INFO"
            ' Set together with the table name and object type, before any property entries are
            ' added.
            oSchema.UsePrimarySearchGroup = True
            ' Declares the object named by TableName to be a table.
            oSchema.DatabaseObjectType = DatabaseObjectTypeEnum.Table


            ' Each activity area has a pair of entries, FYTD then Lifetime, built the same way.
            ' Each is Decimal in code with TypeRef float, required, Friend access and default 0.
            ' The property Name and the ColumnName do not always match word for word (this one
            ' uses ABS_ in the column), so a rename must change the right one of the two.
            Dim objAbstractAuthoredScoreFytd As New DecimalValuePropertyInfo()
            With objAbstractAuthoredScoreFytd
                .Name = "AbstractAuthoredScoreFytd"
                ' Column names for this area use ABS_ while the property Names spell out Abstract.
                ' Both strings are matched exactly, so keep them apart when editing.
                .ColumnName = "ABS_AUTHORED_SCORE_FYTD"
                ' Type Decimal agrees with the DecimalValuePropertyInfo class created above. Every
                ' per-area score and every total uses this same pairing.
                .Type = GetType(Decimal)
                ' PropertyTypeEnum.Value is set on every entry in this schema, the Display entries
                ' included.
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                ' Both Abstract captions spell FYTD in capitals, while the later per-area captions
                ' write Fytd. Among the other captions, only the Total ones share the capital
                ' form.
                .Caption = "Abstract Authored Score FYTD"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                ' Unicode is False on every entry that sets it. The Display entries leave it
                ' unset.
                .Unicode = False
                ' TypeRef is a string kept apart from Type. Here float sits alongside Decimal, the
                ' same pairing used on every per-area score and total.
                .TypeRef = "float"
                ' Public is the access level set on every entry in this schema, Display entries
                ' included.
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' 0 is the default for every per-area score. The Total entries further down are
                ' also required but set no DefaultValue.
                .DefaultValue = 0
            End With
            oSchema.Add(objAbstractAuthoredScoreFytd)
            ' The Lifetime entry repeats its FYTD partner in every setting except the suffix on
            ' Name, ColumnName and Caption. The pair stays alike only if a change to any other
            ' setting is made to both.
            Dim objAbstractAuthoredScoreLifetime As New DecimalValuePropertyInfo()
            With objAbstractAuthoredScoreLifetime
                .Name = "AbstractAuthoredScoreLifetime"
                .ColumnName = "ABS_AUTHORED_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Abstract Authored Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objAbstractAuthoredScoreLifetime)
            Dim objAbstractReviewedScoreFytd As New DecimalValuePropertyInfo()
            ' AbstractReviewed is the second area using the ABS_ column prefix. Its FYTD caption
            ' uses the same capital form as AbstractAuthored.
            With objAbstractReviewedScoreFytd
                .Name = "AbstractReviewedScoreFytd"
                .ColumnName = "ABS_REVIEWED_SCORE_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Abstract Reviewed Score FYTD"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objAbstractReviewedScoreFytd)
            Dim objAbstractReviewedScoreLifetime As New DecimalValuePropertyInfo()
            With objAbstractReviewedScoreLifetime
                .Name = "AbstractReviewedScoreLifetime"
                .ColumnName = "ABS_REVIEWED_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Abstract Reviewed Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objAbstractReviewedScoreLifetime)
            Dim objAdvertisingScoreFytd As New DecimalValuePropertyInfo()
            With objAdvertisingScoreFytd
                ' From Advertising on, a plain column is the Name split into upper-case words
                ' joined by underscores. For example, AdvertisingScoreFytd becomes
                ' ADVERTISING_SCORE_FYTD. The AWD_, INV_ and VOL_ areas below depart from this
                ' rule.
                .Name = "AdvertisingScoreFytd"
                .ColumnName = "ADVERTISING_SCORE_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                ' From here on, the per-area captions write Fytd, not FYTD.
                .Caption = "Advertising Score Fytd"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objAdvertisingScoreFytd)
            Dim objAdvertisingScoreLifetime As New DecimalValuePropertyInfo()
            With objAdvertisingScoreLifetime
                .Name = "AdvertisingScoreLifetime"
                .ColumnName = "ADVERTISING_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Advertising Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objAdvertisingScoreLifetime)
            Dim objAwardNominationSubmittedScoreFytd As New DecimalValuePropertyInfo()
            With objAwardNominationSubmittedScoreFytd
                .Name = "AwardNominationSubmittedScoreFytd"
                ' This area's columns use AWD_ while its property Names begin with Award, the same
                ' split as the ABS_ columns above.
                .ColumnName = "AWD_NOMINATION_SUBMITTED_SCORE_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Award Nomination Submitted Score Fytd"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objAwardNominationSubmittedScoreFytd)
            Dim objAwardNominationSubmittedScoreLifetime As New DecimalValuePropertyInfo()
            With objAwardNominationSubmittedScoreLifetime
                .Name = "AwardNominationSubmittedScoreLifetime"
                .ColumnName = "AWD_NOMINATION_SUBMITTED_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Award Nomination Submitted Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objAwardNominationSubmittedScoreLifetime)
            Dim objAwardNomineeScoreFytd As New DecimalValuePropertyInfo()
            With objAwardNomineeScoreFytd
                ' AwardNominee and AwardNominationSubmitted share both the Award name prefix and
                ' the AWD_ column prefix. Only the words after those prefixes tell the two apart.
                .Name = "AwardNomineeScoreFytd"
                .ColumnName = "AWD_NOMINEE_SCORE_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Award Nominee Score Fytd"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objAwardNomineeScoreFytd)
            Dim objAwardNomineeScoreLifetime As New DecimalValuePropertyInfo()
            With objAwardNomineeScoreLifetime
                .Name = "AwardNomineeScoreLifetime"
                .ColumnName = "AWD_NOMINEE_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Award Nominee Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objAwardNomineeScoreLifetime)
            Dim objAwardReviewedScoreFytd As New DecimalValuePropertyInfo()
            With objAwardReviewedScoreFytd
                ' AwardReviewed matches AbstractReviewed in wording but maps to AWD_ columns, not
                ' ABS_. Swapping the two prefixes would point the entry at the other area's
                ' column.
                .Name = "AwardReviewedScoreFytd"
                .ColumnName = "AWD_REVIEWED_SCORE_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Award Reviewed Score Fytd"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objAwardReviewedScoreFytd)
            Dim objAwardReviewedScoreLifetime As New DecimalValuePropertyInfo()
            With objAwardReviewedScoreLifetime
                .Name = "AwardReviewedScoreLifetime"
                .ColumnName = "AWD_REVIEWED_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Award Reviewed Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objAwardReviewedScoreLifetime)
            Dim objCertificationScoreFytd As New DecimalValuePropertyInfo()
            With objCertificationScoreFytd
                ' Certification, Committee, Exhibits and Gift follow the plain column rule with no
                ' shortened prefix.
                .Name = "CertificationScoreFytd"
                .ColumnName = "CERTIFICATION_SCORE_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Certification Score Fytd"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objCertificationScoreFytd)
            Dim objCertificationScoreLifetime As New DecimalValuePropertyInfo()
            With objCertificationScoreLifetime
                .Name = "CertificationScoreLifetime"
                .ColumnName = "CERTIFICATION_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Certification Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objCertificationScoreLifetime)
            Dim objCommitteeScoreFytd As New DecimalValuePropertyInfo()
            With objCommitteeScoreFytd
                .Name = "CommitteeScoreFytd"
                .ColumnName = "COMMITTEE_SCORE_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Committee Score Fytd"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objCommitteeScoreFytd)
            Dim objCommitteeScoreLifetime As New DecimalValuePropertyInfo()
            With objCommitteeScoreLifetime
                .Name = "CommitteeScoreLifetime"
                .ColumnName = "COMMITTEE_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Committee Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objCommitteeScoreLifetime)
            Dim objExhibitsScoreFytd As New DecimalValuePropertyInfo()
            With objExhibitsScoreFytd
                .Name = "ExhibitsScoreFytd"
                .ColumnName = "EXHIBITS_SCORE_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Exhibits Score Fytd"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objExhibitsScoreFytd)
            Dim objExhibitsScoreLifetime As New DecimalValuePropertyInfo()
            With objExhibitsScoreLifetime
                .Name = "ExhibitsScoreLifetime"
                .ColumnName = "EXHIBITS_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Exhibits Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objExhibitsScoreLifetime)
            Dim objGiftScoreFytd As New DecimalValuePropertyInfo()
            With objGiftScoreFytd
                .Name = "GiftScoreFytd"
                .ColumnName = "GIFT_SCORE_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Gift Score Fytd"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objGiftScoreFytd)
            Dim objGiftScoreLifetime As New DecimalValuePropertyInfo()
            With objGiftScoreLifetime
                .Name = "GiftScoreLifetime"
                .ColumnName = "GIFT_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Gift Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objGiftScoreLifetime)
            Dim objInventoryProductScoreFytd As New DecimalValuePropertyInfo()
            With objInventoryProductScoreFytd
                .Name = "InventoryProductScoreFytd"
                ' The INV_ column prefix differs from the Inventory property Name in the same way.
                .ColumnName = "INV_PRODUCT_SCORE_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Inventory Product Score Fytd"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objInventoryProductScoreFytd)
            Dim objInventoryProductScoreLifetime As New DecimalValuePropertyInfo()
            With objInventoryProductScoreLifetime
                .Name = "InventoryProductScoreLifetime"
                .ColumnName = "INV_PRODUCT_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Inventory Product Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objInventoryProductScoreLifetime)
            Dim objMeetingScoreFytd As New DecimalValuePropertyInfo()
            With objMeetingScoreFytd
                ' Meeting, MembershipDues, Membership, Othertransactions and Pledge return to the
                ' plain column rule after the INV_ pair.
                .Name = "MeetingScoreFytd"
                .ColumnName = "MEETING_SCORE_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Meeting Score Fytd"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objMeetingScoreFytd)
            Dim objMeetingScoreLifetime As New DecimalValuePropertyInfo()
            With objMeetingScoreLifetime
                .Name = "MeetingScoreLifetime"
                .ColumnName = "MEETING_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Meeting Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objMeetingScoreLifetime)
            Dim objMembershipDuesScoreFytd As New DecimalValuePropertyInfo()
            With objMembershipDuesScoreFytd
                ' MembershipDues and Membership are separate areas whose Names differ only by the
                ' word Dues. A lookup by the prefix Membership would match both, so use the full
                ' Name.
                .Name = "MembershipDuesScoreFytd"
                .ColumnName = "MEMBERSHIP_DUES_SCORE_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Membership Dues Score Fytd"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objMembershipDuesScoreFytd)
            Dim objMembershipDuesScoreLifetime As New DecimalValuePropertyInfo()
            With objMembershipDuesScoreLifetime
                .Name = "MembershipDuesScoreLifetime"
                .ColumnName = "MEMBERSHIP_DUES_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Membership Dues Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objMembershipDuesScoreLifetime)
            Dim objMembershipScoreFytd As New DecimalValuePropertyInfo()
            With objMembershipScoreFytd
                ' This Membership pair comes after MembershipDues because the per-area entries are
                ' in alphabetical order of Name. A new area keeps that order only if it is
                ' inserted at its sorted place.
                .Name = "MembershipScoreFytd"
                .ColumnName = "MEMBERSHIP_SCORE_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Membership Score Fytd"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objMembershipScoreFytd)
            Dim objMembershipScoreLifetime As New DecimalValuePropertyInfo()
            With objMembershipScoreLifetime
                .Name = "MembershipScoreLifetime"
                .ColumnName = "MEMBERSHIP_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Membership Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objMembershipScoreLifetime)
            Dim objOthertransactionsScoreFytd As New DecimalValuePropertyInfo()
            With objOthertransactionsScoreFytd
                ' Othertransactions is written as one word in the Name, the Caption and the
                ' column, with a lower-case t in the Name and Caption. A lookup must use this
                ' exact spelling.
                .Name = "OthertransactionsScoreFytd"
                .ColumnName = "OTHERTRANSACTIONS_SCORE_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Othertransactions Score Fytd"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objOthertransactionsScoreFytd)
            Dim objOthertransactionsScoreLifetime As New DecimalValuePropertyInfo()
            With objOthertransactionsScoreLifetime
                .Name = "OthertransactionsScoreLifetime"
                .ColumnName = "OTHERTRANSACTIONS_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Othertransactions Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objOthertransactionsScoreLifetime)
            Dim objPledgeScoreFytd As New DecimalValuePropertyInfo()
            With objPledgeScoreFytd
                .Name = "PledgeScoreFytd"
                .ColumnName = "PLEDGE_SCORE_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Pledge Score Fytd"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objPledgeScoreFytd)
            Dim objPledgeScoreLifetime As New DecimalValuePropertyInfo()
            With objPledgeScoreLifetime
                .Name = "PledgeScoreLifetime"
                .ColumnName = "PLEDGE_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Pledge Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objPledgeScoreLifetime)
            Dim objSocialCommunityContributorScoreFytd As New DecimalValuePropertyInfo()
            With objSocialCommunityContributorScoreFytd
                ' SocialCommunityContributor and SocialCommunity share a Name prefix the same way
                ' the Membership pair does. Both sort before SocialInfluencer.
                .Name = "SocialCommunityContributorScoreFytd"
                .ColumnName = "SOCIAL_COMMUNITY_CONTRIBUTOR_SCORE_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Social Community Contributor Score Fytd"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objSocialCommunityContributorScoreFytd)
            Dim objSocialCommunityContributorScoreLifetime As New DecimalValuePropertyInfo()
            With objSocialCommunityContributorScoreLifetime
                .Name = "SocialCommunityContributorScoreLifetime"
                .ColumnName = "SOCIAL_COMMUNITY_CONTRIBUTOR_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Social Community Contributor Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objSocialCommunityContributorScoreLifetime)
            Dim objSocialCommunityScoreFytd As New DecimalValuePropertyInfo()
            With objSocialCommunityScoreFytd
                ' The SocialCommunity Name is a prefix of the SocialCommunityContributor Name, so
                ' matching on a prefix cannot tell these two areas apart.
                .Name = "SocialCommunityScoreFytd"
                .ColumnName = "SOCIAL_COMMUNITY_SCORE_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Social Community Score Fytd"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objSocialCommunityScoreFytd)
            Dim objSocialCommunityScoreLifetime As New DecimalValuePropertyInfo()
            With objSocialCommunityScoreLifetime
                .Name = "SocialCommunityScoreLifetime"
                .ColumnName = "SOCIAL_COMMUNITY_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Social Community Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objSocialCommunityScoreLifetime)
            Dim objSocialInfluencerScoreFytd As New DecimalValuePropertyInfo()
            With objSocialInfluencerScoreFytd
                ' SocialInfluencer, Sponsorships and Subscriptions follow the plain column rule.
                ' Only the VOL_ area after them departs from it.
                .Name = "SocialInfluencerScoreFytd"
                .ColumnName = "SOCIAL_INFLUENCER_SCORE_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Social Influencer Score Fytd"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objSocialInfluencerScoreFytd)
            Dim objSocialInfluencerScoreLifetime As New DecimalValuePropertyInfo()
            With objSocialInfluencerScoreLifetime
                .Name = "SocialInfluencerScoreLifetime"
                .ColumnName = "SOCIAL_INFLUENCER_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Social Influencer Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objSocialInfluencerScoreLifetime)
            Dim objSponsorshipsScoreFytd As New DecimalValuePropertyInfo()
            With objSponsorshipsScoreFytd
                .Name = "SponsorshipsScoreFytd"
                .ColumnName = "SPONSORSHIPS_SCORE_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Sponsorships Score Fytd"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objSponsorshipsScoreFytd)
            Dim objSponsorshipsScoreLifetime As New DecimalValuePropertyInfo()
            With objSponsorshipsScoreLifetime
                .Name = "SponsorshipsScoreLifetime"
                .ColumnName = "SPONSORSHIPS_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Sponsorships Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objSponsorshipsScoreLifetime)
            Dim objSubscriptionsScoreFytd As New DecimalValuePropertyInfo()
            With objSubscriptionsScoreFytd
                .Name = "SubscriptionsScoreFytd"
                .ColumnName = "SUBSCRIPTIONS_SCORE_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Subscriptions Score Fytd"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objSubscriptionsScoreFytd)
            Dim objSubscriptionsScoreLifetime As New DecimalValuePropertyInfo()
            With objSubscriptionsScoreLifetime
                .Name = "SubscriptionsScoreLifetime"
                .ColumnName = "SUBSCRIPTIONS_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Subscriptions Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objSubscriptionsScoreLifetime)
            Dim objVolunteerJobAssignmentScoreFytd As New DecimalValuePropertyInfo()
            With objVolunteerJobAssignmentScoreFytd
                .Name = "VolunteerJobAssignmentScoreFytd"
                ' The VOL_ column prefix differs from the Volunteer property Name in the same way.
                .ColumnName = "VOL_JOB_ASSIGNMENT_SCORE_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Volunteer Job Assignment Score Fytd"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objVolunteerJobAssignmentScoreFytd)
            Dim objVolunteerJobAssignmentScoreLifetime As New DecimalValuePropertyInfo()
            With objVolunteerJobAssignmentScoreLifetime
                .Name = "VolunteerJobAssignmentScoreLifetime"
                .ColumnName = "VOL_JOB_ASSIGNMENT_SCORE_LIFETIME"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Volunteer Job Assignment Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
                .DefaultValue = 0
            End With
            oSchema.Add(objVolunteerJobAssignmentScoreLifetime)
            ' The customer id is a required string with TypeRef CUSTOMER_ID. Its length bounds are
            ' set here, while its upper bound depends on configuration, not a constant.
            Dim objMasterCustomerId As New StringValuePropertyInfo()
            With objMasterCustomerId
                .Name = "MasterCustomerId"
                .ColumnName = "MASTER_CUSTOMER_ID"
                .Type = GetType(String)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Master Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "CUSTOMER_ID"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' MinLength 0 sets no lower length bound, so only MaxLength limits the length of
                ' the value.
                .MinLength = 0
                ' The maximum length comes from the cached application parameter
                ' CUSTOMER_ID_LENGTH under CUS. It is read each time the schema is built, using a
                ' new BusinessContext. Building the schema therefore depends on that parameter
                ' holding a value CInt can convert. If CInt cannot convert it, the exception stops
                ' the whole InitializeSchema call, so none of the entries after this one are
                ' added.
                .MaxLength = CInt(GlobalDataCacheInfo.CachedApplicationParameter.GetCachedData(New BusinessContext(), "CUS", "CUSTOMER_ID_LENGTH").ParameterValue)
            End With
            oSchema.Add(objMasterCustomerId)
            ' SubCustomerId is a required Integer with TypeRef SUB_SEQUENCE. No default or bound
            ' is set here.
            Dim objSubCustomerId As New IntegerValuePropertyInfo()
            ' The type here is Integer, while MasterCustomerId is a String, so filter values for
            ' these two entries must be of different types.
            With objSubCustomerId
                .Name = "SubCustomerId"
                .ColumnName = "SUB_CUSTOMER_ID"
                .Type = GetType(Integer)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Sub Customer Id"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "SUB_SEQUENCE"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objSubCustomerId)
            ' The Total entries use mixed-case column names, unlike the upper-case per-area
            ' columns. They list Lifetime before FYTD, the reverse of the per-area pairs. Like
            ' those, they are required Decimal values with TypeRef float, but no DefaultValue is
            ' given.
            Dim objTotalInvolvementLifetime As New DecimalValuePropertyInfo()
            With objTotalInvolvementLifetime
                .Name = "TotalInvolvementLifetime"
                .ColumnName = "Total_Involvement_Lifetime"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Total Involvement Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objTotalInvolvementLifetime)
            ' The FYTD suffix is upper case in the Total names, while the per-area names use Fytd.
            ' Any code that looks these entries up by name must use the exact casing.
            Dim objTotalInvolvementFYTD As New DecimalValuePropertyInfo()
            With objTotalInvolvementFYTD
                .Name = "TotalInvolvementFYTD"
                .ColumnName = "Total_Involvement_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Total Involvement FYTD"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objTotalInvolvementFYTD)
            ' The Transaction pair follows Involvement in the same Lifetime-then-FYTD order, and
            ' so do the Social and Score pairs below. Unlike the per-area and Display blocks, the
            ' Total block is not in alphabetical order.
            Dim objTotalTransactionLifetime As New DecimalValuePropertyInfo()
            With objTotalTransactionLifetime
                .Name = "TotalTransactionLifetime"
                .ColumnName = "Total_Transaction_Lifetime"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Total Transaction Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objTotalTransactionLifetime)
            Dim objTotalTransactionFYTD As New DecimalValuePropertyInfo()
            With objTotalTransactionFYTD
                .Name = "TotalTransactionFYTD"
                .ColumnName = "Total_Transaction_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Total Transaction FYTD"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objTotalTransactionFYTD)
            Dim objTotalSocialLifetime As New DecimalValuePropertyInfo()
            With objTotalSocialLifetime
                .Name = "TotalSocialLifetime"
                .ColumnName = "Total_Social_Lifetime"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Total Social Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objTotalSocialLifetime)
            Dim objTotalSocialFYTD As New DecimalValuePropertyInfo()
            With objTotalSocialFYTD
                .Name = "TotalSocialFYTD"
                .ColumnName = "Total_Social_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Total Social FYTD"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objTotalSocialFYTD)
            ' TotalScore is the last of the four Total pairs here. In the alphabetical Display
            ' block, its Display entries come before those of TotalSocial.
            Dim objTotalScoreLifetime As New DecimalValuePropertyInfo()
            With objTotalScoreLifetime
                .Name = "TotalScoreLifetime"
                .ColumnName = "Total_Score_Lifetime"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Total Score Lifetime"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objTotalScoreLifetime)
            Dim objTotalScoreFYTD As New DecimalValuePropertyInfo()
            With objTotalScoreFYTD
                .Name = "TotalScoreFYTD"
                .ColumnName = "Total_Score_FYTD"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Total Score FYTD"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "float"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objTotalScoreFYTD)
            ' AddedOn maps to ADDDATE and is required. Its default is the only one here taken from
            ' the application at run time.
            Dim objAddedOn As New DateValuePropertyInfo()
            ' AddedOn and ChangedOn are the only DateValuePropertyInfo entries. Both are typed
            ' DateTime with TypeRef datetime.
            With objAddedOn
                .Name = "AddedOn"
                .ColumnName = "ADDDATE"
                .Type = GetType(DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Added On"
                .IsValueType = True
                .IsRequired = True
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
                ' The server time is read once, when this schema is built, and stored as a fixed
                ' DateTime value. Every use of this default sees that same moment, not the time a
                ' record is created. Only rebuilding the schema captures a new time.
                .DefaultValue = [Global].App.ServerDateTime
            End With
            oSchema.Add(objAddedOn)
            ' ChangedOn is the only table-mapped entry without IsRequired, and it has no default.
            Dim objChangedOn As New DateValuePropertyInfo()
            With objChangedOn
                .Name = "ChangedOn"
                .ColumnName = "MODDATE"
                .Type = GetType(DateTime)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Changed On"
                .IsValueType = True
                ' With no IsRequired and no DefaultValue, this is the only date entry that may be
                ' left without a value by this schema's settings.
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                .TypeRef = "datetime"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objChangedOn)
            ' The key is an Integer with TypeRef int. Fill(CustomerScoreRollupInfoId) passes its
            ' argument as the value for this property.
            Dim objCustomerScoreRollupInfoId As New IntegerValuePropertyInfo()
            ' Added after the dates, as the last table-mapped entry. Its position in the list does
            ' not mark it as the key; only its KeyPosition does.
            With objCustomerScoreRollupInfoId
                ' This Name is the string Fill(CustomerScoreRollupInfoId) puts into the filter.
                ' The two must change together.
                .Name = "CustomerScoreRollupInfoId"
                .ColumnName = "CUS_SCORE_ROLLUP_INFO_ID"
                ' The key is Integer, so the id passed to Fill is an Integer as well.
                .Type = GetType(Integer)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "Customer Score Rollup Info ID"
                .IsValueType = True
                .IsRequired = True
                ' CustomerScoreRollupInfoId is the only entry given a KeyPosition.
                ' Fill(CustomerScoreRollupInfoId) filters on this property by its Name.
                .KeyPosition = 1
                ' IsNumberGeneratedUpfront is False even on the key, as it is on every entry that
                ' sets it.
                .IsNumberGeneratedUpfront = False
                .Unicode = False
                ' TypeRef int goes with Type Integer here. SubCustomerId, the only other Integer
                ' entry, uses SUB_SEQUENCE instead.
                .TypeRef = "int"
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objCustomerScoreRollupInfoId)
            ' Display entries set no ColumnName, TypeRef, IsRequired or DefaultValue, and their
            ' Caption equals their Name. They still use PropertyTypeEnum.Value. Every per-area
            ' score and every total has one, named by adding Display to the source Name. For
            ' example, AbstractAuthoredScoreFytd pairs with AbstractAuthoredScoreFytdDisplay. A
            ' new score needs both entries to keep that pairing.
            Dim objAbstractAuthoredScoreFytdDisplay As New DecimalValuePropertyInfo()
            ' The Display block is in alphabetical order of Name. That is why the Total Display
            ' entries sit between Subscriptions and VolunteerJobAssignment.
            With objAbstractAuthoredScoreFytdDisplay
                .Name = "AbstractAuthoredScoreFytdDisplay"
                ' Type Decimal and DecimalValuePropertyInfo match the source entry, so a Display
                ' value is the same numeric type as the score it pairs with.
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "AbstractAuthoredScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objAbstractAuthoredScoreFytdDisplay)
            Dim objAbstractAuthoredScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objAbstractAuthoredScoreLifetimeDisplay
                .Name = "AbstractAuthoredScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "AbstractAuthoredScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objAbstractAuthoredScoreLifetimeDisplay)
            Dim objAbstractReviewedScoreFytdDisplay As New DecimalValuePropertyInfo()
            With objAbstractReviewedScoreFytdDisplay
                .Name = "AbstractReviewedScoreFytdDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "AbstractReviewedScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objAbstractReviewedScoreFytdDisplay)
            Dim objAbstractReviewedScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objAbstractReviewedScoreLifetimeDisplay
                .Name = "AbstractReviewedScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "AbstractReviewedScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objAbstractReviewedScoreLifetimeDisplay)
            Dim objAdvertisingScoreFytdDisplay As New DecimalValuePropertyInfo()
            With objAdvertisingScoreFytdDisplay
                .Name = "AdvertisingScoreFytdDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "AdvertisingScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objAdvertisingScoreFytdDisplay)
            Dim objAdvertisingScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objAdvertisingScoreLifetimeDisplay
                .Name = "AdvertisingScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "AdvertisingScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objAdvertisingScoreLifetimeDisplay)
            ' Display Names are built from property Names, never from column names, so the AWD_
            ' areas still begin with Award here.
            Dim objAwardNominationSubmittedScoreFytdDisplay As New DecimalValuePropertyInfo()
            With objAwardNominationSubmittedScoreFytdDisplay
                .Name = "AwardNominationSubmittedScoreFytdDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "AwardNominationSubmittedScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objAwardNominationSubmittedScoreFytdDisplay)
            Dim objAwardNominationSubmittedScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objAwardNominationSubmittedScoreLifetimeDisplay
                .Name = "AwardNominationSubmittedScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "AwardNominationSubmittedScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objAwardNominationSubmittedScoreLifetimeDisplay)
            Dim objAwardNomineeScoreFytdDisplay As New DecimalValuePropertyInfo()
            With objAwardNomineeScoreFytdDisplay
                .Name = "AwardNomineeScoreFytdDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "AwardNomineeScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objAwardNomineeScoreFytdDisplay)
            Dim objAwardNomineeScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objAwardNomineeScoreLifetimeDisplay
                .Name = "AwardNomineeScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "AwardNomineeScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objAwardNomineeScoreLifetimeDisplay)
            Dim objAwardReviewedScoreFytdDisplay As New DecimalValuePropertyInfo()
            With objAwardReviewedScoreFytdDisplay
                .Name = "AwardReviewedScoreFytdDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "AwardReviewedScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objAwardReviewedScoreFytdDisplay)
            Dim objAwardReviewedScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objAwardReviewedScoreLifetimeDisplay
                .Name = "AwardReviewedScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "AwardReviewedScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objAwardReviewedScoreLifetimeDisplay)
            Dim objCertificationScoreFytdDisplay As New DecimalValuePropertyInfo()
            With objCertificationScoreFytdDisplay
                .Name = "CertificationScoreFytdDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "CertificationScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objCertificationScoreFytdDisplay)
            Dim objCertificationScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objCertificationScoreLifetimeDisplay
                .Name = "CertificationScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "CertificationScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objCertificationScoreLifetimeDisplay)
            Dim objCommitteeScoreFytdDisplay As New DecimalValuePropertyInfo()
            With objCommitteeScoreFytdDisplay
                .Name = "CommitteeScoreFytdDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "CommitteeScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objCommitteeScoreFytdDisplay)
            Dim objCommitteeScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objCommitteeScoreLifetimeDisplay
                .Name = "CommitteeScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "CommitteeScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objCommitteeScoreLifetimeDisplay)
            Dim objExhibitsScoreFytdDisplay As New DecimalValuePropertyInfo()
            With objExhibitsScoreFytdDisplay
                .Name = "ExhibitsScoreFytdDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "ExhibitsScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objExhibitsScoreFytdDisplay)
            Dim objExhibitsScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objExhibitsScoreLifetimeDisplay
                .Name = "ExhibitsScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "ExhibitsScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objExhibitsScoreLifetimeDisplay)
            Dim objGiftScoreFytdDisplay As New DecimalValuePropertyInfo()
            With objGiftScoreFytdDisplay
                .Name = "GiftScoreFytdDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "GiftScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objGiftScoreFytdDisplay)
            Dim objGiftScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objGiftScoreLifetimeDisplay
                .Name = "GiftScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "GiftScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objGiftScoreLifetimeDisplay)
            Dim objInventoryProductScoreFytdDisplay As New DecimalValuePropertyInfo()
            ' The Display Name is built from InventoryProductScoreFytd, not from the INV_ column.
            With objInventoryProductScoreFytdDisplay
                .Name = "InventoryProductScoreFytdDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "InventoryProductScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objInventoryProductScoreFytdDisplay)
            Dim objInventoryProductScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objInventoryProductScoreLifetimeDisplay
                .Name = "InventoryProductScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "InventoryProductScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objInventoryProductScoreLifetimeDisplay)
            Dim objMeetingScoreFytdDisplay As New DecimalValuePropertyInfo()
            With objMeetingScoreFytdDisplay
                .Name = "MeetingScoreFytdDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "MeetingScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objMeetingScoreFytdDisplay)
            Dim objMeetingScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objMeetingScoreLifetimeDisplay
                .Name = "MeetingScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "MeetingScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objMeetingScoreLifetimeDisplay)
            Dim objMembershipDuesScoreFytdDisplay As New DecimalValuePropertyInfo()
            With objMembershipDuesScoreFytdDisplay
                .Name = "MembershipDuesScoreFytdDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "MembershipDuesScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objMembershipDuesScoreFytdDisplay)
            Dim objMembershipDuesScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objMembershipDuesScoreLifetimeDisplay
                .Name = "MembershipDuesScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "MembershipDuesScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objMembershipDuesScoreLifetimeDisplay)
            Dim objMembershipScoreFytdDisplay As New DecimalValuePropertyInfo()
            With objMembershipScoreFytdDisplay
                .Name = "MembershipScoreFytdDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "MembershipScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objMembershipScoreFytdDisplay)
            Dim objMembershipScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objMembershipScoreLifetimeDisplay
                .Name = "MembershipScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "MembershipScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objMembershipScoreLifetimeDisplay)
            Dim objOthertransactionsScoreFytdDisplay As New DecimalValuePropertyInfo()
            ' The Display Name keeps the one-word Othertransactions spelling of its source Name,
            ' lower-case t included.
            With objOthertransactionsScoreFytdDisplay
                .Name = "OthertransactionsScoreFytdDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "OthertransactionsScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objOthertransactionsScoreFytdDisplay)
            Dim objOthertransactionsScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objOthertransactionsScoreLifetimeDisplay
                .Name = "OthertransactionsScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "OthertransactionsScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objOthertransactionsScoreLifetimeDisplay)
            Dim objPledgeScoreFytdDisplay As New DecimalValuePropertyInfo()
            With objPledgeScoreFytdDisplay
                .Name = "PledgeScoreFytdDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "PledgeScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objPledgeScoreFytdDisplay)
            Dim objPledgeScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objPledgeScoreLifetimeDisplay
                .Name = "PledgeScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "PledgeScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objPledgeScoreLifetimeDisplay)
            Dim objSocialCommunityContributorScoreFytdDisplay As New DecimalValuePropertyInfo()
            With objSocialCommunityContributorScoreFytdDisplay
                .Name = "SocialCommunityContributorScoreFytdDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "SocialCommunityContributorScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objSocialCommunityContributorScoreFytdDisplay)
            Dim objSocialCommunityContributorScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objSocialCommunityContributorScoreLifetimeDisplay
                .Name = "SocialCommunityContributorScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "SocialCommunityContributorScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objSocialCommunityContributorScoreLifetimeDisplay)
            Dim objSocialCommunityScoreFytdDisplay As New DecimalValuePropertyInfo()
            With objSocialCommunityScoreFytdDisplay
                .Name = "SocialCommunityScoreFytdDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "SocialCommunityScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objSocialCommunityScoreFytdDisplay)
            Dim objSocialCommunityScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objSocialCommunityScoreLifetimeDisplay
                .Name = "SocialCommunityScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "SocialCommunityScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objSocialCommunityScoreLifetimeDisplay)
            Dim objSocialInfluencerScoreFytdDisplay As New DecimalValuePropertyInfo()
            With objSocialInfluencerScoreFytdDisplay
                .Name = "SocialInfluencerScoreFytdDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "SocialInfluencerScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objSocialInfluencerScoreFytdDisplay)
            Dim objSocialInfluencerScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objSocialInfluencerScoreLifetimeDisplay
                .Name = "SocialInfluencerScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "SocialInfluencerScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objSocialInfluencerScoreLifetimeDisplay)
            Dim objSponsorshipsScoreFytdDisplay As New DecimalValuePropertyInfo()
            With objSponsorshipsScoreFytdDisplay
                .Name = "SponsorshipsScoreFytdDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "SponsorshipsScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objSponsorshipsScoreFytdDisplay)
            Dim objSponsorshipsScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objSponsorshipsScoreLifetimeDisplay
                .Name = "SponsorshipsScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "SponsorshipsScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objSponsorshipsScoreLifetimeDisplay)
            Dim objSubscriptionsScoreFytdDisplay As New DecimalValuePropertyInfo()
            With objSubscriptionsScoreFytdDisplay
                .Name = "SubscriptionsScoreFytdDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "SubscriptionsScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objSubscriptionsScoreFytdDisplay)
            Dim objSubscriptionsScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objSubscriptionsScoreLifetimeDisplay
                .Name = "SubscriptionsScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "SubscriptionsScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objSubscriptionsScoreLifetimeDisplay)
            ' The total Display names keep the FYTD casing of their sources, such as
            ' TotalInvolvementFYTD and TotalInvolvementFYTDDisplay. Unlike the source totals, they
            ' are listed FYTD before Lifetime.
            Dim objTotalInvolvementFYTDDisplay As New DecimalValuePropertyInfo()
            With objTotalInvolvementFYTDDisplay
                .Name = "TotalInvolvementFYTDDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "TotalInvolvementFYTDDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objTotalInvolvementFYTDDisplay)
            Dim objTotalInvolvementLifetimeDisplay As New DecimalValuePropertyInfo()
            With objTotalInvolvementLifetimeDisplay
                .Name = "TotalInvolvementLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "TotalInvolvementLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objTotalInvolvementLifetimeDisplay)
            Dim objTotalScoreFYTDDisplay As New DecimalValuePropertyInfo()
            With objTotalScoreFYTDDisplay
                .Name = "TotalScoreFYTDDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "TotalScoreFYTDDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objTotalScoreFYTDDisplay)
            Dim objTotalScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objTotalScoreLifetimeDisplay
                .Name = "TotalScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "TotalScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objTotalScoreLifetimeDisplay)
            Dim objTotalSocialFYTDDisplay As New DecimalValuePropertyInfo()
            With objTotalSocialFYTDDisplay
                .Name = "TotalSocialFYTDDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "TotalSocialFYTDDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objTotalSocialFYTDDisplay)
            Dim objTotalSocialLifetimeDisplay As New DecimalValuePropertyInfo()
            With objTotalSocialLifetimeDisplay
                .Name = "TotalSocialLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "TotalSocialLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objTotalSocialLifetimeDisplay)
            Dim objTotalTransactionFYTDDisplay As New DecimalValuePropertyInfo()
            With objTotalTransactionFYTDDisplay
                .Name = "TotalTransactionFYTDDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "TotalTransactionFYTDDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objTotalTransactionFYTDDisplay)
            Dim objTotalTransactionLifetimeDisplay As New DecimalValuePropertyInfo()
            With objTotalTransactionLifetimeDisplay
                .Name = "TotalTransactionLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "TotalTransactionLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objTotalTransactionLifetimeDisplay)
            Dim objVolunteerJobAssignmentScoreFytdDisplay As New DecimalValuePropertyInfo()
            ' The VolunteerJobAssignment Display pair closes the block, after the totals in
            ' alphabetical order. A new Display entry keeps that order only if it is inserted at
            ' its sorted place.
            With objVolunteerJobAssignmentScoreFytdDisplay
                .Name = "VolunteerJobAssignmentScoreFytdDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "VolunteerJobAssignmentScoreFytdDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objVolunteerJobAssignmentScoreFytdDisplay)
            Dim objVolunteerJobAssignmentScoreLifetimeDisplay As New DecimalValuePropertyInfo()
            With objVolunteerJobAssignmentScoreLifetimeDisplay
                .Name = "VolunteerJobAssignmentScoreLifetimeDisplay"
                .Type = GetType(Decimal)
                .PropertyType = Enumerations.PropertyTypeEnum.Value
                .Caption = "VolunteerJobAssignmentScoreLifetimeDisplay"
                .IsValueType = True
                .AccessModifier = Enumerations.AccessModifiers.Public
            End With
            oSchema.Add(objVolunteerJobAssignmentScoreLifetimeDisplay)

            ' Each call to InitializeSchema builds a new Schema and adds it here, only after all
            ' of its entries are in place.
            Schemas.Add(oSchema)
            ' This line is reached only when every entry above was built. An exception while
            ' building any entry, such as the CInt conversion for the customer id length, skips
            ' both the registration and this log line.
            _logger.Debug("Exiting InitializeSchema")

        End Sub

        ''' <summary>
        ''' Static call to get the property descriptors as advertised by the
        ''' "model" instance (the one maintained by the system). This allows
        ''' you to get PDs without having to have an instance of the object.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            ' The concrete type comes from the application's mapping for the item interface. The
            ' descriptors therefore belong to whatever type is registered for
            ' CustomerScoreRollupInfo, and no instance is created.
            Dim oType As Type = [Global].App.GetAPITypeForInterface(GetType(CustomerScoreRollupInfo))
            ' FlattenHierarchy lets a public static PropertyDescriptors declared on a base class
            ' be found. GetMethod throws AmbiguousMatchException if more than one public static
            ' method of that name is visible.
            Dim method As MethodInfo = oType.GetMethod("PropertyDescriptors", BindingFlags.Public Or BindingFlags.FlattenHierarchy Or BindingFlags.Static)
            ' The lookup targets the resolved item type, not this list class. This shared method
            ' is therefore found only if that item type declares or inherits a public static
            ' member of the same name.
            If method Is Nothing Then
                ' Without such a method, the descriptors come from TypeDescriptor for the resolved
                ' type. That covers the type's public properties plus any registered descriptor
                ' providers, not a list supplied by the model instance.
                Return TypeDescriptor.GetProperties(oType)
            Else
                ' Invoke passes no target and no arguments, so the method found must be static and
                ' parameterless. A method that expects arguments raises
                ' TargetParameterCountException. DirectCast throws InvalidCastException for any
                ' other return type, and a Nothing result passes through as Nothing.
                Return DirectCast(method.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
            End If
        End Function
    End Class

End Namespace
