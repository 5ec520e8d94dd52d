Imports System.ComponentModel
Imports System.Runtime.Serialization

Imports Milerel.Logging
Imports Milerel.API.Core
Imports TIMSS.Enumerations

Imports TIMSS.Common
Imports TIMSS.Data

Namespace ExhibitionInfo
''' <exclude/>
''' <summary>
''' This table holds the penalty percentages which will be applied on certain dates if the user attempts to reduce the exhibition space which hasn't been fully contracted 
''' </summary>
<System.Serializable()> _
<System.ComponentModel.Description("Exhibition Space Reduction Fee")> _
Public Class ExhibitionSpaceReductionFee
    Inherits BusinessObject

    ''' <summary>
    ''' One logger is shared by all instances and is used only for debug traces in the serialization
    ''' hooks.
    ''' </summary>
    Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection)
        ' Builds an item attached to Container with no backing DataRow.
        MyBase.New(Container, Nothing)
    End Sub

    Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub

    Public Sub New(ByVal Schema As Schema)
        MyBase.New(Schema)
    End Sub

    ''' <exclude/>
    ''' <summary>
    ''' Deserialization constructor.
    ''' </summary>
    ''' <param name="info">SerializationInfo</param>
    ''' <param name="context">StreamContext</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region
    ''' <exclude/>
    ''' <returns>Type</returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            ' Ties this item type to its collection class, ExhibitionSpaceReductionFees.
            Return GetType(ExhibitionSpaceReductionFees)
        End Get
    End Property

#Region "Custom insert/update/delete code for Transient Properites"
    ''' <summary>
    ''' Add transient properties to the dictionary that gets serialized
    ''' </summary>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        ' This class adds no transient properties of its own; the base call keeps whatever the
        ' base class puts in the serialized dictionary.
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' Deserialize transient properties from the dictionary that gets serialized
    ''' </summary>
    Protected Overrides Sub DeserializeTransientProperties()
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

        ' Only the base class restores transient properties, so keep this call if this override
        ' gains its own.
        MyBase.DeserializeTransientProperties()
    End Sub
#End Region
    ''' <summary>
    ''' Default 'added by' user is current user.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            ' The audit fields have no setter here, so callers of this class cannot assign them.
            Return CType(Getter("AddedBy"), String)
        End Get
    End Property
    ''' <summary>
    ''' Field for row creation (Default DateTime.Now())
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As DateTime
        Get
            Return CType(Getter("AddedOn"), DateTime)
        End Get
    End Property
    ''' <summary>
    ''' Default 'changed by' user is current user.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CType(Getter("ChangedBy"), String)
        End Get
    End Property
    ''' <summary>
    ''' Field for row last modification (Default DateTime.Now())
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As DateTime
        Get
            Return CType(Getter("ChangedOn"), DateTime)
        End Get
    End Property
    ''' <summary>
    ''' Concurrency Id, field for optimistic concurrency checking for UPDATEs.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            ' If Getter returns Nothing, CType gives 0 here and DateTime.MinValue for the date
            ' properties.
            Return CType(Getter("ConcurrencyId"), Long)
        End Get
    End Property
    ''' <summary>
    ''' The Effective Begin Date of being able to take Exhibition Space Reduction Penalty
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property EffectiveBeginDate() As DateTime
        Get
            Return CType(Getter("EffectiveBeginDate"), DateTime)
        End Get
        Set(value As DateTime)
            Setter("EffectiveBeginDate", value)
        End Set
    End Property
    ''' <summary>
    ''' The Effective End date after which Exhibition Space Red
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property EffectiveEndDate() As DateTime
        Get
            Return CType(Getter("EffectiveEndDate"), DateTime)
        End Get
        Set(value As DateTime)
            Setter("EffectiveEndDate", value)
        End Set
    End Property
    ''' <summary>
    ''' The penalty percentage that will be applied if the Exhibitor reduces the space between this Begin and End Date
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property PenaltyPercentage() As Decimal
        Get
            Return CType(Getter("PenaltyPercentage"), Decimal)
        End Get
        Set(value As Decimal)
            Setter("PenaltyPercentage", value)
        End Set
    End Property
    ''' <summary>
    ''' FK to ECD_Product
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property ProductId() As Long
        Get
            Return CType(Getter("ProductId"), Long)
        End Get
        Set(value As Long)
            Setter("ProductId", value)
        End Set
    End Property
    ''' <summary>
    ''' This returns the product object read-only; ProductId is the value that can be set.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ProductInfo() As ProductInfo.Product
        Get
            Return CType(Getter("ProductInfo"), ProductInfo.Product)
        End Get
    End Property
    ''' <exclude/>
    ''' <returns>PropertyDescriptorCollection</returns>
    ''' <remarks></remarks>
    Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection
        Dim result As PropertyDescriptorCollection
        Dim strPropertyNames(9) As System.String
        Dim Attributes(0) As Attribute
        strPropertyNames(0) = "AddedBy"
        strPropertyNames(1) = "AddedOn"
        strPropertyNames(2) = "ChangedBy"
        strPropertyNames(3) = "ChangedOn"
        strPropertyNames(4) = "ConcurrencyId"
        strPropertyNames(5) = "EffectiveBeginDate"
        strPropertyNames(6) = "EffectiveEndDate"
        strPropertyNames(7) = "PenaltyPercentage"
        strPropertyNames(8) = "ProductId"
        ' Only properties marked Bindable(True) pass this filter, so ProductInfo is returned as
        ' well.
        Attributes(0) = New BindableAttribute(True)
        ' The descriptors come from the type that App.GetAPITypeForInterface returns for this
        ' class, not from this class itself.
        result = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ExhibitionSpaceReductionFee)), Attributes)
        ' Sort puts the listed names first in the given order, and unlisted ones such as
        ' ProductInfo follow sorted by name.
        Return CType(result.Sort(strPropertyNames), PropertyDescriptorCollection)
    End Function  '' PropertyDescriptors

End Class
End Namespace
