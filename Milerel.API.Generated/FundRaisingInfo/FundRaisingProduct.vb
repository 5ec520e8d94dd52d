' Represents one fundraising product record as a business object. Each property reads or writes a
' named column through the base class getter and setter, and the audit and concurrency columns are
' exposed read-only. The constructors pass straight to BusinessObject, so an instance can be
' created empty, tied to a collection, loaded from a DataRow, built from a schema, or rebuilt from
' serialized state. The serialization hooks only log and then defer to the base class.
' PropertyDescriptors builds the list of bindable properties in a fixed order for data binding.
Imports Milerel.API.Core
Imports System.ComponentModel
Imports Milerel.Logging

Namespace FundRaisingInfo
    <Serializable(),
       DescriptionAttribute("Fundraising Product")>
    Public Class FundRaisingProduct
        Inherits BusinessObject


        ''' <summary>
        ''' One logger is shared by every instance. It is written to by the serialization hooks,
        ''' each of which passes the object's BusinessContext.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

        #region "Constructors"

        Public Sub New()
            MyBase.new()
        End Sub

        Public Sub New(ByVal Container As BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        ''' <summary>
        ''' Builds an object whose values come from an existing DataRow. The row and the container
        ''' are handed on unchanged to the base class.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Matches the constructor signature that .NET serialization calls to rebuild an object
        ''' from serialized state. The base class restores the data.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Tells the base class which collection type holds objects of this kind.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As Type
            Get
                Return GetType(FundRaisingProducts)
            End Get
        End Property

#region "Serialization Methods"
        #region "Add Transient Properties for Serialize/De-Serialize"

        ''' <summary>
        ''' Hook for adding values that are not stored in columns before serializing. This class
        ''' adds none, so it logs and then runs the base behaviour.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()

        End Sub

        #End Region

        #region "De-serialize Transient Properties"

        ''' <summary>
        ''' Counterpart of the hook above, run when restoring. It likewise adds nothing beyond
        ''' logging and the base call.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")

            MyBase.DeserializeTransientProperties()
        End Sub

        #End Region
        #End Region

#End Region
       #Region "Primary Keys and other I6 Required Properties"
         ''' <summary>
         ''' The audit properties AddedBy, AddedOn, ChangedBy and ChangedOn have no setter, so
         ''' callers can read them but can change them only through the base class.
         ''' </summary>
         <BindableAttribute(true)> _
            Public Overridable ReadOnly Property AddedBy() As String
            Get
                
            Return getter("AddedBy")
            End Get 
        End Property 
 		
		 <BindableAttribute(true)> _
            Public Overridable ReadOnly Property AddedOn() As Datetime
            Get
                
            Return getter("AddedOn")
            End Get 
        End Property 
 		
		 ''' <summary>
		 ''' Values are read and written by column name string. Each name must match the schema
		 ''' column exactly, because a misspelling is not caught at compile time.
		 ''' </summary>
		 <BindableAttribute(true)> _
            Public Overridable Property AllowRecurringGiftFlag() As Boolean
            Get
                
            Return getter("AllowRecurringGiftFlag")
            End Get 
            Set (ByVal value As Boolean)
                setter("AllowRecurringGiftFlag", Value)
            End Set
        End Property 
 		
		 <BindableAttribute(true)> _
            Public Overridable ReadOnly Property ChangedBy() As String
            Get
                
            Return getter("ChangedBy")
            End Get 
        End Property 
 		
		 <BindableAttribute(true)> _
            Public Overridable ReadOnly Property ChangedOn() As Datetime
            Get
                
            Return getter("ChangedOn")
            End Get 
        End Property 
 		
		 ''' <summary>
		 ''' ConcurrencyId is read-only here, so code using this class cannot alter the value the
		 ''' base class keeps for concurrency.
		 ''' </summary>
		 <BindableAttribute(true)> _
            Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                
            Return getter("ConcurrencyId")
            End Get 
        End Property 
 		
		 <BindableAttribute(true)> _
            Public Overridable Property DefaultHardCreditAckStandardLetterId() As String
            Get
                
            Return getter("DefaultHardCreditAckStandardLetterId")
                
            End Get 
            Set (ByVal value As String)
                setter("DefaultHardCreditAckStandardLetterId", Value)
            End Set
        End Property 
		 <BindableAttribute(true)> _
            Public Overridable Property DefaultSoftCreditAckStandardLetterId() As String
            Get
                
            Return getter("DefaultSoftCreditAckStandardLetterId")
                
            End Get 
            Set (ByVal value As String)
                setter("DefaultSoftCreditAckStandardLetterId", Value)
            End Set
        End Property 
		 ''' <summary>
		 ''' MatchingGiftProductId is a Long set by the caller. This class does not check that it
		 ''' refers to an existing product.
		 ''' </summary>
		 <BindableAttribute(true)> _
            Public Overridable Property MatchingGiftProductId() As Long
            Get
                
            Return getter("MatchingGiftProductId")
            End Get 
            Set (ByVal value As Long)
                setter("MatchingGiftProductId", Value)
            End Set
        End Property 
 		
		 <BindableAttribute(true)> _
            Public Overridable Property ProductId() As Long
            Get
                
            Return getter("ProductId")
            End Get 
            Set (ByVal value As Long)
                setter("ProductId", Value)
            End Set
        End Property 
 		
		 <BindableAttribute(true)> _
            Public Overridable Property TributeDonationContactAcknowledgementLetterId() As String
            Get
                
            Return getter("TributeDonationContactAcknowledgementLetterId")
                
            End Get 
            Set (ByVal value As String)
                setter("TributeDonationContactAcknowledgementLetterId", Value)
            End Set
        End Property 
		 <BindableAttribute(true)> _
            Public Overridable Property DefaultAckLetterSignorCode() As String
            Get
                
            Return getter("DefaultAckLetterSignorCode")
                
            End Get 
            Set (ByVal value As String)
                setter("DefaultAckLetterSignorCode", Value)
            End Set
        End Property 
		 <BindableAttribute(true)> _
            Public Overridable Property DefaultSalutationCode() As String
            Get
                
            Return getter("DefaultSalutationCode")
                
            End Get 
            Set (ByVal value As String)
                setter("DefaultSalutationCode", Value)
            End Set
        End Property 


        ''' <summary>
        ''' Returns descriptors for this type's bindable properties, in a fixed order for grids and
        ''' other data-bound consumers.
        ''' </summary>
        Public Shared Function PropertyDescriptors() As PropertyDescriptorCollection

            Dim baseDescriptors As PropertyDescriptorCollection

            ' The names are listed alphabetically, not in declaration order. For example,
            ' DefaultAckLetterSignorCode comes at position 6, although it is declared after
            ' TributeDonationContactAcknowledgementLetterId.
            Dim sortProperties(13) As String
            sortProperties(0) = "AddedBy"
            sortProperties(1) = "AddedOn"
            sortProperties(2) = "AllowRecurringGiftFlag"
            sortProperties(3) = "ChangedBy"
            sortProperties(4) = "ChangedOn"
            sortProperties(5) = "ConcurrencyId"
            sortProperties(6) = "DefaultAckLetterSignorCode"
            sortProperties(7) = "DefaultHardCreditAckStandardLetterId"
            sortProperties(8) = "DefaultSalutationCode"
            sortProperties(9) = "DefaultSoftCreditAckStandardLetterId"
            sortProperties(10) = "MatchingGiftProductId"
            sortProperties(11) = "ProductId"
            sortProperties(12) = "TributeDonationContactAcknowledgementLetterId"

            ' Acts as a filter, so only properties marked Bindable(True) are returned. Every
            ' public property in this class carries that mark.
            Dim attributes(0) As Attribute
            attributes(0) = New BindableAttribute(True)

            ' Properties are read from the API type that the application maps for this class, not
            ' necessarily from FundRaisingProduct itself. They are fetched through a shared type
            ' cache.
            baseDescriptors = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(FundRaisingProduct)), attributes)

            ' PropertyDescriptorCollection.Sort returns a new collection that puts the named
            ' properties first, in array order. Any properties not named follow in the default
            ' sort, so AddedBy comes first and TributeDonationContactAcknowledgementLetterId comes
            ' thirteenth.
            Return baseDescriptors.Sort(sortProperties)
        End Function

		 #End Region 


    End Class
End Namespace
