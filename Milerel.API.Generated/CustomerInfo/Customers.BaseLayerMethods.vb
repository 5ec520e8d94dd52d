' Supplies one part of the Customers collection: grid and data-binding property descriptors, three
' overridable customer operations, and a bindable duplicate-check details property. Descriptors
' come from the API type registered for Customer, preferring that type's own static
' PropertyDescriptors method. The three operations throw until a subclass overrides them.
Imports Milerel.API.Core
#Region " Functional Area Documentation "
Namespace CustomerInfo
    Partial Public Class Customers
        Inherits BusinessObjectCollection

#End Region
#Region " Property Descriptions  (for the Data Grid etc. "
        Public Shared Function PropertyDescriptors() As ComponentModel.PropertyDescriptorCollection
            ' The type being described is whatever App maps the Customer type to, not Customer
            ' itself.
            Dim apiType As Type = App.GetAPITypeForInterface(GetType(Customer))
            ' FlattenHierarchy also finds a public static PropertyDescriptors declared on a base
            ' class of the resolved type.
            Dim m As System.Reflection.MethodInfo = apiType.GetMethod("PropertyDescriptors", Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.FlattenHierarchy)

            If m Is Nothing Then
                ' Without such a method, the descriptors come from ordinary reflection over the
                ' type's public properties.
                Return ComponentModel.TypeDescriptor.GetProperties(apiType)
            Else
                ' The method is static, so it is invoked with no target and no arguments.
                Return DirectCast(m.Invoke(Nothing, Nothing), ComponentModel.PropertyDescriptorCollection)
            End If
        End Function

#End Region
#Region " Methods "
        ''' <summary>
        ''' Each of these methods throws unconditionally, so callers need an overriding
        ''' implementation.
        ''' </summary>
        Public Overridable Function CreateNewSubCustomer(ByVal MasterCustomerId As String) As Customer
            Throw New NotImplementedException(" CreateNewSubCustomer is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function GetPotentialMatchCustomers(LastName As String, FirstName As String, Email As String, State As String, City As String, FormattedAddress As String) As String()
            Throw New NotImplementedException(" GetPotentialMatchCustomers is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function SSODeleteDuplicateCustomers(TrsJobId As Long, Customers As Tuple(Of String, Integer)()) As Boolean
            Throw New NotImplementedException(" SSODeleteDuplicateCustomers is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

#End Region
#Region " Fields involved in duplicate check"
        ''' <summary>
        ''' Bindable marks this property for data binding.
        ''' </summary>
        <ComponentModel.Bindable(True)>
        Protected Friend Overridable Property FieldsInvolvedInCustomerDuplicateCheck() As CustomerDuplicateMatchFunctionDetails
            Get
                Return _FieldsInvolvedInCustomerDuplicateCheck
            End Get
            Set(value As CustomerDuplicateMatchFunctionDetails)
                _FieldsInvolvedInCustomerDuplicateCheck = value
            End Set
        End Property
#End Region
    End Class
End Namespace
