' Supplies the pick lists behind code-valued API properties. Every public function takes a
' business context, an optional code property reference and dependency values, and returns an
' ICodeItemList of code and description pairs. Functions in the cached region read in-memory lists
' from GlobalDataCacheInfo, copy each record into a CodeItemEntry, and work out a permission flag
' per entry and sometimes a default code. Functions in the query region hold SQL text with #NAME#
' tokens and pass it through a configuration to LookupService.GetQueryList. Each function first
' builds that configuration with the inherited GetLookUpConfig, keyed by codeInfo when one is
' given and by the function's own name otherwise.
Imports Milerel.Logging
Imports Milerel.API.Core
Imports TIMSS

''' <summary>
''' Derives from the core Lookups type, which provides the GetLookUpConfig overloads that every
''' function here relies on. All functions are Overridable, so a subclass can replace one list and
''' leave the rest as they are.
''' </summary>
Public Class Lookups
	Inherits Milerel.API.Core.Lookups

	' logger instance used for class
	Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region "Cached Lookups"

	''' <summary>
	''' Builds the list from cached application codes filtered by the Subsystem and Type query
	''' parameters of the configuration, then takes the default from the matching cached application
	''' type. AppCodeLookup and CommLocationCodeLookup follow exactly the same steps, so a change
	''' made here usually has to be made in all three.
	''' </summary>
	Public Overridable Function AddressTypeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		' The Debug text gives the function name and parameter types but no argument values, so
		' the log shows that a lookup ran, not which property or dependencies it ran for.
		_logger.Debug(businessContext, "Executing AddressTypeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		' CodeList is created before any cache access, so a caller gets an empty list rather than
		' Nothing when the cache yields no records.
		Dim datalist As New CodeItemList
		datalist.CodeList = New List(Of ICodeItemEntry)

		Dim cfgCached As ILookupCachedObjectConfig = Nothing
		' The cache name is used only as an argument to GetLookUpConfig. The data itself is read
		' through GlobalDataCacheInfo.CachedApplicationCode further down, so changing this string
		' does not change which cache is read.
		Dim cachedObjectName = "CachedApplicationCode"

		' With a code property reference the configuration is resolved from codeInfo; without one,
		' the literal function name is the key. Both branches must assign cfgCached, because every
		' later step dereferences it without a Nothing check.
		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for AddressTypeLookup")
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				codeInfo,
				cachedObjectName, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for AddressTypeLookup")
			' The string key must match the function name exactly, so renaming the function also
			' changes the key GetLookUpConfig receives on this branch.
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				"AddressTypeLookup",
				cachedObjectName, dependencyProperties)
		End If

		' A parameter missing from QueryParams leaves its value as String.Empty, and that value
		' still goes to GetCachedData; the cache call is never skipped. The indexer is called
		' twice, once for the test and once to read ParameterValue.
		Dim subsystem As String = String.Empty
		If cfgCached.QueryParams("Subsystem") IsNot Nothing Then subsystem = cfgCached.QueryParams("Subsystem").ParameterValue
		Dim typeCode As String = String.Empty
		If cfgCached.QueryParams("Type") IsNot Nothing Then typeCode = cfgCached.QueryParams("Type").ParameterValue

		' GetCachedData is given the configuration's BusinessContext, not the businessContext
		' argument, so cache filtering and the permission checks below follow whatever context
		' GetLookUpConfig settled on.
		Dim cachedObject = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(cfgCached.BusinessContext, subsystem, typeCode)
		' The Nothing check is the part that matters. With a Count of 0 the For loop would not run
		' anyway.
		If cachedObject IsNot Nothing AndAlso cachedObject.Count > 0 Then
			' Entries are added in the order the cache returns them. This function does no sorting
			' or de-duplication.
			For recIndex As Integer = 0 To cachedObject.Count - 1
				Dim cachedAppCode = cachedObject(recIndex)
				Dim codeItemEntry = New CodeItemEntry
				codeItemEntry.Code = cachedAppCode.Code
				codeItemEntry.Description = cachedAppCode.Description
				' OrElse short-circuits. A blank or whitespace-only AccessPointCode gives True
				' without calling the authorization service, and only non-blank codes are checked
				' against the context. For three records whose access points are blank, P1 and P2,
				' where the user holds only P1, HasPermission comes out True, True, False. Entries
				' without permission are still added to the list, not dropped.
				codeItemEntry.HasPermission = String.IsNullOrWhiteSpace(cachedAppCode.AccessPointCode) OrElse Milerel.UserManagement.AuthorizationService.HasAccesspointPermission(cfgCached.BusinessContext, cachedAppCode.AccessPointCode)
				datalist.CodeList.Add(codeItemEntry)
			Next recIndex
		End If

		' GET DEFAULT VALUE
		Dim cachedAppType = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationType.GetCachedData(cfgCached.BusinessContext, subsystem, typeCode)
		' DefaultCode stays unset when the type record is missing or its PrimaryCode is blank, so
		' a PrimaryCode made of spaces counts as no default. The default is not checked against
		' CodeList.
		If cachedAppType IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(cachedAppType.PrimaryCode) Then datalist.DefaultCode = cachedAppType.PrimaryCode

		Return datalist
	End Function
	''' <summary>
	''' Same steps as AddressTypeLookup: codes come from CachedApplicationCode for the configured
	''' Subsystem and Type, permission from each record's access point, and the default from the
	''' type's PrimaryCode. Only the configuration key and the log text differ.
	''' </summary>
	Public Overridable Function AppCodeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing AppCodeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim datalist As New CodeItemList
		datalist.CodeList = New List(Of ICodeItemEntry)

		Dim cfgCached As ILookupCachedObjectConfig = Nothing
		Dim cachedObjectName = "CachedApplicationCode"

		' The branch picks the GetLookUpConfig overload; on the string branch, "AppCodeLookup" is
		' the key passed.
		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for AppCodeLookup")
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				codeInfo,
				cachedObjectName, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for AppCodeLookup")
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				"AppCodeLookup",
				cachedObjectName, dependencyProperties)
		End If

		' Subsystem and Type are read independently, so a configuration may supply one without the
		' other. The missing one reaches the cache as String.Empty.
		Dim subsystem As String = String.Empty
		If cfgCached.QueryParams("Subsystem") IsNot Nothing Then subsystem = cfgCached.QueryParams("Subsystem").ParameterValue
		Dim typeCode As String = String.Empty
		If cfgCached.QueryParams("Type") IsNot Nothing Then typeCode = cfgCached.QueryParams("Type").ParameterValue

		Dim cachedObject = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(cfgCached.BusinessContext, subsystem, typeCode)
		If cachedObject IsNot Nothing AndAlso cachedObject.Count > 0 Then
			For recIndex As Integer = 0 To cachedObject.Count - 1
				Dim cachedAppCode = cachedObject(recIndex)
				Dim codeItemEntry = New CodeItemEntry
				codeItemEntry.Code = cachedAppCode.Code
				codeItemEntry.Description = cachedAppCode.Description
				' Same short-circuit rule as in AddressTypeLookup: only records with a non-blank
				' access point cause an authorization call.
				codeItemEntry.HasPermission = String.IsNullOrWhiteSpace(cachedAppCode.AccessPointCode) OrElse Milerel.UserManagement.AuthorizationService.HasAccesspointPermission(cfgCached.BusinessContext, cachedAppCode.AccessPointCode)
				datalist.CodeList.Add(codeItemEntry)
			Next recIndex
		End If

		' GET DEFAULT VALUE
		Dim cachedAppType = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationType.GetCachedData(cfgCached.BusinessContext, subsystem, typeCode)
		' A missing type record or a blank PrimaryCode leaves DefaultCode unset, as in
		' AddressTypeLookup.
		If cachedAppType IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(cachedAppType.PrimaryCode) Then datalist.DefaultCode = cachedAppType.PrimaryCode

		Return datalist
	End Function
	''' <summary>
	''' Lists every cached country, with no query parameters. CachedApplicationCountry is read with
	''' the context alone, CountryCode and CountryDescription become the code and description, and
	''' every entry is marked as permitted. No default code is set.
	''' </summary>
	Public Overridable Function AppCountryLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing AppCountryLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim datalist As New CodeItemList
		datalist.CodeList = New List(Of ICodeItemEntry)

		Dim cfgCached As ILookupCachedObjectConfig = Nothing
		' This name is passed to GetLookUpConfig only. It matches the cache property read below,
		' but nothing here enforces that match.
		Dim cachedObjectName = "CachedApplicationCountry"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for AppCountryLookup")
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				codeInfo,
				cachedObjectName, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for AppCountryLookup")
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				"AppCountryLookup",
				cachedObjectName, dependencyProperties)
		End If

		' Unlike the application-code lookups, this function never reads QueryParams, so any
		' parameters configured for it have no effect on the list.
		Dim cachedObject = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCountry.GetCachedData(cfgCached.BusinessContext)
		If cachedObject IsNot Nothing AndAlso cachedObject.Count > 0 Then
			For recIndex As Integer = 0 To cachedObject.Count - 1
				Dim cachedAppCode = cachedObject(recIndex)
				Dim codeItemEntry = New CodeItemEntry
				codeItemEntry.Code = cachedAppCode.CountryCode
				codeItemEntry.Description = cachedAppCode.CountryDescription
				' Permission is fixed at True; no access point is consulted for countries.
				codeItemEntry.HasPermission = True
				datalist.CodeList.Add(codeItemEntry)
			Next recIndex
		End If

		Return datalist
	End Function
	''' <summary>
	''' Same shape as AppCountryLookup, over CachedApplicationLanguage. Language is the code and
	''' LanguageName the description, every entry is permitted, and no default is set.
	''' </summary>
	Public Overridable Function AppLanguageLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing AppLanguageLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim datalist As New CodeItemList
		datalist.CodeList = New List(Of ICodeItemEntry)

		Dim cfgCached As ILookupCachedObjectConfig = Nothing
		Dim cachedObjectName = "CachedApplicationLanguage"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for AppLanguageLookup")
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				codeInfo,
				cachedObjectName, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for AppLanguageLookup")
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				"AppLanguageLookup",
				cachedObjectName, dependencyProperties)
		End If

		' Read with the configuration's context only. This is the cached counterpart of
		' LanguageListLookup, which queries the database and filters on ACTIVE_FLAG.
		Dim cachedObject = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationLanguage.GetCachedData(cfgCached.BusinessContext)
		If cachedObject IsNot Nothing AndAlso cachedObject.Count > 0 Then
			For recIndex As Integer = 0 To cachedObject.Count - 1
				Dim cachedAppCode = cachedObject(recIndex)
				Dim codeItemEntry = New CodeItemEntry
				codeItemEntry.Code = cachedAppCode.Language
				codeItemEntry.Description = cachedAppCode.LanguageName
				' HasPermission is fixed at True; no access point is consulted for languages.
				codeItemEntry.HasPermission = True
				datalist.CodeList.Add(codeItemEntry)
			Next recIndex
		End If

		Return datalist
	End Function
	''' <summary>
	''' States for one country. The CountryCode query parameter selects the slice of
	''' CachedApplicationState, StateCode and StateDescription fill each entry, and every entry is
	''' permitted. No default is set.
	''' </summary>
	Public Overridable Function AppStateLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing AppStateLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim datalist As New CodeItemList
		datalist.CodeList = New List(Of ICodeItemEntry)

		Dim cfgCached As ILookupCachedObjectConfig = Nothing
		Dim cachedObjectName = "CachedApplicationState"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for AppStateLookup")
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				codeInfo,
				cachedObjectName, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for AppStateLookup")
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				"AppStateLookup",
				cachedObjectName, dependencyProperties)
		End If

		' With no CountryCode parameter the cache is still queried, using String.Empty. What comes
		' back in that case depends on CachedApplicationState, not on this function.
		Dim countryCode As String = String.Empty
		If cfgCached.QueryParams("CountryCode") IsNot Nothing Then countryCode = cfgCached.QueryParams("CountryCode").ParameterValue

		Dim cachedObject = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationState.GetCachedData(cfgCached.BusinessContext, countryCode)
		If cachedObject IsNot Nothing AndAlso cachedObject.Count > 0 Then
			For recIndex As Integer = 0 To cachedObject.Count - 1
				Dim cachedAppCode = cachedObject(recIndex)
				Dim codeItemEntry = New CodeItemEntry
				codeItemEntry.Code = cachedAppCode.StateCode
				codeItemEntry.Description = cachedAppCode.StateDescription
				' Permission is not checked for states; every entry is selectable.
				codeItemEntry.HasPermission = True
				datalist.CodeList.Add(codeItemEntry)
			Next recIndex
		End If

		Return datalist
	End Function
	''' <summary>
	''' Sub-codes under one application code. The Code, Subsystem and Type parameters select the
	''' slice of CachedApplicationSubCode, each record's SubCode becomes the entry code, and
	''' permission follows the record's access point as in AddressTypeLookup. The default comes from
	''' the parent code record, not from the type.
	''' </summary>
	Public Overridable Function AppSubcodeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing AppSubcodeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim datalist As New CodeItemList
		datalist.CodeList = New List(Of ICodeItemEntry)

		Dim cfgCached As ILookupCachedObjectConfig = Nothing
		Dim cachedObjectName = "CachedApplicationSubCode"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for AppSubcodeLookup")
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				codeInfo,
				cachedObjectName, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for AppSubcodeLookup")
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				"AppSubcodeLookup",
				cachedObjectName, dependencyProperties)
		End If

		' All three parameters fall back to String.Empty independently, so a configuration may
		' supply Subsystem and Type but no Code, and the cache is still queried.
		Dim code As String = String.Empty
		If cfgCached.QueryParams("Code") IsNot Nothing Then code = cfgCached.QueryParams("Code").ParameterValue
		Dim subsystem As String = String.Empty
		If cfgCached.QueryParams("Subsystem") IsNot Nothing Then subsystem = cfgCached.QueryParams("Subsystem").ParameterValue
		Dim typeCode As String = String.Empty
		If cfgCached.QueryParams("Type") IsNot Nothing Then typeCode = cfgCached.QueryParams("Type").ParameterValue

		' The argument order here is code, subsystem, type, but the default lookup below uses
		' subsystem, type, code. Swapping either order would pass values into the wrong positions
		' without any error.
		Dim cachedObject = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationSubCode.GetCachedData(cfgCached.BusinessContext, code, subsystem, typeCode)
		If cachedObject IsNot Nothing AndAlso cachedObject.Count > 0 Then
			For recIndex As Integer = 0 To cachedObject.Count - 1
				Dim cachedAppCode = cachedObject(recIndex)
				Dim codeItemEntry = New CodeItemEntry
				' The entry code is SubCode, not Code. Every entry in one list shares the same
				' parent code.
				codeItemEntry.Code = cachedAppCode.SubCode
				codeItemEntry.Description = cachedAppCode.Description
				' Same rule as AddressTypeLookup: a blank access point means permitted, and
				' otherwise the authorization service decides.
				codeItemEntry.HasPermission = String.IsNullOrWhiteSpace(cachedAppCode.AccessPointCode) OrElse Milerel.UserManagement.AuthorizationService.HasAccesspointPermission(cfgCached.BusinessContext, cachedAppCode.AccessPointCode)
				datalist.CodeList.Add(codeItemEntry)
			Next recIndex
		End If

		' GET DEFAULT VALUE
		Dim cachedAppType = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(cfgCached.BusinessContext, subsystem, typeCode, code)
		' As with the other defaults, a missing parent record or a blank PrimarySubcode leaves
		' DefaultCode unset.
		If cachedAppType IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(cachedAppType.PrimarySubcode) Then datalist.DefaultCode = cachedAppType.PrimarySubcode

		Return datalist
	End Function
	''' <summary>
	''' Lists all cached application types: Type is the code and Description the description. Every
	''' entry is permitted and no default is set.
	''' </summary>
	Public Overridable Function AppTypeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing AppTypeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim datalist As New CodeItemList
		datalist.CodeList = New List(Of ICodeItemEntry)

		Dim cfgCached As ILookupCachedObjectConfig = Nothing
		Dim cachedObjectName = "CachedApplicationType"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for AppTypeLookup")
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				codeInfo,
				cachedObjectName, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for AppTypeLookup")
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				"AppTypeLookup",
				cachedObjectName, dependencyProperties)
		End If

		' The cache is read with the context only, so no Subsystem filter applies, even though
		' AddressTypeLookup reads the same cache by subsystem and type to find a default.
		Dim cachedObject = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationType.GetCachedData(cfgCached.BusinessContext)
		If cachedObject IsNot Nothing AndAlso cachedObject.Count > 0 Then
			For recIndex As Integer = 0 To cachedObject.Count - 1
				Dim cachedAppCode = cachedObject(recIndex)
				Dim codeItemEntry = New CodeItemEntry
				codeItemEntry.Code = cachedAppCode.Type
				codeItemEntry.Description = cachedAppCode.Description
				codeItemEntry.HasPermission = True
				datalist.CodeList.Add(codeItemEntry)
			Next recIndex
		End If

		Return datalist
	End Function
	''' <summary>
	''' All cached certifications as CertificationCode and Description pairs. Every one is
	''' permitted, no default is set, and no query parameters are read.
	''' </summary>
	Public Overridable Function CertificationCodeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing CertificationCodeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim datalist As New CodeItemList
		datalist.CodeList = New List(Of ICodeItemEntry)

		Dim cfgCached As ILookupCachedObjectConfig = Nothing
		Dim cachedObjectName = "CachedCertification"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for CertificationCodeLookup")
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				codeInfo,
				cachedObjectName, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for CertificationCodeLookup")
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				"CertificationCodeLookup",
				cachedObjectName, dependencyProperties)
		End If


		' The configuration is built but only its BusinessContext is used; the list does not vary
		' with any configured parameter.
		Dim cachedObject = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedCertification.GetCachedData(cfgCached.BusinessContext)
		If cachedObject IsNot Nothing AndAlso cachedObject.Count > 0 Then
			For recIndex As Integer = 0 To cachedObject.Count - 1
				Dim cachedAppCode = cachedObject(recIndex)
				Dim codeItemEntry = New CodeItemEntry
				codeItemEntry.Code = cachedAppCode.CertificationCode
				codeItemEntry.Description = cachedAppCode.Description
				codeItemEntry.HasPermission = True
				datalist.CodeList.Add(codeItemEntry)
			Next recIndex
		End If

		Return datalist
	End Function
	''' <summary>
	''' Application codes scoped by organization and org unit from the DRATATIX cache. All entries are
	''' selectable and there is no default.
	''' </summary>
	Public Overridable Function DRATATIXAppCodeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing DRATATIXAppCodeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim datalist As New CodeItemList
		datalist.CodeList = New List(Of ICodeItemEntry)

		Dim cfgCached As ILookupCachedObjectConfig = Nothing
		Dim cachedObjectName = "DRATATIXCachedApplicationCode"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for DRATATIXAppCodeLookup")
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				codeInfo,
				cachedObjectName, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for DRATATIXAppCodeLookup")
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				"DRATATIXAppCodeLookup",
				cachedObjectName, dependencyProperties)
		End If

		' The parameter names here are OrganizationId and OrganizationUnitId, not the Subsystem
		' and Type used by the other application-code lookups. A missing one becomes String.Empty
		' and is still passed on.
		Dim orgId As String = String.Empty
		If cfgCached.QueryParams("OrganizationId") IsNot Nothing Then orgId = cfgCached.QueryParams("OrganizationId").ParameterValue
		Dim orgUnitId As String = String.Empty
		If cfgCached.QueryParams("OrganizationUnitId") IsNot Nothing Then orgUnitId = cfgCached.QueryParams("OrganizationUnitId").ParameterValue


		' Reads DRATATIXCachedApplicationCode, a different cache property from
		' CachedApplicationCode, keyed by organization and org unit instead of subsystem and type.
		Dim cachedObject = Global.Milerel.API.Generated.GlobalDataCacheInfo.DRATATIXCachedApplicationCode.GetCachedData(cfgCached.BusinessContext, orgId, orgUnitId)
		If cachedObject IsNot Nothing AndAlso cachedObject.Count > 0 Then
			For recIndex As Integer = 0 To cachedObject.Count - 1
				Dim cachedAppCode = cachedObject(recIndex)
				Dim codeItemEntry = New CodeItemEntry
				codeItemEntry.Code = cachedAppCode.Code
				codeItemEntry.Description = cachedAppCode.Description
				codeItemEntry.HasPermission = True
				datalist.CodeList.Add(codeItemEntry)
			Next recIndex
		End If

		Return datalist
	End Function
	''' <summary>
	''' Identical steps to AddressTypeLookup. The list is whatever CachedApplicationCode holds for
	''' the configured Subsystem and Type; the function's name does not restrict it to any
	''' particular kind of code.
	''' </summary>
	Public Overridable Function CommLocationCodeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing CommLocationCodeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim datalist As New CodeItemList
		datalist.CodeList = New List(Of ICodeItemEntry)

		Dim cfgCached As ILookupCachedObjectConfig = Nothing
		Dim cachedObjectName = "CachedApplicationCode"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for CommLocationCodeLookup")
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				codeInfo,
				cachedObjectName, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for CommLocationCodeLookup")
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				"CommLocationCodeLookup",
				cachedObjectName, dependencyProperties)
		End If

		Dim subsystem As String = String.Empty
		If cfgCached.QueryParams("Subsystem") IsNot Nothing Then subsystem = cfgCached.QueryParams("Subsystem").ParameterValue
		Dim typeCode As String = String.Empty
		If cfgCached.QueryParams("Type") IsNot Nothing Then typeCode = cfgCached.QueryParams("Type").ParameterValue

		' Subsystem and Type come only from the configuration, so two properties using this lookup
		' with different configurations receive different lists.
		Dim cachedObject = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(cfgCached.BusinessContext, subsystem, typeCode)
		If cachedObject IsNot Nothing AndAlso cachedObject.Count > 0 Then
			For recIndex As Integer = 0 To cachedObject.Count - 1
				Dim cachedAppCode = cachedObject(recIndex)
				Dim codeItemEntry = New CodeItemEntry
				codeItemEntry.Code = cachedAppCode.Code
				codeItemEntry.Description = cachedAppCode.Description
				' Access points are checked here, unlike in PaymentHandlerCheckTypeLookup, which
				' reads the same cache.
				codeItemEntry.HasPermission = String.IsNullOrWhiteSpace(cachedAppCode.AccessPointCode) OrElse Milerel.UserManagement.AuthorizationService.HasAccesspointPermission(cfgCached.BusinessContext, cachedAppCode.AccessPointCode)
				datalist.CodeList.Add(codeItemEntry)
			Next recIndex
		End If

		' GET DEFAULT VALUE
		Dim cachedAppType = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationType.GetCachedData(cfgCached.BusinessContext, subsystem, typeCode)
		If cachedAppType IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(cachedAppType.PrimaryCode) Then datalist.DefaultCode = cachedAppType.PrimaryCode

		Return datalist
	End Function
	''' <summary>
	''' Same source and default as AddressTypeLookup, except that every entry is marked as
	''' permitted, so access points on the code records have no effect on this list.
	''' </summary>
	Public Overridable Function PaymentHandlerCheckTypeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing PaymentHandlerCheckTypeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim datalist As New CodeItemList
		datalist.CodeList = New List(Of ICodeItemEntry)

		Dim cfgCached As ILookupCachedObjectConfig = Nothing
		Dim cachedObjectName = "CachedApplicationCode"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for PaymentHandlerCheckTypeLookup")
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				codeInfo,
				cachedObjectName, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for PaymentHandlerCheckTypeLookup")
			cfgCached = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.ProgramCachedList,
				"PaymentHandlerCheckTypeLookup",
				cachedObjectName, dependencyProperties)
		End If

		Dim subsystem As String = String.Empty
		If cfgCached.QueryParams("Subsystem") IsNot Nothing Then subsystem = cfgCached.QueryParams("Subsystem").ParameterValue
		Dim typeCode As String = String.Empty
		If cfgCached.QueryParams("Type") IsNot Nothing Then typeCode = cfgCached.QueryParams("Type").ParameterValue

		' The same CachedApplicationCode call as the other application-code lookups. Which codes
		' appear depends entirely on the configured Subsystem and Type.
		Dim cachedObject = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationCode.GetCachedData(cfgCached.BusinessContext, subsystem, typeCode)
		If cachedObject IsNot Nothing AndAlso cachedObject.Count > 0 Then
			For recIndex As Integer = 0 To cachedObject.Count - 1
				Dim cachedAppCode = cachedObject(recIndex)
				Dim codeItemEntry = New CodeItemEntry
				codeItemEntry.Code = cachedAppCode.Code
				codeItemEntry.Description = cachedAppCode.Description
				' Unlike AddressTypeLookup, there is no authorization call, so a record restricted
				' by an access point still shows as permitted here.
				codeItemEntry.HasPermission = True
				datalist.CodeList.Add(codeItemEntry)
			Next recIndex
		End If

		' GET DEFAULT VALUE
		Dim cachedAppType = Global.Milerel.API.Generated.GlobalDataCacheInfo.CachedApplicationType.GetCachedData(cfgCached.BusinessContext, subsystem, typeCode)
		' The default rule is unchanged: the type's non-blank PrimaryCode, otherwise no default.
		If cachedAppType IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(cachedAppType.PrimaryCode) Then datalist.DefaultCode = cachedAppType.PrimaryCode

		Return datalist
	End Function

#End Region
#Region "Query Lookups"

	''' <summary>
	''' Checks a single general-ledger account rather than listing many. The query returns at most
	''' one active row whose ACCOUNT equals the #ACCOUNT# token. Like every function in this region,
	''' it builds a QueryConfig from the SQL text and returns whatever LookupService.GetQueryList
	''' produces.
	''' </summary>
	Public Overridable Function AccountNumberLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing AccountNumberLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' The #ACCOUNT# token is not filled in this function; the text goes unchanged to
		' GetLookUpConfig together with dependencyProperties. TOP 1 caps the result, so an empty
		' list means there is no active account with that number.
		Dim query As String = "SELECT TOP 1 ACCOUNT AS CODE, DESCRIPTION AS DESCR FROM FGL_ACCOUNT_MASTER WHERE ACTIVE_FLAG = 'Y'  AND ACCOUNT = '#ACCOUNT#'"

		' As in the cached region, codeInfo selects the configuration overload and the function
		' name is the fallback key. queryCfg must be set on both branches because GetQueryList
		' receives it without a check.
		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for AccountNumberLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for AccountNumberLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"AccountNumberLookup",
				query, dependencyProperties)
		End If


		' No post-processing happens here. The list, including its order, is exactly what
		' GetQueryList builds from queryCfg.
		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Premium positions offered for one product type in one org unit, chosen by how each
	''' position's enable flags line up with the unit's advertising defaults.
	''' </summary>
	Public Overridable Function AdPremiumPositionCodeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing AdPremiumPositionCodeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' A position row joins a defaults row when its print flag equals the unit's print flag, or
		' its web flag equals the unit's web flag, or it is enabled for all products. The WHERE
		' clause then narrows the result to the product type and org unit given by the tokens.
		Dim query As String = "SELECT PREMIUM_POSITION_CODE, DESCR FROM ADV_PREMIUM_POSITION APP
	INNER JOIN APP_ORG_UNIT_ADV_PROD_DEFAULTS AOU ON 
	 APP.ENABLE_FOR_PRINT_PRODUCT_FLAG = AOU.PRINT_AD_FLAG
	 OR
	 APP.ENABLE_FOR_WEB_PRODUCT_FLAG = AOU.WEB_AD_FLAG
	 OR
	 APP.ENABLE_FOR_ALL_PRODUCTS_FLAG = 'Y'
	WHERE PRODUCT_TYPE_CODE = '#PRODUCT_TYPE_CODE#'
	AND ORG_ID = '#ORG_ID#'
	AND ORG_UNIT_ID = '#ORG_UNIT_ID#'"

		' Only the SQL text and key differ from the other query functions; the configuration and
		' execution steps are the same.
		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for AdPremiumPositionCodeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for AdPremiumPositionCodeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"AdPremiumPositionCodeLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Every LINE_STATUS code across all subsystems, one entry per distinct code.
	''' </summary>
	Public Overridable Function AllLineStatusCodesLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing AllLineStatusCodesLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' ROW_NUMBER restarts at 1 for each CODE and only ROWN = 1 is kept, so a code stored under
		' several subsystems appears once. The window is ordered by CODE inside a partition where
		' every CODE is equal, so which row's DESCR survives is not fixed: for code C stored twice
		' with descriptions D1 and D2, either one may be returned.
		Dim query As String = "SELECT CODE,DESCR FROM (SELECT ROW_NUMBER() OVER(PARTITION BY CODE ORDER BY CODE ASC) AS ROWN, CODE,DESCR FROM APP_CODE WHERE TYPE = 'LINE_STATUS') T WHERE  ROWN=1"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for AllLineStatusCodesLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for AllLineStatusCodesLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"AllLineStatusCodesLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' APP_CODE rows for one #SUBSYSTEM# and #TYPE# pair, with no ACTIVE_FLAG test, so inactive
	''' codes are listed too. There is no ORDER BY, so the database decides the order.
	''' </summary>
	Public Overridable Function AppCodeListLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing AppCodeListLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT CODE, DESCR FROM APP_CODE WHERE  SUBSYSTEM = '#SUBSYSTEM#' AND TYPE = '#TYPE#'"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for AppCodeListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for AppCodeListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"AppCodeListLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active appeals for one organization and org unit, sorted by description and then by code, so
	''' appeals with equal descriptions keep a fixed order.
	''' </summary>
	Public Overridable Function AppealListLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing AppealListLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT APPEAL CODE,DESCRIPTION DESCR FROM FND_APPEAL WHERE ACTIVE_FLAG='Y' AND ORG_ID = '#ORG_ID#' AND ORG_UNIT_ID = '#ORG_UNIT_ID#' ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for AppealListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for AppealListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"AppealListLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active application types ordered by code. The SQL contains no #...# tokens.
	''' </summary>
	Public Overridable Function ApplicationTypeCodeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing ApplicationTypeCodeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT  APPLICATION_TYPE_CODE AS CODE, APPLICATION_TYPE_DESCR AS DESCR FROM PSM_APPLICATION_TYPE WHERE ACTIVE_FLAG = 'Y' ORDER BY APPLICATION_TYPE_CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for ApplicationTypeCodeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for ApplicationTypeCodeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"ApplicationTypeCodeLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' View names for one #APPLICATION#, with VIEW_NAME used as the code. No ACTIVE_FLAG test is
	''' applied.
	''' </summary>
	Public Overridable Function AppMetaViewListLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing AppMetaViewListLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT VIEW_NAME CODE, DESCR FROM APP_META_VIEW WHERE APPLICATION = '#APPLICATION#' ORDER BY VIEW_NAME"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for AppMetaViewListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for AppMetaViewListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"AppMetaViewListLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Org units of the organization in #ORG_ID#. ORG_UNIT_NAME is the description, and rows are
	''' sorted by name and then by id.
	''' </summary>
	Public Overridable Function AppOrganizationUnitLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing AppOrganizationUnitLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT ORG_UNIT_ID CODE, ORG_UNIT_NAME DESCR FROM APP_ORG_UNIT WHERE ORG_ID = '#ORG_ID#' ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for AppOrganizationUnitLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for AppOrganizationUnitLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"AppOrganizationUnitLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Every active subsystem, ordered by code. AppSubsystemProductLookup and
	''' SalesEnabledAppSubsystemLookup run the same query with one extra flag condition each.
	''' </summary>
	Public Overridable Function AppSubsystemLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing AppSubsystemLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT SUBSYSTEM CODE,SUBSYSTEM_NAME DESCR FROM APP_SUBSYSTEM WHERE ACTIVE_FLAG = 'Y' ORDER BY CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for AppSubsystemLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for AppSubsystemLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"AppSubsystemLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' PRODUCT_FLAG is compared exactly with the #PRODUCT_FLAG# token, so the token value decides
	''' whether product or non-product subsystems are listed.
	''' </summary>
	Public Overridable Function AppSubsystemProductLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing AppSubsystemProductLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT SUBSYSTEM CODE,SUBSYSTEM_NAME DESCR FROM APP_SUBSYSTEM WHERE ACTIVE_FLAG = 'Y' AND PRODUCT_FLAG = '#PRODUCT_FLAG#' ORDER BY CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for AppSubsystemProductLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for AppSubsystemProductLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"AppSubsystemProductLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' SUBSYSTEM and TYPE are both fixed by tokens, so the list holds only the active rows for that
	''' one type code, not every type in the subsystem.
	''' </summary>
	Public Overridable Function AppTypeListLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing AppTypeListLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT TYPE CODE, DESCR FROM APP_TYPE WHERE ACTIVE_FLAG='Y' AND SUBSYSTEM = '#SUBSYSTEM#' AND TYPE = '#TYPE#'"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for AppTypeListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for AppTypeListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"AppTypeListLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Currencies for which exchange rates exist relative to the organization's own currency.
	''' </summary>
	Public Overridable Function AvailableCurrencyCodeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing AvailableCurrencyCodeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' The outer EXISTS keeps a currency only when APP_EXCHANGE_RATE has a row for it, and that
		' row must also satisfy the inner EXISTS, which ties BASE_CURRENCY_CODE to the currency of
		' the organization in #ORG_ID#. A currency with no exchange-rate row is never offered.
		Dim query As String = "SELECT AC.CURRENCY_CODE CODE,AC.DESCR DESCR FROM APP_CURRENCY AC WHERE EXISTS (SELECT CURRENCY_CODE FROM APP_EXCHANGE_RATE AR WHERE AC.CURRENCY_CODE = AR.CURRENCY_CODE AND EXISTS (SELECT CURRENCY_CODE FROM APP_ORGANIZATION AO WHERE  BASE_CURRENCY_CODE = AO.CURRENCY_CODE AND ORG_ID = '#ORG_ID#')) ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for AvailableCurrencyCodeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for AvailableCurrencyCodeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"AvailableCurrencyCodeLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active branch codes for one org unit, read from USR_Y_APP_CODE rather than APP_CODE, with
	''' subsystem USR and type USR_BRANCH fixed in the text.
	''' </summary>
	Public Overridable Function BranchLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing BranchLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' WITH (NOLOCK) reads without taking shared locks, so rows from uncommitted transactions
		' can appear in the list.
		Dim query As String = "SELECT CODE, DESCR FROM USR_Y_APP_CODE WITH (NOLOCK) WHERE SUBSYSTEM ='USR' AND TYPE ='USR_BRANCH' AND ACTIVE_FLAG='Y' AND ORG_ID = '#ORG_ID#' AND ORG_UNIT_ID = '#ORG_UNIT_ID#' ORDER BY DESCR"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for BranchLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for BranchLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"BranchLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Same SQL as FundCampaignLookup. The two differ only in the key passed to GetLookUpConfig, so
	''' each has its own configuration entry point.
	''' </summary>
	Public Overridable Function CampaignListLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing CampaignListLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT CAMPAIGN CODE,DESCRIPTION DESCR FROM FND_CAMPAIGN WHERE ACTIVE_FLAG='Y' AND ORG_ID = '#ORG_ID#' AND ORG_UNIT_ID = '#ORG_UNIT_ID#' ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for CampaignListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for CampaignListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"CampaignListLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active billing-cycle codes stored under subsystem ORD and type USR_BILLING_CYCLE, sorted by
	''' description and then by code.
	''' </summary>
	Public Overridable Function ChildCareBillingCycleLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing ChildCareBillingCycleLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT CODE, DESCR FROM APP_CODE WITH (NOLOCK) WHERE SUBSYSTEM ='ORD' AND TYPE ='USR_BILLING_CYCLE' AND ACTIVE_FLAG='Y' ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for ChildCareBillingCycleLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for ChildCareBillingCycleLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"ChildCareBillingCycleLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Rate structures offered for the product on one order line.
	''' </summary>
	Public Overridable Function ChildCareRateStructureLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing ChildCareRateStructureLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' The order line gives the product, PRODUCT_RATE_CODE links that product to rate
		' structures, and each structure's org and org unit must match the product's.
		' #USR_ORDER_NO# and #USR_ORDER_LINE_NO# are outside quotes, so they must become numeric
		' literals for the statement to parse.
		Dim query As String = "SELECT RR.RATE_STRUCTURE CODE, RR.DESCR DESCR FROM RATE_STRUCTURE RR WITH(NOLOCK), PRODUCT_RATE_CODE PR WITH(NOLOCK), PRODUCT P WITH(NOLOCK),ORDER_DETAIL OD WITH(NOLOCK)
	 WHERE RR.RATE_STRUCTURE = PR.RATE_STRUCTURE AND P.PRODUCT_ID = PR.PRODUCT_ID 
	 AND RR.ORG_ID = P.ORG_ID AND RR.ORG_UNIT_ID = P.ORG_UNIT_ID 
	 AND PR.PRODUCT_ID = OD.PRODUCT_ID
	 AND OD.ORDER_NO = #USR_ORDER_NO# 
	 AND OD.ORDER_LINE_NO = #USR_ORDER_LINE_NO#
	 ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for ChildCareRateStructureLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for ChildCareRateStructureLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"ChildCareRateStructureLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Identical SQL to SchoolGradeLookup: active school-grade codes stored under subsystem MTG.
	''' Only the configuration key differs.
	''' </summary>
	Public Overridable Function ChildCareSchoolGradeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing ChildCareSchoolGradeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT CODE, DESCR FROM APP_CODE WITH (NOLOCK) WHERE SUBSYSTEM ='MTG' AND TYPE ='USR_SCHOOLGRADE' AND ACTIVE_FLAG='Y' ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for ChildCareSchoolGradeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for ChildCareSchoolGradeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"ChildCareSchoolGradeLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active session-type codes under subsystem USR, sorted by description and then by code.
	''' </summary>
	Public Overridable Function ChildCareSessionTypeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing ChildCareSessionTypeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT CODE, DESCR FROM APP_CODE WITH (NOLOCK) WHERE SUBSYSTEM ='USR' AND TYPE ='USR_SESSION_TYPE' AND ACTIVE_FLAG='Y' ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for ChildCareSessionTypeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for ChildCareSessionTypeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"ChildCareSessionTypeLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active users with a user name who are members of the org unit given by #ORG_ID# and
	''' #ORG_UNIT_ID#. DISTINCT turns several membership rows for the same user into one entry.
	''' </summary>
	Public Overridable Function DRATATIXSecUserLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing DRATATIXSecUserLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT DISTINCT PU.USER_ID CODE,PU.USER_NAME DESCR FROM PSM_USER PU INNER JOIN PSM_ORGUNIT_MEMBER POM ON PU.USER_ID = POM.USER_ID WHERE PU.ACTIVE_FLAG = 'Y' AND POM.ORG_ID = '#ORG_ID#' AND POM.ORG_UNIT_ID = '#ORG_UNIT_ID#' 
	AND (PU.USR_BRANCH = '#USR_BRANCH#' OR PU.USR_BRANCH = PU.USR_BRANCH) AND PU.USER_NAME IS NOT NULL ORDER BY PU.USER_ID"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for DRATATIXSecUserLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for DRATATIXSecUserLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"DRATATIXSecUserLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Column names of the table or view named by #TABLE_NAME#, read from
	''' INFORMATION_SCHEMA.COLUMNS, with the name used as both code and description.
	''' </summary>
	Public Overridable Function ColumnListLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing ColumnListLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' There is no ORDER BY, so the column order depends on the database.
		Dim query As String = "SELECT COLUMN_NAME CODE, COLUMN_NAME DESCR FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = '#TABLE_NAME#'"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for ColumnListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for ColumnListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"ColumnListLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Fixed-table variant of ColumnListLookup. It always lists the columns of
	''' CUS_ADDRESS_ALIAS_VW, and no token can change that.
	''' </summary>
	Public Overridable Function ColumnNameListLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing ColumnNameListLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT COLUMN_NAME CODE, COLUMN_NAME DESCR FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'CUS_ADDRESS_ALIAS_VW'"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for ColumnNameListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for ColumnNameListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"ColumnNameListLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active codes for one subsystem and type, narrowed by a substring match on OPTION_1.
	''' </summary>
	Public Overridable Function ConstituentRoleCodeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing ConstituentRoleCodeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT CODE, DESCR FROM APP_CODE WHERE SUBSYSTEM='#SUBSYSTEM#' AND TYPE = '#TYPE#' AND ACTIVE_FLAG = 'Y' AND OPTION_1 LIKE '%#OPTION_1#%' ORDER BY DISPLAY_ORDER"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for ConstituentRoleCodeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for ConstituentRoleCodeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"ConstituentRoleCodeLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Currencies actually used by the detail rows of one batch and receipt type.
	''' </summary>
	Public Overridable Function CurrencyCodeBatchDetailLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing CurrencyCodeBatchDetailLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' DISTINCT reduces many detail rows in the same currency to one entry. For example, five
		' detail lines in two currencies give two entries.
		Dim query As String = "SELECT DISTINCT AC.CURRENCY_CODE CODE, AC.DESCR DESCR FROM FAR_BATCH_DETAIL BD INNER JOIN APP_CURRENCY AC ON AC.CURRENCY_CODE = BD.CURRENCY_CODE WHERE BD.ORG_ID = '#ORG_ID#' AND BD.ORG_UNIT_ID = '#ORG_UNIT_ID#' AND BD.BATCH = '#BATCH#' AND BD.RECEIPT_TYPE_CODE = '#RECEIPT_TYPE_CODE#' ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for CurrencyCodeBatchDetailLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for CurrencyCodeBatchDetailLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"CurrencyCodeBatchDetailLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Every currency in APP_CURRENCY, with no active test and no organization filter, sorted by
	''' description.
	''' </summary>
	Public Overridable Function CurrencyCodeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing CurrencyCodeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT CURRENCY_CODE CODE,DESCR FROM APP_CURRENCY ORDER BY DESCR"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for CurrencyCodeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for CurrencyCodeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"CurrencyCodeLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	Public Overridable Function CustomerClassCodeCompanyAndIndividualLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing CustomerClassCodeCompanyAndIndividualLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' The Company and Indv variants below each keep one of these two letters.
		' CustomerClassCodeLookup takes the letter from #RECORD_TYPE# instead.
		Dim query As String = "SELECT CODE, DESCR FROM APP_CODE WHERE SUBSYSTEM='CUS' AND TYPE = 'CUSTOMER_CLASS' AND ACTIVE_FLAG = 'Y' AND (OPTION_1 LIKE '%I%' OR OPTION_1 LIKE '%C%') ORDER BY DISPLAY_ORDER"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for CustomerClassCodeCompanyAndIndividualLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for CustomerClassCodeCompanyAndIndividualLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"CustomerClassCodeCompanyAndIndividualLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Same as the combined lookup, but only classes whose OPTION_1 contains C.
	''' </summary>
	Public Overridable Function CustomerClassCodeCompanyLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing CustomerClassCodeCompanyLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT CODE, DESCR FROM APP_CODE WHERE SUBSYSTEM='CUS' AND TYPE = 'CUSTOMER_CLASS' AND ACTIVE_FLAG = 'Y' AND OPTION_1 LIKE '%C%' ORDER BY DISPLAY_ORDER"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for CustomerClassCodeCompanyLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for CustomerClassCodeCompanyLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"CustomerClassCodeCompanyLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Same as the combined lookup, but only classes whose OPTION_1 contains I.
	''' </summary>
	Public Overridable Function CustomerClassCodeIndvLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing CustomerClassCodeIndvLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT CODE, DESCR FROM APP_CODE WHERE SUBSYSTEM='CUS' AND TYPE = 'CUSTOMER_CLASS' AND ACTIVE_FLAG = 'Y' AND OPTION_1 LIKE '%I%' ORDER BY DISPLAY_ORDER"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for CustomerClassCodeIndvLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for CustomerClassCodeIndvLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"CustomerClassCodeIndvLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Customer classes whose OPTION_1 contains the #RECORD_TYPE# value.
	''' </summary>
	Public Overridable Function CustomerClassCodeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing CustomerClassCodeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT CODE, DESCR FROM APP_CODE WHERE SUBSYSTEM='CUS' AND TYPE = 'CUSTOMER_CLASS' AND ACTIVE_FLAG = 'Y' AND OPTION_1 LIKE '%#RECORD_TYPE#%' ORDER BY DISPLAY_ORDER"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for CustomerClassCodeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for CustomerClassCodeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"CustomerClassCodeLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active relationship codes for one #RELATIONSHIP_TYPE#.
	''' </summary>
	Public Overridable Function CustomerRelationshipCodeListLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing CustomerRelationshipCodeListLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' DISTINCT applies to the code and description pair, so a code stored with two different
		' descriptions still appears twice.
		Dim query As String = "SELECT DISTINCT RELATIONSHIP_CODE CODE, RELATIONSHIP_CODE_DESCR DESCR FROM CUS_RELATIONSHIP_CODE WHERE ACTIVE_FLAG='Y' AND RELATIONSHIP_TYPE = '#RELATIONSHIP_TYPE#' ORDER BY CODE, DESCR"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for CustomerRelationshipCodeListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for CustomerRelationshipCodeListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"CustomerRelationshipCodeListLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active relationship types whose FOR_RECORD_TYPE contains the #RECORD_TYPE# value as a
	''' substring, as in CustomerClassCodeLookup. Rows are ordered by display order, then type, then
	''' description.
	''' </summary>
	Public Overridable Function CustomerRelationshipTypeListLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing CustomerRelationshipTypeListLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT RELATIONSHIP_TYPE CODE, DESCR FROM CUS_RELATIONSHIP_TYPE WHERE ACTIVE_FLAG='Y' AND FOR_RECORD_TYPE LIKE '%#RECORD_TYPE#%' ORDER BY DISPLAY_ORDER,RELATIONSHIP_TYPE,DESCR"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for CustomerRelationshipTypeListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for CustomerRelationshipTypeListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"CustomerRelationshipTypeListLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Locations defined for one product, with the location text used as both code and description.
	''' </summary>
	Public Overridable Function ExhibitionLocationListLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing ExhibitionLocationListLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' #PRODUCT_ID# is outside quotes here, so it must become a numeric literal for the
		' statement to parse.
		Dim query As String = "SELECT LOCATION CODE, LOCATION DESCR FROM XBT_PRODUCT_LOCATION WHERE PRODUCT_ID = #PRODUCT_ID#"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for ExhibitionLocationListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for ExhibitionLocationListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"ExhibitionLocationListLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Room configuration codes that have a capacity row for one room of one facility.
	''' </summary>
	Public Overridable Function FacilityRoomConfigurationLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing FacilityRoomConfigurationLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' The inner join to APP_CODE keeps only codes of subsystem MTG and type
		' ROOM_CONFIGURATION, so a capacity row whose configuration code is not defined there is
		' dropped. #FACILITY_SUB_CUST# sits outside quotes, while the other two tokens are quoted.
		Dim query As String = "SELECT APP_CODE.CODE, APP_CODE.DESCR FROM MTG_ROOM_CAPACITY  INNER JOIN APP_CODE ON MTG_ROOM_CAPACITY.CONFIGURATION_CODE = APP_CODE.CODE AND APP_CODE.SUBSYSTEM = 'MTG' AND APP_CODE.TYPE = 'ROOM_CONFIGURATION' WHERE MTG_ROOM_CAPACITY.FACILITY_MAST_CUST = '#FACILITY_MAST_CUST#' AND MTG_ROOM_CAPACITY.FACILITY_SUB_CUST = #FACILITY_SUB_CUST# AND MTG_ROOM_CAPACITY.FACILITY_ROOM_ID = '#FACILITY_ROOM_ID#' ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for FacilityRoomConfigurationLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for FacilityRoomConfigurationLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"FacilityRoomConfigurationLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Rooms of one facility, identified by the quoted master id and the unquoted sub id, sorted by
	''' description and then by room id.
	''' </summary>
	Public Overridable Function FacilityRoomLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing FacilityRoomLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT FACILITY_ROOM_ID AS CODE, DESCRIPTION AS DESCR FROM  MTG_FACILITY_ROOM WHERE FACILITY_MAST_CUST = '#FACILITY_MAST_CUST#' AND FACILITY_SUB_CUST = #FACILITY_SUB_CUST# ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for FacilityRoomLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for FacilityRoomLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"FacilityRoomLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' General-ledger companies of one organization. FglCompanyOrgUnitLookup adds an org unit
	''' condition.
	''' </summary>
	Public Overridable Function FglCompanyLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing FglCompanyLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT COMPANY_NUMBER CODE, COMPANY_NAME DESCR FROM FGL_COMPANY WHERE ORG_ID = '#ORG_ID#' ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for FglCompanyLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for FglCompanyLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"FglCompanyLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Companies of one organization and org unit, sorted by name and then by number.
	''' </summary>
	Public Overridable Function FglCompanyOrgUnitLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing FglCompanyOrgUnitLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT COMPANY_NUMBER CODE, COMPANY_NAME DESCR FROM FGL_COMPANY WHERE ORG_ID = '#ORG_ID#' AND ORG_UNIT_ID = '#ORG_UNIT_ID#' ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for FglCompanyOrgUnitLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for FglCompanyOrgUnitLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"FglCompanyOrgUnitLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' All active accounts of one company number, with no ordering. AccountNumberLookup reads the
	''' same table but returns at most a single account.
	''' </summary>
	Public Overridable Function FglDebitAccountLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing FglDebitAccountLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT ACCOUNT AS CODE, DESCRIPTION AS DESCR FROM FGL_ACCOUNT_MASTER WHERE ACTIVE_FLAG = 'Y' AND COMPANY_NUMBER = '#COMPANY_NUMBER#'"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for FglDebitAccountLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for FglDebitAccountLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"FglDebitAccountLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Same SQL as CampaignListLookup: active campaigns of one org unit.
	''' </summary>
	Public Overridable Function FundCampaignLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing FundCampaignLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT CAMPAIGN CODE,DESCRIPTION DESCR FROM FND_CAMPAIGN WHERE ACTIVE_FLAG='Y' AND ORG_ID = '#ORG_ID#' AND ORG_UNIT_ID = '#ORG_UNIT_ID#' ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for FundCampaignLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for FundCampaignLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"FundCampaignLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active funds for one organization and org unit, sorted by description and then by code.
	''' </summary>
	Public Overridable Function FundListLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing FundListLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT FUND CODE,DESCRIPTION DESCR FROM FND_FUND WHERE ACTIVE_FLAG = 'Y' AND ORG_ID = '#ORG_ID#' AND ORG_UNIT_ID = '#ORG_UNIT_ID#' ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for FundListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for FundListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"FundListLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Recognition level codes for one recognition structure and customer type in an org unit.
	''' </summary>
	Public Overridable Function FundRecognitionLevelLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing FundRecognitionLevelLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' The level code doubles as the description, and DISTINCT lists each level code once even
		' if several rows carry it. No ORDER BY is given.
		Dim query As String = "SELECT DISTINCT RECOGNITION_LEVEL_CODE CODE, RECOGNITION_LEVEL_CODE DESCR FROM FND_RECOGNITION_LEVEL WHERE ORG_ID = '#ORG_ID#' AND ORG_UNIT_ID = '#ORG_UNIT_ID#' AND RECOGNITION_STRUCTURE = '#RECOGNITION_STRUCTURE#' AND CUSTOMER_TYPE_CODE = '#CUSTOMER_TYPE_CODE#'"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for FundRecognitionLevelLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for FundRecognitionLevelLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"FundRecognitionLevelLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Recognition structures of one org unit, sorted by description and then by code.
	''' </summary>
	Public Overridable Function FundRecognitionStructureLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing FundRecognitionStructureLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT RECOGNITION_STRUCTURE CODE, DESCRIPTION DESCR FROM FND_RECOGNITION_STRUCTURE WHERE ORG_ID = '#ORG_ID#' AND ORG_UNIT_ID = '#ORG_UNIT_ID#' ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for FundRecognitionStructureLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for FundRecognitionStructureLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"FundRecognitionStructureLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active warehouses flagged for point of sale in one org unit. The (NOLOCK) hint reads without
	''' taking shared locks.
	''' </summary>
	Public Overridable Function InventoryPOSWarehouse(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing InventoryPOSWarehouse(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT WAREHOUSE_ID CODE, WAREHOUSE_NAME DESCR FROM PRODUCT_WAREHOUSE (NOLOCK) WHERE ACTIVE_FLAG = 'Y' AND POS_FLAG = 'Y'  AND ORG_ID = '#ORG_ID#' AND ORG_UNIT_ID = '#ORG_UNIT_ID#'  ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for InventoryPOSWarehouse")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for InventoryPOSWarehouse")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"InventoryPOSWarehouse",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Languages queried from APP_LANGUAGE instead of read from CachedApplicationLanguage, limited
	''' to ACTIVE_FLAG Y and sorted by description.
	''' </summary>
	Public Overridable Function LanguageListLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing LanguageListLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT LANGUAGE CODE, LANGUAGE_NAME DESCR FROM APP_LANGUAGE WHERE ACTIVE_FLAG = 'Y' ORDER BY DESCR"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for LanguageListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for LanguageListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"LanguageListLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' A fixed set of five CUS applications from SEC_APPLICATION.
	''' </summary>
	Public Overridable Function MatchFunctionLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing MatchFunctionLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' Upper on APPLICATION makes the IN test ignore the stored case, so a stored value of
		' cus001i still matches CUS001I.
		Dim query As String = "SELECT APPLICATION CODE, APPLICATION_DESCR DESCR FROM SEC_APPLICATION WHERE SUBSYSTEM = 'CUS'  And  Upper(APPLICATION) In ('CUS001I','CUS001C','CUS001T','CUS001S','CUS590') ORDER BY DESCR"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for MatchFunctionLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for MatchFunctionLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"MatchFunctionLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active member groups of one org unit, sorted by description and then by code.
	''' </summary>
	Public Overridable Function MemberGroupLookUp(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing MemberGroupLookUp(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT MEMBER_GROUP CODE, DESCR DESCR FROM MBR_GROUP WHERE ORG_ID = '#ORG_ID#' AND ORG_UNIT_ID = '#ORG_UNIT_ID#' AND ACTIVE_FLAG = 'Y' ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for MemberGroupLookUp")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for MemberGroupLookUp")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"MemberGroupLookUp",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active rate codes of subsystem MTG, with no ordering.
	''' </summary>
	Public Overridable Function MTGRateCodeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing MTGRateCodeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT CODE, DESCR FROM APP_CODE WITH (NOLOCK) WHERE SUBSYSTEM ='MTG' AND TYPE ='RATE' AND ACTIVE_FLAG='Y'"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for MTGRateCodeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for MTGRateCodeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"MTGRateCodeLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Rate structures a product can be ordered under, optionally limited to prices still valid on
	''' an order date. Results are ordered by SORT_ORDER, then structure, then description.
	''' </summary>
	Public Overridable Function OrderDetailRateStructureLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing OrderDetailRateStructureLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' #ORDER_DATE# sits inside quotes, so ISNULL never sees NULL; the IF really tests whether
		' the token text is empty. If it is empty, the query returns every structure with pricing
		' for the product plus every structure of a zero-price product. Otherwise priced
		' structures also need a PRICE_END_DATE that is null or on or after the date. UNION
		' removes a structure that qualifies in both arms.
		Dim query As String = "IF (ISNULL('#ORDER_DATE#','')='')
	BEGIN
	SELECT RATE_STRUCTURE,DESCR FROM 
	(
	 SELECT RR.RATE_STRUCTURE, RR.DESCR, RR.SORT_ORDER
	  FROM RATE_STRUCTURE RR (NOLOCK)
	  INNER JOIN PRODUCT (NOLOCK) P ON RR.ORG_ID =P.ORG_ID AND RR.ORG_UNIT_ID =P.ORG_UNIT_ID
	  INNER JOIN PRODUCT_RATE_CODE PRC (NOLOCK) ON RR.RATE_STRUCTURE= PRC.RATE_STRUCTURE AND P.PRODUCT_ID=PRC.PRODUCT_ID
	  INNER JOIN PRODUCT_PRICING  PP (NOLOCK) ON PRC.RATE_STRUCTURE=PP.RATE_STRUCTURE AND PRC.PRODUCT_ID=PP.PRODUCT_ID 
	  WHERE P.PRODUCT_ID =#PRODUCT_ID# 
	 UNION 
	 SELECT RR.RATE_STRUCTURE, RR.DESCR, RR.SORT_ORDER
	  FROM RATE_STRUCTURE RR (NOLOCK)
	  INNER JOIN PRODUCT (NOLOCK) P ON RR.ORG_ID =P.ORG_ID AND RR.ORG_UNIT_ID =P.ORG_UNIT_ID
	  INNER JOIN PRODUCT_RATE_CODE PRC (NOLOCK) ON RR.RATE_STRUCTURE= PRC.RATE_STRUCTURE AND P.PRODUCT_ID=PRC.PRODUCT_ID
	  WHERE P.ZEROPRICE_FLAG='Y' AND P.PRODUCT_ID =#PRODUCT_ID# 
	) T ORDER BY SORT_ORDER,RATE_STRUCTURE,DESCR
	END
	ELSE
	BEGIN
	 SELECT RATE_STRUCTURE,DESCR FROM 
	 (
	  SELECT RR.RATE_STRUCTURE, RR.DESCR, RR.SORT_ORDER
	   FROM RATE_STRUCTURE RR (NOLOCK)
	   INNER JOIN PRODUCT (NOLOCK) P ON RR.ORG_ID =P.ORG_ID AND RR.ORG_UNIT_ID =P.ORG_UNIT_ID
	   INNER JOIN PRODUCT_RATE_CODE PRC (NOLOCK) ON RR.RATE_STRUCTURE= PRC.RATE_STRUCTURE AND P.PRODUCT_ID=PRC.PRODUCT_ID
	   INNER JOIN PRODUCT_PRICING  PP (NOLOCK) ON PRC.RATE_STRUCTURE=PP.RATE_STRUCTURE AND PRC.PRODUCT_ID=PP.PRODUCT_ID 
	   WHERE P.PRODUCT_ID =#PRODUCT_ID#  AND (PRICE_END_DATE IS NULL OR PRICE_END_DATE >='#ORDER_DATE#')
	  UNION 
	  SELECT RR.RATE_STRUCTURE, RR.DESCR, RR.SORT_ORDER
	   FROM RATE_STRUCTURE RR (NOLOCK)
	   INNER JOIN PRODUCT (NOLOCK) P ON RR.ORG_ID =P.ORG_ID AND RR.ORG_UNIT_ID =P.ORG_UNIT_ID
	   INNER JOIN PRODUCT_RATE_CODE PRC (NOLOCK) ON RR.RATE_STRUCTURE= PRC.RATE_STRUCTURE AND P.PRODUCT_ID=PRC.PRODUCT_ID
	   WHERE P.ZEROPRICE_FLAG='Y' AND P.PRODUCT_ID =#PRODUCT_ID# 
	 ) T ORDER BY SORT_ORDER, RATE_STRUCTURE,DESCR
	END"

		' The SQL contains its own branching, so no C#-side date handling is needed; the token
		' alone switches between the two statements.
		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for OrderDetailRateStructureLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for OrderDetailRateStructureLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"OrderDetailRateStructureLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Rate codes within one rate structure of a product. Each rate code must also exist as an
	''' active APP_CODE of type RATE in the product's subsystem.
	''' </summary>
	Public Overridable Function OrderRateCodeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing OrderRateCodeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' Uses the same empty-date switch as OrderDetailRateStructureLookup. The first UNION arm
		' requires a PRODUCT_PRICING row, and an unexpired one when a date is given; the second
		' arm admits the rate codes of zero-price products. For example, with a date given, a rate
		' code whose only price ended earlier appears only if the product's ZEROPRICE_FLAG is Y.
		Dim query As String = "IF (ISNULL('#ORDER_DATE#','')='')
	BEGIN
	 SELECT RATE_CODE CODE, DESCR DESCR FROM (
	 SELECT PR.RATE_CODE, PR.DESCR, PR.SORT_ORDER FROM PRODUCT_RATE_CODE PR 
	 INNER JOIN PRODUCT P ON P.PRODUCT_ID = PR.PRODUCT_ID 
	 INNER JOIN APP_CODE AC ON AC.SUBSYSTEM = P.SUBSYSTEM 
	 INNER JOIN PRODUCT_PRICING PP ON PR.PRODUCT_ID = PP.PRODUCT_ID AND PR.RATE_STRUCTURE = PP.RATE_STRUCTURE 
	 AND PR.RATE_CODE = PP.RATE_CODE AND AC.CODE = PR.RATE_CODE AND AC.TYPE = 'RATE' AND AC.ACTIVE_FLAG ='Y' 
	 AND PR.PRODUCT_ID = #PRODUCT_ID#  AND PR.RATE_STRUCTURE = '#RATE_STRUCTURE#' 
	 UNION 
	 SELECT PR.RATE_CODE, PR.DESCR, PR.SORT_ORDER FROM PRODUCT_RATE_CODE PR 
	 INNER JOIN PRODUCT P ON P.PRODUCT_ID = PR.PRODUCT_ID 
	 INNER JOIN APP_CODE AC ON AC.SUBSYSTEM = P.SUBSYSTEM 
	 INNER JOIN PRODUCT_RATE_CODE PP ON PR.PRODUCT_ID = PP.PRODUCT_ID AND PR.RATE_STRUCTURE = PP.RATE_STRUCTURE AND PR.RATE_CODE = PP.RATE_CODE 
	 WHERE AC.CODE = PR.RATE_CODE AND AC.TYPE = 'RATE' AND AC.ACTIVE_FLAG ='Y' AND P.ZEROPRICE_FLAG = 'Y' 
	 AND PR.PRODUCT_ID = #PRODUCT_ID#  AND PR.RATE_STRUCTURE = '#RATE_STRUCTURE#') RATECODE ORDER BY SORT_ORDER, DESCR, CODE
	END
	ELSE
	BEGIN
	 SELECT RATE_CODE CODE, DESCR DESCR FROM (
	 SELECT PR.RATE_CODE, PR.DESCR, PR.SORT_ORDER FROM PRODUCT_RATE_CODE PR 
	 INNER JOIN PRODUCT P ON P.PRODUCT_ID = PR.PRODUCT_ID 
	 INNER JOIN APP_CODE AC ON AC.SUBSYSTEM = P.SUBSYSTEM 
	 INNER JOIN PRODUCT_PRICING PP ON PR.PRODUCT_ID = PP.PRODUCT_ID AND PR.RATE_STRUCTURE = PP.RATE_STRUCTURE 
	 AND PR.RATE_CODE = PP.RATE_CODE AND AC.CODE = PR.RATE_CODE AND AC.TYPE = 'RATE' AND AC.ACTIVE_FLAG ='Y' 
	 AND PR.PRODUCT_ID = #PRODUCT_ID#  AND PR.RATE_STRUCTURE = '#RATE_STRUCTURE#' AND (PRICE_END_DATE IS NULL OR PRICE_END_DATE >='#ORDER_DATE#')
	 UNION 
	 SELECT PR.RATE_CODE, PR.DESCR, PR.SORT_ORDER FROM PRODUCT_RATE_CODE PR 
	 INNER JOIN PRODUCT P ON P.PRODUCT_ID = PR.PRODUCT_ID 
	 INNER JOIN APP_CODE AC ON AC.SUBSYSTEM = P.SUBSYSTEM 
	 INNER JOIN PRODUCT_RATE_CODE PP ON PR.PRODUCT_ID = PP.PRODUCT_ID AND PR.RATE_STRUCTURE = PP.RATE_STRUCTURE AND PR.RATE_CODE = PP.RATE_CODE 
	 WHERE AC.CODE = PR.RATE_CODE AND AC.TYPE = 'RATE' AND AC.ACTIVE_FLAG ='Y' AND P.ZEROPRICE_FLAG = 'Y' 
	 AND PR.PRODUCT_ID = #PRODUCT_ID#  AND PR.RATE_STRUCTURE = '#RATE_STRUCTURE#') RATECODE ORDER BY SORT_ORDER, DESCR, CODE
	END"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for OrderRateCodeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for OrderRateCodeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"OrderRateCodeLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Public setup codes matching org, org unit, application, parent application and an exact
	''' #SETUP_CODE#.
	''' </summary>
	Public Overridable Function ParentSetupCodeListLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing ParentSetupCodeListLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' Because SETUP_CODE is fixed by a token, the list holds only the rows for that one setup
		' code.
		Dim query As String = "SELECT SETUP_CODE CODE,[DESCRIPTION] DESCR FROM TRS_USER_SETUP WHERE ORG_ID = '#ORG_ID#' AND ORG_UNIT_ID = '#ORG_UNIT_ID#' AND PUBLIC_FLAG = 'Y' AND [APPLICATION] = '#APPLICATION#' AND
	PARENT_APPLICATION = '#PARENT_APPLICATION#' AND SETUP_CODE = '#SETUP_CODE#'"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for ParentSetupCodeListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for ParentSetupCodeListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"ParentSetupCodeListLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Committee position codes, restricted to a committee's own structure when the customer
	''' enforces one.
	''' </summary>
	Public Overridable Function PositionCodeListLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing PositionCodeListLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' If the customer in #MASTER_CUSTOMER_ID# and #SUB_CUSTOMER_ID# has
		' ENFORCE_COM_STRUCT_FLAG Y, only active COM POSITION codes in that committee's structure
		' detail are returned, taken from a structure whose BEGIN_DATE is on or before
		' #BEGIN_DATE# and whose END_DATE is null or on or after it. Otherwise every active COM
		' POSITION code is returned. Both branches order by DISPLAY_ORDER.
		Dim query As String = "IF EXISTS(SELECT 1 FROM CUSTOMER WHERE MASTER_CUSTOMER_ID = '#MASTER_CUSTOMER_ID#' AND SUB_CUSTOMER_ID = #SUB_CUSTOMER_ID# AND ENFORCE_COM_STRUCT_FLAG = 'Y') BEGIN SELECT AC.CODE,AC.DESCR FROM APP_CODE AC, COM_COMMITTEE_STRUCT_MAST MAST,COM_COMMITTEE_STRUCT_DTL DTL WHERE MAST.COMMITTEE_MAST_CUST = DTL.COMMITTEE_MAST_CUST AND MAST.COMMITTEE_MAST_CUST = '#MASTER_CUSTOMER_ID#' AND MAST.COMMITTEE_SUB_CUST= #SUB_CUSTOMER_ID# AND MAST.COMMITTEE_SUB_CUST=DTL.COMMITTEE_SUB_CUST AND MAST.BEGIN_DATE = DTL.BEGIN_DATE AND AC.CODE = DTL.POSITION_CODE AND AC.TYPE = 'POSITION' AND AC.SUBSYSTEM = 'COM' AND AC.ACTIVE_FLAG = 'Y' AND MAST.BEGIN_DATE <= '#BEGIN_DATE#' AND (MAST.END_DATE >= '#BEGIN_DATE#' Or MAST.END_DATE Is Null) ORDER BY AC.DISPLAY_ORDER, AC.CODE END ELSE BEGIN SELECT CODE,DESCR FROM APP_CODE WHERE TYPE = 'POSITION' AND SUBSYSTEM = 'COM' AND ACTIVE_FLAG = 'Y' ORDER BY DISPLAY_ORDER END"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for PositionCodeListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for PositionCodeListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"PositionCodeListLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Certifications of the org unit except the one in #CERTIFICATION_CODE#, so the current
	''' certification never appears in its own list. Rows are sorted by description and then by
	''' code.
	''' </summary>
	Public Overridable Function PreviousCertification(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing PreviousCertification(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT CERTIFICATION_CODE CODE,DESCRIPTION DESCR FROM CRT_CERTIFICATION WHERE CERTIFICATION_CODE <> '#CERTIFICATION_CODE#'  AND ORG_ID = '#ORG_ID#' AND ORG_UNIT_ID = '#ORG_UNIT_ID#' ORDER BY DESCRIPTION ,CERTIFICATION_CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for PreviousCertification")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for PreviousCertification")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"PreviousCertification",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Rate structures linked to one product through PRODUCT_RATE_CODE and belonging to the
	''' product's org and org unit. Unlike OrderDetailRateStructureLookup, no pricing row or date is
	''' required.
	''' </summary>
	Public Overridable Function PricingRateStructureLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing PricingRateStructureLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT RR.RATE_STRUCTURE CODE, RR.DESCR DESCR FROM RATE_STRUCTURE RR, PRODUCT_RATE_CODE PR, PRODUCT P WHERE RR.RATE_STRUCTURE = PR.RATE_STRUCTURE AND P.PRODUCT_ID = PR.PRODUCT_ID AND RR.ORG_ID = P.ORG_ID AND RR.ORG_UNIT_ID = P.ORG_UNIT_ID AND PR.PRODUCT_ID = #PRODUCT_ID# ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for PricingRateStructureLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for PricingRateStructureLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"PricingRateStructureLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Warehouses that hold inventory detail for one product in one org unit. DISTINCT leaves one
	''' entry per warehouse id and name pair.
	''' </summary>
	Public Overridable Function ProductWarehouseForOrderLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing ProductWarehouseForOrderLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT DISTINCT PW.WAREHOUSE_ID CODE ,PW.WAREHOUSE_NAME [DESCRIPTION] FROM PRODUCT_WAREHOUSE PW INNER JOIN INV_PRODUCT_DETAIL IPD ON PW.WAREHOUSE_ID=IPD.WAREHOUSE_ID WHERE  IPD.ORG_ID='#ORG_ID#' AND IPD.ORG_UNIT_ID='#ORG_UNIT_ID#' AND IPD.PRODUCT_ID='#PRODUCT_ID#'"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for ProductWarehouseForOrderLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for ProductWarehouseForOrderLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"ProductWarehouseForOrderLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active users with a user name who have at least one org unit membership anywhere. The join
	''' only requires that a membership exists, and DISTINCT removes the repeats it produces for
	''' users in several units.
	''' </summary>
	Public Overridable Function PSMUserLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing PSMUserLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT DISTINCT PU.USER_ID CODE,PU.USER_NAME DESCR FROM PSM_USER PU INNER JOIN PSM_ORGUNIT_MEMBER POM
	 ON PU.USER_ID = POM.USER_ID WHERE PU.ACTIVE_FLAG = 'Y'  AND PU.USER_NAME IS NOT NULL 
	ORDER BY PU.USER_ID"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for PSMUserLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for PSMUserLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"PSMUserLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' All purchasing groups, with no active or organization filter. DISTINCT removes repeated
	''' group and description pairs.
	''' </summary>
	Public Overridable Function PurchasingGroupLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing PurchasingGroupLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT DISTINCT PURCHASING_GROUP AS CODE, DESCRIPTION AS [DESC]  FROM ORD_PURCHASING_GROUP"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for PurchasingGroupLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for PurchasingGroupLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"PurchasingGroupLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Rate structures of one product, preceded by a synthetic ALL row.
	''' </summary>
	Public Overridable Function QuestionnaireRateStructureListLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing QuestionnaireRateStructureListLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' UNION ALL means the ALL row is always returned, even for a product with no rate
		' structures, and duplicate rows among the real structures are kept.
		Dim query As String = "SELECT 'ALL' RATE_STRUCTURE,'FOR ALL RATE STRUCTURE' DESCR UNION ALL SELECT RR.RATE_STRUCTURE, RR.DESCR FROM RATE_STRUCTURE RR (NOLOCK), PRODUCT_RATE_CODE PR (NOLOCK), PRODUCT P (NOLOCK) WHERE RR.RATE_STRUCTURE = PR.RATE_STRUCTURE AND P.PRODUCT_ID = PR.PRODUCT_ID AND RR.ORG_ID = P.ORG_ID AND RR.ORG_UNIT_ID = P.ORG_UNIT_ID AND PR.PRODUCT_ID = #PRODUCT_ID#"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for QuestionnaireRateStructureListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for QuestionnaireRateStructureListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"QuestionnaireRateStructureListLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Every rate structure of the org unit, ordered by SORT_ORDER first, so the configured
	''' sequence comes before alphabetical order.
	''' </summary>
	Public Overridable Function RateStructureListLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing RateStructureListLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT RATE_STRUCTURE CODE, DESCR DESCR FROM RATE_STRUCTURE WHERE ORG_ID = '#ORG_ID#' AND ORG_UNIT_ID = '#ORG_UNIT_ID#' ORDER BY SORT_ORDER, DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for RateStructureListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for RateStructureListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"RateStructureListLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' All receipt types of the org unit, whatever their ACTIVE_FLAG. ReceiptTypeCreditCardLookup
	''' narrows the same table to active credit-card types.
	''' </summary>
	Public Overridable Function ReceiptCodeListLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing ReceiptCodeListLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT RECEIPT_TYPE_CODE CODE,DESCR  FROM FAR_RECEIPT_TYPE WHERE ORG_ID = '#ORG_ID#' AND ORG_UNIT_ID = '#ORG_UNIT_ID#' ORDER BY DISPLAY_ORDER, DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for ReceiptCodeListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for ReceiptCodeListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"ReceiptCodeListLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Receipt types used in one batch.
	''' </summary>
	Public Overridable Function ReceiptTypeBatchDetailLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing ReceiptTypeBatchDetailLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' The join matches org, org unit and type code, so a batch row whose type is not defined
		' in FAR_RECEIPT_TYPE for that unit adds nothing. DISTINCT gives one entry per type.
		Dim query As String = "SELECT DISTINCT RT.RECEIPT_TYPE_CODE CODE, RT.DESCR DESCR FROM FAR_BATCH_DETAIL BD INNER JOIN FAR_RECEIPT_TYPE RT ON RT.ORG_ID = BD.ORG_ID AND RT.ORG_UNIT_ID = BD.ORG_UNIT_ID AND RT.RECEIPT_TYPE_CODE = BD.RECEIPT_TYPE_CODE WHERE BD.ORG_ID = '#ORG_ID#' AND BD.ORG_UNIT_ID = '#ORG_UNIT_ID#' AND BD.BATCH = '#BATCH#' ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for ReceiptTypeBatchDetailLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for ReceiptTypeBatchDetailLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"ReceiptTypeBatchDetailLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active receipt types with CREDIT_CARD_RECEIPT_FLAG Y in one org unit, in display order, then
	''' by description and code.
	''' </summary>
	Public Overridable Function ReceiptTypeCreditCardLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing ReceiptTypeCreditCardLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT RECEIPT_TYPE_CODE CODE,DESCR  FROM FAR_RECEIPT_TYPE WHERE ORG_ID = '#ORG_ID#' AND ORG_UNIT_ID = '#ORG_UNIT_ID#' AND CREDIT_CARD_RECEIPT_FLAG = 'Y' AND ACTIVE_FLAG = 'Y' ORDER BY DISPLAY_ORDER, DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for ReceiptTypeCreditCardLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for ReceiptTypeCreditCardLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"ReceiptTypeCreditCardLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' The reciprocal side of one relationship. For a given type and code, the query returns every
	''' active RECIPROCAL_CODE row, so more than one reciprocal can be offered.
	''' </summary>
	Public Overridable Function RelationshipReciprocalCodeListLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing RelationshipReciprocalCodeListLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT RECIPROCAL_CODE CODE, RECIPROCAL_CODE_DESCR DESCR FROM CUS_RELATIONSHIP_CODE WHERE ACTIVE_FLAG='Y' AND RELATIONSHIP_TYPE = '#RELATIONSHIP_TYPE#' AND RELATIONSHIP_CODE = '#RELATIONSHIP_CODE#' ORDER BY DISPLAY_ORDER"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for RelationshipReciprocalCodeListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for RelationshipReciprocalCodeListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"RelationshipReciprocalCodeListLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active report categories of subsystem TRS, with no ordering.
	''' </summary>
	Public Overridable Function ReportCategoryCodeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing ReportCategoryCodeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT CODE, DESCR FROM APP_CODE WITH(NOLOCK) WHERE TYPE='REPORT_CATEGORY' AND SUBSYSTEM='TRS' AND ACTIVE_FLAG='Y'"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for ReportCategoryCodeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for ReportCategoryCodeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"ReportCategoryCodeLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Applications registered in TRS_APPLICATION whose PSM_APPLICATION entry is of type
	''' BATCHPROCESS and whose SUBMIT_TYPE_CODE is not ONLINE.
	''' </summary>
	Public Overridable Function ReportingApplicationListLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing ReportingApplicationListLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' All filters sit in the ON clause; for an inner join that has the same effect as putting
		' them in WHERE.
		Dim query As String = "SELECT PA.[APPLICATION] CODE, PA.APPLICATION_DESCR DESCR FROM TRS_APPLICATION TA WITH (NOLOCK) 
	INNER JOIN PSM_APPLICATION PA WITH (NOLOCK) ON PA.APPLICATION = TA.APPLICATION AND PA.APPLICATION_TYPE_CODE='BATCHPROCESS'
	AND SUBMIT_TYPE_CODE <> 'ONLINE' ORDER BY PA.APPLICATION"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for ReportingApplicationListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for ReportingApplicationListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"ReportingApplicationListLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active printers, with the printer name used as the code.
	''' </summary>
	Public Overridable Function ReportingJobPrintersLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing ReportingJobPrintersLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT PRINTER_NAME AS CODE,PRINTER_NAME AS DESCRIPTION FROM TRS_PRINTER WHERE ACTIVE_FLAG='Y'"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for ReportingJobPrintersLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for ReportingJobPrintersLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"ReportingJobPrintersLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active job queues, with JOB_QUEUE as the code and JOB_QUEUE_NAME as the description.
	''' </summary>
	Public Overridable Function ReportingJobQueueListLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing ReportingJobQueueListLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT JOB_QUEUE AS CODE,JOB_QUEUE_NAME AS DESCRIPTION FROM TRS_JOB_QUEUE WHERE ACTIVE_FLAG='Y'"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for ReportingJobQueueListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for ReportingJobQueueListLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"ReportingJobQueueListLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Requirements of the org unit, optionally limited to one certification, always leaving out
	''' the current requirement.
	''' </summary>
	Public Overridable Function RequirementId(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing RequirementId(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' The CASE makes #CERTIFICATION_CODE# optional. When it is empty, CERTIFICATION_CODE is
		' compared with itself, so every requirement with a non-null code passes; when it is set,
		' only that certification's requirements pass. #REQUIREMENT_ID# is always excluded: while
		' editing requirement R, the list shows the others but never R.
		Dim query As String = " SELECT REQUIREMENT_ID CODE, [DESCRIPTION] DESCR FROM CRT_REQUIREMENT (NOLOCK) 
	 WHERE  CERTIFICATION_CODE = CASE WHEN ISNULL('#CERTIFICATION_CODE#','') = '' THEN CERTIFICATION_CODE ELSE '#CERTIFICATION_CODE#' END
	  AND REQUIREMENT_ID <> '#REQUIREMENT_ID#'   
	  AND ORG_ID = '#ORG_ID#'  AND ORG_UNIT_ID = '#ORG_UNIT_ID#' ORDER BY [DESCRIPTION],REQUIREMENT_ID"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for RequirementId")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for RequirementId")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"RequirementId",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active subsystems whose SALES_COMM_ENABLED_FLAG equals #SALES_COMM_ENABLED_FLAG#, ordered by
	''' code.
	''' </summary>
	Public Overridable Function SalesEnabledAppSubsystemLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing SalesEnabledAppSubsystemLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT SUBSYSTEM CODE, SUBSYSTEM_NAME DESCR FROM APP_SUBSYSTEM WHERE SALES_COMM_ENABLED_FLAG = '#SALES_COMM_ENABLED_FLAG#' AND ACTIVE_FLAG = 'Y' ORDER BY CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for SalesEnabledAppSubsystemLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for SalesEnabledAppSubsystemLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"SalesEnabledAppSubsystemLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active school-grade codes of subsystem MTG. ChildCareSchoolGradeLookup runs identical SQL
	''' under its own key.
	''' </summary>
	Public Overridable Function SchoolGradeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing SchoolGradeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT CODE, DESCR FROM APP_CODE WITH (NOLOCK) WHERE SUBSYSTEM ='MTG' AND TYPE ='USR_SCHOOLGRADE' AND ACTIVE_FLAG='Y' ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for SchoolGradeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for SchoolGradeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"SchoolGradeLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active security groups of one org unit, ordered by name only.
	''' </summary>
	Public Overridable Function SecUserGroupLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing SecUserGroupLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT GROUP_ID CODE,GROUP_NAME DESCR FROM PSM_GROUP WHERE ACTIVE_FLAG = 'Y' AND ORG_ID = '#ORG_ID#' AND ORG_UNIT_ID = '#ORG_UNIT_ID#' ORDER BY DESCR"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for SecUserGroupLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for SecUserGroupLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"SecUserGroupLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Its configuration key is SecUserLookup. SecUserLookupTEMP below is a separate entry point
	''' with its own key and branch-based SQL.
	''' </summary>
	Public Overridable Function SecUserLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing SecUserLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' Active users with a membership row in the given org unit. There is no USER_NAME IS NOT
		' NULL test here, unlike PSMUserLookup and DRATATIXSecUserLookup.
		Dim query As String = "SELECT PU.USER_ID CODE,PU.USER_NAME DESCR FROM PSM_USER PU INNER JOIN PSM_ORGUNIT_MEMBER POM ON PU.USER_ID = POM.USER_ID WHERE PU.ACTIVE_FLAG = 'Y' AND POM.ORG_ID = '#ORG_ID#' AND POM.ORG_UNIT_ID = '#ORG_UNIT_ID#' ORDER BY PU.USER_ID"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for SecUserLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for SecUserLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"SecUserLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Active users with a user name whose USR_BRANCH equals #USR_BRANCH#, across all org units.
	''' The membership join only requires at least one membership, and DISTINCT removes the repeats.
	''' </summary>
	Public Overridable Function SecUserLookupTEMP(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing SecUserLookupTEMP(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT DISTINCT PU.USER_ID CODE,PU.USER_NAME DESCR FROM PSM_USER PU INNER JOIN PSM_ORGUNIT_MEMBER POM
	 ON PU.USER_ID = POM.USER_ID WHERE PU.ACTIVE_FLAG = 'Y'  AND PU.USER_NAME IS NOT NULL 
	 AND USR_BRANCH = '#USR_BRANCH#' 
	ORDER BY PU.USER_ID"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for SecUserLookupTEMP")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for SecUserLookupTEMP")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"SecUserLookupTEMP",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' APP_CODE rows of subsystem SUB for the given #TYPE#, kept only when OPTION_1 is exactly ALL
	''' or AUDITAGENCYCODE. This is an equality test, not the substring match used by the
	''' customer-class lookups.
	''' </summary>
	Public Overridable Function SubQualificationSectionLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing SubQualificationSectionLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT CODE CODE, DESCR DESCR FROM APP_CODE WHERE SUBSYSTEM = 'SUB' AND type = '#TYPE#' AND ACTIVE_FLAG = 'Y' AND (OPTION_1 = 'ALL' OR OPTION_1 = 'AUDITAGENCYCODE') ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for SubQualificationSectionLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for SubQualificationSectionLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"SubQualificationSectionLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Adds an exact OPTION_2 match, from #OPTION_2#, to the conditions of
	''' SubQualificationSectionLookup.
	''' </summary>
	Public Overridable Function SubQualificationSectionOptionLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing SubQualificationSectionOptionLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT CODE CODE, DESCR DESCR FROM APP_CODE WHERE SUBSYSTEM = 'SUB' AND type = '#TYPE#' AND ACTIVE_FLAG = 'Y' AND (OPTION_1 = 'ALL' OR OPTION_1 = 'AUDITAGENCYCODE') AND OPTION_2 = '#OPTION_2#' ORDER BY DESCR, CODE"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for SubQualificationSectionOptionLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for SubQualificationSectionOptionLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"SubQualificationSectionOptionLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' CE credit types of subsystem TRN, optionally limited to those recorded for one program.
	''' </summary>
	Public Overridable Function TranscriptCECreditTypeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing TranscriptCECreditTypeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		' Comparing the quoted #PROGRAM_ID# with an empty literal makes the program optional. When
		' it is empty, every CE_CREDIT_TYPE code is listed; otherwise only codes recorded in
		' TRN_PROGRAM_CE for that program in the org unit. ACCESSPOINT_CODE is selected as a third
		' column, and ACTIVE_FLAG is not tested.
		Dim query As String = "SELECT CODE CODE, DESCR DESCR, ACCESSPOINT_CODE
	FROM APP_CODE
	WHERE TYPE = 'CE_CREDIT_TYPE'
	AND SUBSYSTEM = 'TRN'
	AND 
	(('#PROGRAM_ID#' = '')
	 OR 
	 (CODE IN 
	 (SELECT CE_CREDIT_TYPE_CODE FROM TRN_PROGRAM_CE
	 WHERE ORG_ID = '#ORG_ID#'
	 AND ORG_UNIT_ID = '#ORG_UNIT_ID#'
	 AND PROGRAM_ID = '#PROGRAM_ID#')))"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for TranscriptCECreditTypeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for TranscriptCECreditTypeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"TranscriptCECreditTypeLookup",
				query, dependencyProperties)
		End If


		Return LookupService.GetQueryList(queryCfg)
	End Function
	''' <summary>
	''' Test codes of one exam in one org unit, with no ordering.
	''' </summary>
	Public Overridable Function TranscriptTestCodeLookup(ByVal businessContext As BusinessContext, ByVal codeInfo As CodePropertyInfo, ByVal dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
		_logger.Debug(businessContext, "Executing TranscriptTestCodeLookup(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object))")

		Dim queryCfg As ILookupQueryConfig = Nothing
		Dim query As String = "SELECT TEST_CODE CODE, DESCRIPTION DESCR FROM TRN_EXAM_DETAIL
	WHERE ORG_ID = '#ORG_ID#'
	AND ORG_UNIT_ID = '#ORG_UNIT_ID#'
	AND EXAM_CODE = '#EXAM_CODE#'"

		If codeInfo IsNot Nothing Then
			_logger.Debug(businessContext, "API code property reference found for TranscriptTestCodeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				codeInfo,
				query, dependencyProperties)
		Else
			_logger.Debug(businessContext, "No API code property reference found for TranscriptTestCodeLookup")
			queryCfg = GetLookUpConfig(
				businessContext,
				LookupEnums.LookupConfigType.QueryConfig,
				"TranscriptTestCodeLookup",
				query, dependencyProperties)
		End If


		' As in every query function, the list is returned exactly as GetQueryList produces it.
		Return LookupService.GetQueryList(queryCfg)
	End Function

#End Region

End Class
