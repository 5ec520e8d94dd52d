Namespace DatabaseInfo.Functions.TableValued
''' <summary>
''' Section flags for one customer, filled by DRATATIXGetCustomerProfileCompletionInfo, one Boolean per
''' section. Serializable, so added properties must be serializable types.
''' </summary>
<Serializable()>
Public Class DRATATIXGetCustomerProfileCompletionInfoOutput

    ''' <summary>
    ''' Gets or sets the value for DemographicExistFlag
    ''' </summary>
    Public Property DemographicExistFlag As Boolean

    ''' <summary>
    ''' Gets or sets the value for NameExistFlag
    ''' </summary>
    Public Property NameExistFlag As Boolean

    ''' <summary>
    ''' Gets or sets the value for AddressExistFlag
    ''' </summary>
    Public Property AddressExistFlag As Boolean

    ''' <summary>
    ''' Gets or sets the value for ContactExistFlag
    ''' </summary>
    Public Property ContactExistFlag As Boolean

    ''' <summary>
    ''' Gets or sets the value for EmergencyContactExistFlag
    ''' </summary>
    Public Property EmergencyContactExistFlag As Boolean

    ''' <summary>
    ''' Gets or sets the value for RelationshipExistFlag
    ''' </summary>
    Public Property RelationshipExistFlag As Boolean

End Class
End Namespace
