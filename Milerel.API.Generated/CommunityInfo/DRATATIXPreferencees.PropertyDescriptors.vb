Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports TIMSS.Enumerations
Imports Milerel.API.Core
Namespace CommunityInfo

	Partial Public Class DRATATIXPreferencees
		Inherits Milerel.API.Core.BusinessObjectCollection

		''' <summary>
		''' Uses a public static PropertyDescriptors method on the API type mapped to
		''' DRATATIXPreferences, searching base classes too, and falls back to reflected properties when
		''' none exists.
		''' </summary>
		Shared Function PropertyDescriptors() As PropertyDescriptorCollection
			Dim retVal As PropertyDescriptorCollection
			Dim t As Type = App.GetAPITypeForInterface(GetType(DRATATIXPreferences))
			Dim pi = t.GetMethod("PropertyDescriptors", System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.Static Or System.Reflection.BindingFlags.FlattenHierarchy)
			If pi Is Nothing Then
				retVal = TypeDescriptor.GetProperties(t)
			Else
				retVal = pi.Invoke(Nothing, Nothing)
			End If
			Return retVal
		End Function
	End Class

End Namespace
