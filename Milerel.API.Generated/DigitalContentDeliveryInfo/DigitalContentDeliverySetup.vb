Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.ComponentModel

Imports Milerel.API.Core

Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace DigitalContentDeliveryInfo
    '''<summary>
    '''	<para>DigitalContentDeliverySetup is the representation of the digital_content_delivery_setup</para>
    ''' </summary>
    <System.Serializable()> _
    <System.ComponentModel.Description("Digital Content Delivery Setup")> Public Class  DigitalContentDeliverySetup

        Inherits Milerel.API.Core.BusinessObject
        
        ''' <summary>
        ''' One logger for the whole class, shared by every instance; it is used only by the two
        ''' serialization hooks.
        ''' </summary>
        Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger

        #Region "Constructors"
        Public Sub New
            MyBase.New
        End Sub


        Public Sub New( _
                ByVal Container As Milerel.API.Core.BusinessObjectCollection _
                )
            ' Same as calling the container-and-row constructor with a Nothing row.
            MyBase.New (Container, Nothing)
        End Sub


        Public Sub New( _
                ByVal Container As Milerel.API.Core.BusinessObjectCollection, _
                ByVal Row As DataRow _
                )
            ' Both arguments go to the base as given; property reads afterwards return whatever
            ' values the base keeps under each name.
            MyBase.New (Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub


        ''' <summary>
        '''	Constructor to support de-serialization of object
        ''' </summary>
        ''' <param name="info"></param>
        ''' <param name="context"></param>
        Public Sub New( _
                ByVal info As SerializationInfo, _
                ByVal context As StreamingContext _
                )
            MyBase.New (info, context)
        End Sub

        #End Region


        Public Overrides ReadOnly Property ContainerType As Type
            Get
                ' This names DigitalContentDeliverySetupList as the collection type; if that class
                ' is renamed, this line has to change with it.
                Return GetType(DigitalContentDeliverySetupList)
            End Get
        End Property
        ''' <summary>
        ''' ' override this method to add transient properties when instance is serialized
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Logging comes before the base call, so the entry is written even if the base fails;
            ' no Register calls are added, so only the base's registrations happen.
            _logger.Debug(BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' add a call to each transient property's Register method in this method, to automatically serialize them
            MyBase.AddTransientPropertiesForSerialization()
        End Sub


        ''' <summary>
        ''' ' override this method to provide additional logic for transient property after object has been de-serialized
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overrides Sub DeserializeTransientProperties()
            ' Logs and then runs only the base logic, because this class adds no transient
            ' properties to restore.
            _logger.Debug(BusinessContext, "Executing DeserializeTransientProperties()")
            ' add a call to each transient property's Retrieve method in this method, to automatically de-serialize them
            MyBase.DeserializeTransientProperties()
        End Sub

        #Region "Property Getters and Setters"

        <Bindable(true)> _
        Public Overridable Property FileId As Int64
			
			Get
    			' FileId is Int64 here, while the send log declares its FileId as Decimal, so
    			' copying that value into this property is a narrowing conversion.
    			Return Getter("FileId")
		    End Get
		    Set (ByVal value As Int64)
    			' As with every setter here, MyBase.Setter runs the BusinessObject implementation
    			' directly and bypasses any subclass override of Setter.
    			MyBase.Setter("FileId", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property ProductId As Int64
			
			Get
    			Return Getter("ProductId")
		    End Get
		    Set (ByVal value As Int64)
    			MyBase.Setter("ProductId", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property FileName As String
			
			Get
    			Return Getter("FileName")
		    End Get
		    Set (ByVal value As String)
    			MyBase.Setter("FileName", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property DocumentTitle As String
			
			Get
    			Return Getter("DocumentTitle")
		    End Get
		    Set (ByVal value As String)
    			MyBase.Setter("DocumentTitle", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property Description As String
			
			Get
    			Return Getter("Description")
		    End Get
		    Set (ByVal value As String)
    			MyBase.Setter("Description", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property ValidFrom As Date
			
			Get
    			' ValidFrom and ValidTo are set independently; each setter passes its value
    			' straight to MyBase.Setter, and nothing in this class compares the two dates.
    			Return Getter("ValidFrom")
		    End Get
		    Set (ByVal value As Date)
    			MyBase.Setter("ValidFrom", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property ValidTo As Date
			
			Get
    			Return Getter("ValidTo")
		    End Get
		    Set (ByVal value As Date)
    			MyBase.Setter("ValidTo", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property LimitedDownloadsFlag As Boolean
			
			Get
    			' Setting LimitedDownloadsFlag does not change DownloadsAllowed, and
    			' DownloadsAllowed is accepted even when the flag is False, so code that reads one
    			' should also read the other.
    			Return Getter("LimitedDownloadsFlag")
		    End Get
		    Set (ByVal value As Boolean)
    			MyBase.Setter("LimitedDownloadsFlag", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property DownloadsAllowed As Int64
			
			Get
    			Return Getter("DownloadsAllowed")
		    End Get
		    Set (ByVal value As Int64)
    			MyBase.Setter("DownloadsAllowed", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property DisplayCopyrightFlag As Boolean
			
			Get
    			Return Getter("DisplayCopyrightFlag")
		    End Get
		    Set (ByVal value As Boolean)
    			MyBase.Setter("DisplayCopyrightFlag", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property CopyrightText As String
			
			Get
    			Return Getter("CopyrightText")
		    End Get
		    Set (ByVal value As String)
    			MyBase.Setter("CopyrightText", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property AllowedTimeToDownload As Int32
			
			Get
    			' The Int32 carries no unit of its own; TimeToDownloadUnitCode is a separate
    			' string property, and this class never checks one against the other.
    			Return Getter("AllowedTimeToDownload")
		    End Get
		    Set (ByVal value As Int32)
    			MyBase.Setter("AllowedTimeToDownload", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property TimeToDownloadUnitCode As String
			
			Get
    			Return Getter("TimeToDownloadUnitCode")
		    End Get
		    Set (ByVal value As String)
    			MyBase.Setter("TimeToDownloadUnitCode", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable ReadOnly Property AddedBy As String
			
			Get
    			' AddedBy through ConcurrencyId have no setter, so code using this class can only
    			' read them; their values come from whatever the base object already holds under
    			' these names.
    			Return Getter("AddedBy")
		    End Get
        End Property

        <Bindable(true)> _
        Public Overridable ReadOnly Property AddedOn As Date
			
			Get
    			Return Getter("AddedOn")
		    End Get
        End Property

        <Bindable(true)> _
        Public Overridable ReadOnly Property ChangedBy As String
			
			Get
    			Return Getter("ChangedBy")
		    End Get
        End Property

        <Bindable(true)> _
        Public Overridable ReadOnly Property ChangedOn As Date
			
			Get
    			Return Getter("ChangedOn")
		    End Get
        End Property

        <Bindable(true)> _
        Public Overridable ReadOnly Property ConcurrencyId As Int64
			
			Get
    			Return Getter("ConcurrencyId")
		    End Get
        End Property

        <Bindable(true)> _
        Public Overridable Property DisplayCopyrightAccessFlag As Boolean
			
			Get
    			' These access and display flags are declared after the audit properties, and
    			' propertyList also keeps them after ConcurrencyId.
    			Return Getter("DisplayCopyrightAccessFlag")
		    End Get
		    Set (ByVal value As Boolean)
    			MyBase.Setter("DisplayCopyrightAccessFlag", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property AccessDownloadFlag As Boolean
			
			Get
    			Return Getter("AccessDownloadFlag")
		    End Get
		    Set (ByVal value As Boolean)
    			MyBase.Setter("AccessDownloadFlag", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property AccessViewFlag As Boolean
			
			Get
    			Return Getter("AccessViewFlag")
		    End Get
		    Set (ByVal value As Boolean)
    			MyBase.Setter("AccessViewFlag", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property AllowPrintFlag As Boolean
			
			Get
    			Return Getter("AllowPrintFlag")
		    End Get
		    Set (ByVal value As Boolean)
    			MyBase.Setter("AllowPrintFlag", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property DisplayWatermarkFlag As Boolean
			
			Get
    			Return Getter("DisplayWatermarkFlag")
		    End Get
		    Set (ByVal value As Boolean)
    			MyBase.Setter("DisplayWatermarkFlag", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property ContentSize As String
			
			Get
    			' ContentSize is a String, so any size is kept exactly as the stored text, and
    			' this class does no numeric parsing of it.
    			Return Getter("ContentSize")
		    End Get
		    Set (ByVal value As String)
    			MyBase.Setter("ContentSize", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property WatermarkText As String
			
			Get
    			Return Getter("WatermarkText")
		    End Get
		    Set (ByVal value As String)
    			MyBase.Setter("WatermarkText", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property ContentSourceCode As String
			
			Get
    			Return Getter("ContentSourceCode")
		    End Get
		    Set (ByVal value As String)
    			MyBase.Setter("ContentSourceCode", value)
		    End Set
        End Property

        <Bindable(true)> _
        Public Overridable Property ContentTypeCode As String
			
			Get
    			Return Getter("ContentTypeCode")
		    End Get
		    Set (ByVal value As String)
    			MyBase.Setter("ContentTypeCode", value)
		    End Set
        End Property


        ''' <summary>
        ''' This default method can be overridden by Overriding PropertyDescriptors() on the API Type
        ''' </summary>
        '''<remarks>Modifying this method has no effect and will be overwritten</remarks>
        Public Shared Overloads Function PropertyDescriptors As System.ComponentModel.PropertyDescriptorCollection
            ' Every property in this class carries BindableAttribute(true), so this filter
            ' excludes none of them.
            Dim attributes() As Attribute = {New BindableAttribute(true)}
            ' Names in this list set the descriptor order: the last four come out as
            ' ContentSourceCode, ContentSize, ContentTypeCode, WatermarkText, even though they are
            ' declared as ContentSize, WatermarkText, ContentSourceCode, ContentTypeCode.
            Dim propertyList() As String = {"FileId", "ProductId", "FileName", "DocumentTitle", "Description", "ValidFrom", "ValidTo", "LimitedDownloadsFlag", "DownloadsAllowed", "DisplayCopyrightFlag", "CopyrightText", "AllowedTimeToDownload", "TimeToDownloadUnitCode", "AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", "DisplayCopyrightAccessFlag", "AccessDownloadFlag", "AccessViewFlag", "AllowPrintFlag", "DisplayWatermarkFlag", "ContentSourceCode", "ContentSize", "ContentTypeCode", "WatermarkText", Nothing}
            ' Properties are read from the type GetAPITypeForInterface returns for this class, not
            ' from GetType directly, so the descriptors belong to that returned type.
            Dim properties As PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DigitalContentDeliverySetup)), attributes)

            ' Sort gives back a new collection, with any descriptors missing from propertyList
            ' placed after the listed ones.
            Return properties.Sort(propertyList)
        End Function

        #End Region

    End Class

End Namespace
