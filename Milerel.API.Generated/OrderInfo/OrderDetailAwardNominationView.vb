Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging


Namespace OrderInfo
    ''' <summary>
    ''' Generated class for business object Order Detail Award Nomination View 
    ''' </summary>
    <Serializable>
    <Description("Order Detail Award Nomination View")>
    Public Class [OrderDetailAwardNominationView]
        Inherits BusinessObject

        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

#Region " Constructors "
    
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container, Nothing)
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        'this is a strong linkage between objects and their lists
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                ' The list class here is OrderDetailAwardNominationViewList, not a plural form of
                ' the class name. ContainerType must name whichever list actually holds this
                ' object.
                Return GetType([OrderDetailAwardNominationViewList])
            End Get
        End Property

#End Region 

        ''' <summary>
        ''' Called automatically by serialization framework
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()

            'Add your transient properties to the standard list here, derived classes will reference these to serialize appropriately
            'Generally used for situations where you add custom/one-off properties to your object and need them serialized as well
        End Sub

        ''' <summary>
        ''' Called automatically by serialization framework
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

#Region " Properties "
                ''' <summary>
                ''' Every property in this class is ReadOnly and none calls Setter, so no value can
                ''' be changed through it.
                ''' </summary>
                <Bindable(True)> _
                Public Overridable ReadOnly Property [AwardNomineeNominationId] As Long
                    Get
                       Return Getter("AwardNomineeNominationId")
                    End Get
                End Property
                <Bindable(True)> _
                Public Overridable ReadOnly Property [NomineeLastFirstName] As String
                    Get
                       Return Getter("NomineeLastFirstName")
                    End Get
                End Property
                ''' <summary>
                ''' OrderLineNumber and OrderNumber share the names and types used on
                ''' OrderDetailAwardNomination but are read-only here. AwardNomineeNominationId is
                ''' handled the same way.
                ''' </summary>
                <Bindable(True)> _
                Public Overridable ReadOnly Property [OrderLineNumber] As Decimal
                    Get
                       Return Getter("OrderLineNumber")
                    End Get
                End Property
                <Bindable(True)> _
                Public Overridable ReadOnly Property [OrderNumber] As String
                    Get
                       Return Getter("OrderNumber")
                    End Get
                End Property

        ''' <summary>
        ''' This is primarily included in case binding is needed on this object in a UI
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' With four names listed, the sorted result holds these four at positions 0 to 3 in
            ' this order. A property added later but not listed would land after them.
            Dim pdc As PropertyDescriptorCollection

            'determine properties (and order you want them to appear for binding)
            Dim propertyOrder As String() = {
                                    "AwardNomineeNominationId",
                                    "NomineeLastFirstName",
                                    "OrderLineNumber",
                                    "OrderNumber",
                                    Nothing
                                }

            'Set up any attributes you want applied to every property
            Dim attributes = New System.Attribute() {
                                    New BindableAttribute(True)
                                }

            'Get the PropertyDescriptorCollection for this type (hits the cache)
            pdc = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType([OrderDetailAwardNominationView])), attributes)

            'Now use the sort extension to return them in the right order
            Return pdc.Sort(propertyOrder)
        End Function

#End Region


    End Class
End Namespace
