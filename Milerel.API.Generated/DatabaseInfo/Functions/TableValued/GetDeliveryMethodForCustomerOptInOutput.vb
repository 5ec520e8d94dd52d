' Holds one row's values for a delivery-method and customer opt-in result as plain
' auto-properties, with no behaviour of its own.
Imports System
Namespace DatabaseInfo.Functions.TableValued
    ''' <summary>
    ''' Marked Serializable, so instances can go through .NET serializers that require the
    ''' attribute; changing a property's type or name changes the serialized shape.
    ''' </summary>
    <Serializable()> _
    Public Class GetDeliveryMethodForCustomerOptInOutput
        Public Property DeliveryMethodId As Integer
        Public Property CategoryCode As String
        Public Property CategoryDescription As String
        ''' <summary>
        ''' Flags in this class are Strings, unlike the Boolean flags on
        ''' GetCustomerInfoForOrderOutput, so callers compare text rather than test True or False.
        ''' </summary>
        Public Property CategoryAvailableToWebFlag As String
        Public Property CategoryHelpText As String
        Public Property CategoryDisplayOrder As Integer
        Public Property OptionCode As String
        Public Property OptionDescription As String
        Public Property OptionAvailableToWebFlag As String
        Public Property OptionDisplayOrder As Integer
        Public Property DeliveryMethodCommunicationTypeCode As String
        Public Property DeliveryMethodFormattedAddress As String
        Public Property DeliveryMethodFullFormattedAddress As String
        Public Property DeliveryMethodAddressId As Long
        Public Property DeliveryMethodAddressTypeCode As String
        Public Property OptionSelectedFlag As String
        Public Property DeliveryMethodSelectedFlag As String
        ''' <summary>
        ''' Date is a value type, so an unset opt-out date holds Date's default value rather than
        ''' Nothing.
        ''' </summary>
        Public Property CustomerOptOutDate As Date
        Public Property CustomerOptOutReasonCode As String
        Public Property CustomerOptInId As Long
        Public Property CustomerPreferredCommunicationCode As String
    End Class
End Namespace
