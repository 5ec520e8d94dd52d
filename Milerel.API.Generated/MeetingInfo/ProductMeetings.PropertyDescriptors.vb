' Returns the property descriptors for the type that App.GetAPITypeForInterface maps
' ProductMeeting to. It calls that type's public shared PropertyDescriptors when one exists and
' otherwise falls back to TypeDescriptor.
Imports System

Imports Milerel.Core
Imports Milerel.API.Core

Namespace MeetingInfo
    
    Partial Public Class ProductMeetings
        Inherits BusinessObjectCollection
#Region "Public Shared Methods"
        Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            Dim APIType As System.Type = App.GetAPITypeForInterface(GetType(ProductMeeting))
            ' FlattenHierarchy makes a public shared PropertyDescriptors inherited from a base
            ' type count too.
            Dim pdcInfo As System.Reflection.MethodInfo = APIType.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.FlattenHierarchy Or System.Reflection.BindingFlags.Static)
            If pdcInfo Is Nothing Then
                ' The fallback list comes from TypeDescriptor without the Bindable filter or
                ' sorting.
                Return System.ComponentModel.TypeDescriptor.GetProperties(APIType)
            Else
                Return pdcInfo.Invoke(Nothing, Nothing)
            End If
        End Function
#End Region
    End Class
End Namespace
