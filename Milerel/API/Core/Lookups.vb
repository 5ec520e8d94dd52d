Imports Milerel.Contract
Imports Milerel.Contract.ConceptDefinitions
Imports Milerel.Contract.Entities
Imports Milerel.Logging
Imports Milerel.DataServices.Common
Imports TIMSS.SqlObjects
Imports System.Text
Imports Milerel.Common.Core

Namespace API.Core
    ''' <summary>
    ''' Turns a lookup request into one of three config objects: cached object, query or custom.
    ''' Both public overloads pick the builder by config type and return Nothing for any other type
    ''' value. The logger is Shared, so it is not part of a serialized instance.
    ''' </summary>
    <Serializable()>
    Public Class Lookups

        Private Shared _logger As Logger = LogManager.GetCurrentClassLogger()

        ''' <summary>
        ''' The application's lookup service, which the lookups of a derived class build their lists with.
        ''' </summary>
        Protected Shared ReadOnly Property LookupService As LookupService
            Get
                ' Read from [Global] on every access, so a derived class gets whatever service is
                ' set there at the time of the call.
                Return [Global].LookupService
            End Get
        End Property

        ''' <summary>
        ''' Takes a ready CodePropertyInfo. The CachedObject and Custom branches read
        ''' codeInfo.LookupName, so they need a codeInfo that is not Nothing. The Query branch
        ''' accepts Nothing and returns a config with no query.
        ''' </summary>
        Public Function GetLookUpConfig(businessContext As BusinessContext, configType As LookupEnums.LookupConfigType, codeInfo As CodePropertyInfo, dataSource As String, dependencyProperties As Dictionary(Of String, Object)) As ILookupConfig

            _logger.Debug(businessContext, "Entering GetLookUpConfig based on code property information")

            ' Stays Nothing when configType matches none of the three cases below.
            Dim config As ILookupConfig = Nothing

            Select Case configType

                Case LookupEnums.LookupConfigType.CachedObject

                    config = BuildCachedObjectConfig(businessContext, codeInfo, dataSource, dependencyProperties)

                Case LookupEnums.LookupConfigType.Query

                    config = BuildQueryConfig(businessContext, codeInfo, dataSource, dependencyProperties)

                Case LookupEnums.LookupConfigType.Custom

                    ' Custom lookups get only the name. The codeInfo parameters are not used, and
                    ' the parameters and hash key come from dependencyProperties alone.
                    config = BuildCustomConfig(businessContext, codeInfo.LookupName, dependencyProperties)

            End Select

            _logger.Debug(businessContext, "Exiting GetLookUpConfig based on code property information")

            Return config

        End Function

        ''' <summary>
        ''' Builds its own CodePropertyInfo from the name, so every dependency property also becomes
        ''' a code parameter of that CodePropertyInfo.
        ''' </summary>
        Public Function GetLookUpConfig(businessContext As BusinessContext, configType As LookupEnums.LookupConfigType, lookupName As String, dataSource As String, dependencyProperties As Dictionary(Of String, Object)) As ILookupConfig

            _logger.Debug(businessContext, $"Entering GetLookUpConfig for lookup : {lookupName}")

            Dim config As ILookupConfig = Nothing
            Dim codeInfo As CodePropertyInfo = New CodePropertyInfo()

            codeInfo.LookupName = lookupName
            codeInfo.LookupType = configType

            If Not dependencyProperties Is Nothing Then

                For Each dp As KeyValuePair(Of String, Object) In dependencyProperties
                    ' Each value is turned into text with CStr. The same dictionary is also passed
                    ' to the builder below, so each value reaches the config both as a parameter
                    ' and as a dependency property.
                    codeInfo.Parameters.Add(dp.Key, CStr(dp.Value), False)
                Next

            End If

            Select Case configType

                Case LookupEnums.LookupConfigType.CachedObject

                    config = BuildCachedObjectConfig(businessContext, codeInfo, dataSource, dependencyProperties)

                Case LookupEnums.LookupConfigType.Query

                    config = BuildQueryConfig(businessContext, codeInfo, dataSource, dependencyProperties)

                Case LookupEnums.LookupConfigType.Custom

                    config = BuildCustomConfig(businessContext, codeInfo.LookupName, dependencyProperties)

            End Select

            _logger.Debug(businessContext, $"Exiting GetLookUpConfig for lookup : {lookupName}")

            Return config

        End Function

        Private Function BuildCachedObjectConfig(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dataSource As String, dependencyProperties As Dictionary(Of String, Object)) As ILookupCachedObjectConfig

            Dim config As ILookupCachedObjectConfig

            config = New LookupCachedObjectConfig()

            ' The copy uses a case-insensitive comparer, so the ContainsKey and Item lookups below
            ' match "StateCode" to "statecode". Keys in the input that differ only in case make
            ' this constructor throw ArgumentException.
            config.DependencyProperties = If(dependencyProperties Is Nothing, Nothing, New Dictionary(Of String, Object)(dependencyProperties, StringComparer.CurrentCultureIgnoreCase))
            config.BusinessContext = businessContext
            config.DataSource = dataSource
            config.QueryParams = New ParameterItems()
            config.LookupName = codeInfo.LookupName

            For Each p As ICodeParameter In codeInfo.Parameters


                ' A parameter reads a dependency property only when it is a property reference
                ' whose Value names an existing key. Every other parameter uses its own Value, in
                ' the final Else branch.
                If p.IsPropertyReference AndAlso
                               config.DependencyProperties IsNot Nothing AndAlso
                               config.DependencyProperties.Count > 0 AndAlso
                               config.DependencyProperties.ContainsKey(p.Value) Then

                    ' org_id falls back to the context's OrgId when the referenced property is
                    ' Nothing or its text is empty. For example, p.Value "OrgField" mapped to ""
                    ' yields businessContext.OrgId.
                    If String.Equals(p.Name, "org_id", StringComparison.InvariantCultureIgnoreCase) _
                    AndAlso (config.DependencyProperties.Item(p.Value) Is Nothing OrElse
                             (config.DependencyProperties.Item(p.Value) IsNot Nothing AndAlso String.IsNullOrEmpty(config.DependencyProperties.Item(p.Value).ToString()))) Then

                        config.QueryParams.Add(New ParameterItem(config.DataSource, p.Name, p.Name.ToLower(), businessContext.OrgId))

                    ElseIf String.Equals(p.Name, "org_unit_id", StringComparison.InvariantCultureIgnoreCase) _
                        AndAlso (config.DependencyProperties.Item(p.Value) Is Nothing OrElse
                             (config.DependencyProperties.Item(p.Value) IsNot Nothing AndAlso String.IsNullOrEmpty(config.DependencyProperties.Item(p.Value).ToString()))) Then

                        config.QueryParams.Add(New ParameterItem(config.DataSource, p.Name, p.Name.ToLower(), businessContext.OrgUnitId))

                    Else

                        ' Any other referenced value is passed as the stored object, which can be
                        ' Nothing.
                        config.QueryParams.Add(New ParameterItem(config.DataSource, p.Name, p.Name.ToLower(), config.DependencyProperties.Item(p.Value)))

                    End If

                Else

                    ' The third argument is the lower-cased name, so "Org_Id" is passed as
                    ' "org_id".
                    config.QueryParams.Add(New ParameterItem(config.DataSource, p.Name, p.Name.ToLower(), p.Value))
                End If
            Next

            Return config

        End Function

        ''' <summary>
        ''' Here dataSource is SQL text with #NAME# placeholders rather than a data-source name, and
        ''' config.DataSource is never set. Each parameter both fills its placeholder and extends
        ''' the hash key.
        ''' </summary>
        Private Function BuildQueryConfig(businessContext As BusinessContext, codeInfo As CodePropertyInfo, dataSource As String, dependencyProperties As Dictionary(Of String, Object)) As ILookupQueryConfig

            Dim config As ILookupQueryConfig
            Dim hashString As StringBuilder = New StringBuilder

            config = New LookupQueryConfig()

            config.DependencyProperties = If(dependencyProperties Is Nothing, Nothing, New Dictionary(Of String, Object)(dependencyProperties, StringComparer.CurrentCultureIgnoreCase))
            config.BusinessContext = businessContext
            config.QueryParams = New ParameterItems()
            Dim sql As String

            ' With Nothing codeInfo, the config returns with no LookupName, Query or HashKey.
            If Not codeInfo Is Nothing Then

                sql = dataSource
                config.LookupName = codeInfo.LookupName
                ' The key starts like "QUERYLOOKUP.States.StateCode.ORG1.UNIT1.user1", so the same
                ' lookup caches separately per organization, unit and user.
                hashString.AppendFormat("{0}.{1}.{2}.{3}.{4}.{5}", "QUERYLOOKUP", config.LookupName, codeInfo.Name, businessContext.OrgId, businessContext.OrgUnitId, businessContext.UserId)

                For Each p As ICodeParameter In codeInfo.Parameters


                    If p.IsPropertyReference AndAlso
                       config.DependencyProperties IsNot Nothing AndAlso
                       config.DependencyProperties.Count > 0 AndAlso
                       config.DependencyProperties.ContainsKey(p.Value) Then

                        If String.Equals(p.Name, "org_id", StringComparison.InvariantCultureIgnoreCase) _
                            AndAlso (config.DependencyProperties.Item(p.Value) Is Nothing OrElse
                             (config.DependencyProperties.Item(p.Value) IsNot Nothing AndAlso String.IsNullOrEmpty(config.DependencyProperties.Item(p.Value).ToString()))) Then

                            hashString.AppendFormat(".{0}.{1}", p.Name, businessContext.OrgId)
                            ' The placeholder is the upper-cased name between # signs, and Replace
                            ' is case-sensitive. Parameter "org_id" replaces "#ORG_ID#" but not
                            ' "#org_id#". The value is inserted verbatim, so any quotes the SQL
                            ' needs must be written in the template, e.g. '#STATE#'.
                            sql = sql.Replace($"#{p.Name.ToUpper()}#", businessContext.OrgId)
                            ' Query parameters are tagged "QueryConfig" instead of a data-source
                            ' name.
                            config.QueryParams.Add(New ParameterItem("QueryConfig", p.Name, p.Name.ToLower(), businessContext.OrgId))

                        ElseIf String.Equals(p.Name, "org_unit_id", StringComparison.InvariantCultureIgnoreCase) _
                            AndAlso (config.DependencyProperties.Item(p.Value) Is Nothing OrElse
                             (config.DependencyProperties.Item(p.Value) IsNot Nothing AndAlso String.IsNullOrEmpty(config.DependencyProperties.Item(p.Value).ToString()))) Then

                            hashString.AppendFormat(".{0}.{1}", p.Name, businessContext.OrgUnitId)
                            sql = sql.Replace($"#{p.Name.ToUpper()}#", businessContext.OrgUnitId)
                            config.QueryParams.Add(New ParameterItem("QueryConfig", p.Name, p.Name.ToLower(), businessContext.OrgUnitId))

                        Else

                            ' A Nothing property becomes "" in both the key and the SQL, while the
                            ' ParameterItem keeps Nothing.
                            hashString.AppendFormat(".{0}.{1}", p.Name, If(config.DependencyProperties.Item(p.Value) IsNot Nothing, config.DependencyProperties.Item(p.Value).ToString(), String.Empty))
                            sql = sql.Replace($"#{p.Name.ToUpper()}#", If(config.DependencyProperties.Item(p.Value) IsNot Nothing, config.DependencyProperties.Item(p.Value).ToString(), String.Empty))
                            config.QueryParams.Add(New ParameterItem("QueryConfig", p.Name, p.Name.ToLower(), config.DependencyProperties.Item(p.Value)))

                        End If

                    Else

                        ' A parameter that is not resolved from a dependency property contributes
                        ' its literal Value. For example, state=MN appends ".state.MN" and turns
                        ' #STATE# into MN.
                        hashString.AppendFormat(".{0}.{1}", p.Name, p.Value)
                        sql = sql.Replace($"#{p.Name.ToUpper()}#", p.Value)
                        config.QueryParams.Add(New ParameterItem("QueryConfig", p.Name, p.Name.ToLower(), p.Value))

                    End If

                Next

                ' Every parameter value is part of the key, in parameter order. Calls that differ
                ' in any value get different keys.
                config.Query = sql
                config.HashKey = hashString.ToString()

            End If

            Return config

        End Function

        Private Function BuildCustomConfig(businessContext As BusinessContext, lookupName As String, dependencyProperties As Dictionary(Of String, Object)) As ILookupCustomConfig

            Dim config As ILookupCustomConfig = New LookupCustomConfig()
            Dim hashString As StringBuilder = New StringBuilder
            ' The key mirrors the query form but has no code-property name, e.g.
            ' "CUSTOMLOOKUP.Regions.ORG1.UNIT1.user1".
            hashString.AppendFormat("{0}.{1}.{2}.{3}.{4}", "CUSTOMLOOKUP", lookupName, businessContext.OrgId, businessContext.OrgUnitId, businessContext.UserId)

            config.DependencyProperties = If(dependencyProperties Is Nothing, Nothing, New Dictionary(Of String, Object)(dependencyProperties, StringComparer.CurrentCultureIgnoreCase))
            config.BusinessContext = businessContext
            config.LookupName = lookupName
            ' QueryParams is assigned only here. With Nothing dependencyProperties it is left as
            ' the new LookupCustomConfig had it, and the key has no parameter part.
            If Not config.DependencyProperties Is Nothing Then

                config.QueryParams = New ParameterItems()

                For Each kv As KeyValuePair(Of String, Object) In config.DependencyProperties

                    ' Unlike the other builders, the key is used unchanged as both name arguments,
                    ' not lower-cased. For example, {"Region":"West"} adds ".Region.West" to the
                    ' key, and a Nothing value adds ".Region.".
                    config.QueryParams.Add(New ParameterItem(config.LookupName, kv.Key, kv.Key, kv.Value))
                    hashString.AppendFormat(".{0}.{1}", kv.Key, kv.Value)

                Next

            End If

            config.HashKey = hashString.ToString()

            Return config

        End Function

    End Class

    ''' <summary>
    ''' Derived services supply the actual lists. GetQueryList takes an ILookupQueryConfig, the type
    ''' that BuildQueryConfig returns.
    ''' </summary>
    Public MustInherit Class LookupService

        Public MustOverride Function GetCodeList(businessContext As BusinessContext, lookupType As LookupEnums.LookupType, dataSource As String, dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
        Public MustOverride Function GetCodeList(businessContext As BusinessContext, codePropertyInfo As CodePropertyInfo, dependencyProperties As Dictionary(Of String, Object)) As ICodeItemList
        Public MustOverride Function GetQueryList(lookupConfig As ILookupQueryConfig) As ICodeItemList

    End Class

End Namespace
