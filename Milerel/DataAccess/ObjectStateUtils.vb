Imports Milerel.API.Core
Imports TIMSS.Enumerations

Namespace DataAccess.Utility
    ''' <summary>
    ''' Questions about a business object's state that the save and charge rules ask.
    ''' </summary>
    Public NotInheritable Class ObjectStateUtils
        Private Sub New()
        End Sub

        ''' <summary>True for an object added or changed since it was read, that is one the next save writes.</summary>
        Public Shared Function NewOrEdit(ByVal businessObject As BusinessObject) As Boolean
            Return businessObject.ObjectState = BusinessObjectState.Added OrElse businessObject.ObjectState = BusinessObjectState.Modified
        End Function
    End Class
End Namespace
