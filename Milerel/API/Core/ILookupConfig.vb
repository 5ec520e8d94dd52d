Namespace API.Core

''' <summary>
''' Interface LookupConfig defines properties that represents configuration of lookup execution.
''' </summary>
Public Interface ILookupConfig

    ''' <summary>
    ''' Lookup name
    ''' </summary>
    ''' <value>The lookup name.</value>
    Property LookupName As String
    ''' <summary>
    ''' Business context provider
    ''' </summary>
    ''' <value>The context.</value>
    Property BusinessContext As BusinessContext

    ''' <summary>
    ''' Gets the type of the lookup config.
    ''' </summary>
    ''' <value>The type of the lookup config.</value>
    ReadOnly Property LookupConfigType As LookupEnums.LookupConfigType

    ''' <summary>
    ''' Gets or sets the unique key of the ConfigType properies.
    ''' </summary>
    ''' <value>The query parameters hash key.</value>
    Property HashKey As String

    ''' <summary>
    ''' Gets or sets the dependency properties.
    ''' </summary>
    ''' <value>The dependency properties.</value>
    ''' <remarks>Dependency propeties are used as source for parameter value resolve during lookup execution.</remarks>
    Property DependencyProperties As Dictionary(Of String, Object)

End Interface
End Namespace
