Imports System
Imports System.ComponentModel
Imports System.Linq
Imports Milerel.API.Core
Imports TIMSS.Enumerations

Namespace ApplicationInfo

    Partial Public Class ApplicationEventControls

        ''' <summary>
        ''' Gets the property descriptors.
        ''' </summary>
        ''' <returns>Returns bindable actions and properties for design time binding.</returns>
        ''' Notes:
        '''<item>Call this method from a C# project to return bindable actions and properties for this object.</item>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
            Dim objType As Type = [Global].App.GetAPITypeForInterface(GetType(Milerel.API.Generated.ApplicationInfo.ApplicationEventControl))
            Dim objMethod As System.Reflection.MethodInfo = objType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.FlattenHierarchy)
            If objMethod Is Nothing Then
                Return TypeDescriptor.GetProperties(objType)
            End If
            Return DirectCast(objMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
        End Function

    End Class

End Namespace
