Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports Milerel.API.Core
Imports Milerel.Logging


Namespace OrderInfo
    ''' <summary>
    ''' Generated class for business object Order Detail Award Nomination 
    ''' </summary>
    <Serializable>
    <Description("Order Detail Award Nomination")>
    Public Class [OrderDetailAwardNomination]
        Inherits BusinessObject

        ''' <summary>
        ''' Shared, so one logger serves every instance; it is used only by the two serialization
        ''' hooks.
        ''' </summary>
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

        ''' <summary>
        ''' This is the deserialization constructor, reached by reflection through its exact
        ''' signature rather than by a direct call. Changing its parameters breaks deserialization,
        ''' not compilation.
        ''' </summary>
        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        'this is a strong linkage between objects and their lists
        Public Overrides ReadOnly Property ContainerType As Type
            Get
                ' Must name the collection class that holds award nominations. Only a Type is
                ' returned, so no collection is created.
                Return GetType([OrderDetailAwardNominations])
            End Get
        End Property

#End Region 

        ''' <summary>
        ''' Called automatically by serialization framework
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' The override replaces the base method, so this call is what keeps the standard list
            ' built. Add extra transient properties after it.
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
                ''' The audit fields and ConcurrencyId have no Set block, so they cannot be assigned
                ''' through this class.
                ''' </summary>
                <Bindable(True)> _
                Public Overridable ReadOnly Property [AddedBy] As String
                    Get
                       Return Getter("AddedBy")
                    End Get
                End Property
                <Bindable(True)> _
                Public Overridable ReadOnly Property [AddedOn] As Date
                    Get
                       Return Getter("AddedOn")
                    End Get
                End Property
                ''' <summary>
                ''' Long is a value type, so AwardNomineeNominationId = Nothing is True exactly when
                ''' the id is 0.
                ''' </summary>
                <Bindable(True)> _
                Public Overridable Property [AwardNomineeNominationId] As Long
                    Get
                        Return Getter("AwardNomineeNominationId")
                    End Get
                    Set(ByVal Value as Long)
                        Setter("AwardNomineeNominationId", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable ReadOnly Property [ChangedBy] As String
                    Get
                       Return Getter("ChangedBy")
                    End Get
                End Property
                <Bindable(True)> _
                Public Overridable ReadOnly Property [ChangedOn] As Date
                    Get
                       Return Getter("ChangedOn")
                    End Get
                End Property
                <Bindable(True)> _
                Public Overridable ReadOnly Property [ConcurrencyId] As Long
                    Get
                       Return Getter("ConcurrencyId")
                    End Get
                End Property
                ''' <summary>
                ''' OrderLineNumber and OrderNumber match OrderDetailAsync's fields in both name and
                ''' type, with the line number as a Decimal in both. Keep them aligned if either
                ''' side changes.
                ''' </summary>
                <Bindable(True)> _
                Public Overridable Property [OrderLineNumber] As Decimal
                    Get
                        Return Getter("OrderLineNumber")
                    End Get
                    Set(ByVal Value as Decimal)
                        Setter("OrderLineNumber", Value)
                    End Set
                End Property
                <Bindable(True)> _
                Public Overridable Property [OrderNumber] As String
                    Get
                        Return Getter("OrderNumber")
                    End Get
                    Set(ByVal Value as String)
                        Setter("OrderNumber", Value)
                    End Set
                End Property

        ''' <summary>
        ''' This is primarily included in case binding is needed on this object in a UI
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' As a Shared Shadows method, this runs only when called as
            ' OrderDetailAwardNomination.PropertyDescriptors(). The eight listed names come first
            ' in order, and any unlisted property follows them.
            Dim pdc As PropertyDescriptorCollection

            'determine properties (and order you want them to appear for binding)
            Dim propertyOrder As String() = {
                                    "AddedBy",
                                    "AddedOn",
                                    "AwardNomineeNominationId",
                                    "ChangedBy",
                                    "ChangedOn",
                                    "ConcurrencyId",
                                    "OrderLineNumber",
                                    "OrderNumber",
                                    Nothing
                                }

            'Set up any attributes you want applied to every property
            Dim attributes = New System.Attribute() {
                                    New BindableAttribute(True)
                                }

            'Get the PropertyDescriptorCollection for this type (hits the cache)
            pdc = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType([OrderDetailAwardNomination])), attributes)

            'Now use the sort extension to return them in the right order
            Return pdc.Sort(propertyOrder)
        End Function

#End Region


    End Class
End Namespace
