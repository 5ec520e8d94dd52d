Namespace DatabaseInfo.Functions.TableValued
''' <summary>
''' One related person per row from DRATATIXGetCusRelationshipWithRelatedCusDetail. It is Serializable,
''' so any property added here must be of a serializable type.
''' </summary>
<Serializable()>
Public Class DRATATIXGetCusRelationshipWithRelatedCusDetailOutput

    ''' <summary>
    ''' Gets or sets the value for RelatedMasterCustomerId
    ''' </summary>
    Public Property RelatedMasterCustomerId As String

    ''' <summary>
    ''' Gets or sets the value for RelatedSubCustomerId
    ''' </summary>
    Public Property RelatedSubCustomerId As Integer

    ''' <summary>
    ''' Gets or sets the value for CustomerRelationshipId
    ''' </summary>
    Public Property CustomerRelationshipId As Long

    ''' <summary>
    ''' Gets or sets the value for RelationshipType
    ''' </summary>
    Public Property RelationshipType As String

    ''' <summary>
    ''' Gets or sets the value for ReciprocalCode
    ''' </summary>
    Public Property ReciprocalCode As String

    ''' <summary>
    ''' Gets or sets the value for RelatedName
    ''' </summary>
    Public Property RelatedName As String

    ''' <summary>
    ''' Gets or sets the value for BirthDate
    ''' </summary>
    Public Property BirthDate As Date

End Class
End Namespace
