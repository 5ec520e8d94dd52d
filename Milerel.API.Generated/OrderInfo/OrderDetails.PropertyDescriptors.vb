' Returns the element type's property descriptors, preferring a static PropertyDescriptors method
' on the type resolved for OrderDetail over reflection.
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.API.Generated.OrderInfo

Namespace OrderInfo
	Partial Public Class OrderDetails
		Inherits Milerel.API.Core.BusinessObjectCollection

		Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
		    Dim apiType As Type = [Global].App.GetAPITypeForInterface(GetType(OrderDetail))
		    ' FlattenHierarchy also finds a public static method inherited from a base class.
		    Dim propertyDescriptorsMethod As System.Reflection.MethodInfo = apiType.GetMethod(
			        "PropertyDescriptors",
			        System.Reflection.BindingFlags.Static Or
			        System.Reflection.BindingFlags.Public Or
			        System.Reflection.BindingFlags.FlattenHierarchy)

            If propertyDescriptorsMethod Is Nothing Then
				Return TypeDescriptor.GetProperties(apiType)
			Else
				' Nothing is passed as the target because the method is static.
				Return CType(propertyDescriptorsMethod.Invoke(Nothing, Nothing), PropertyDescriptorCollection)
			End If
		End Function

    End Class
End Namespace
