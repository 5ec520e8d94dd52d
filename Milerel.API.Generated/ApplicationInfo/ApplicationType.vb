Option Strict On
Imports Milerel.Logging
Imports Milerel.API.Core

Namespace ApplicationInfo

#Region " Generated: ApplicationTypes"

''' <summary>
''' ApplicationType business object.
''' </summary>
<Serializable()> _
<System.ComponentModel.Description("Application Type")> _
Public Class ApplicationType
  Inherits BusinessObject

  ''' <summary>
  ''' The logger is shared, so all instances of this class write under one class logger.
  ''' </summary>
  Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger()

#Region " Constructors "

  ''' <summary>
  ''' Default constructor.
  ''' Use the Container BusinessObjectCollection to Add this businessObject
  ''' </summary>
  Public Sub New()
    ' The object is built without a container or row. Per the summary, it is joined to a
    ' collection through that collection's Add.
    MyBase.New()
  End Sub

  ''' <summary>
  ''' Non-default constructor.
  ''' </summary>
  ''' <param name="Container"></param>
  Public Sub New(ByVal Container As BusinessObjectCollection)
    ' Nothing is passed as the row, so the object is tied to the container but starts with no data
    ' row.
    MyBase.New(Container, Nothing)
  End Sub

  ''' <summary>
  ''' Non-default constructor called from the BusinessObjectCollection Add(dr) method
  ''' </summary>
  ''' <param name="Container"></param>
  ''' <param name="Row"></param>
  Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
    ' The Add(dr) path goes through here, wrapping an existing row in the given container.
    MyBase.New(Container, Row)
  End Sub

  ''' <summary>
  ''' Non-default constructor based on the passed-in Schema
  ''' </summary>
  ''' <param name="Schema"></param>
  Public Sub New(ByVal Schema As Schema)
    ' Builds the object from the given Schema rather than from a container or row.
    MyBase.New(Schema)
  End Sub

  ''' <summary>
  ''' Serialization constructor.
  ''' </summary>
  ''' <param name="info"></param>
  ''' <param name="context"></param>
  Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
    ' Deserialization goes through this signature. It only forwards to the base, so any transient
    ' state is restored in DeserializeTransientProperties.
    MyBase.New(info, context)
  End Sub
#End Region

#Region " ContainerType "

  ''' <summary>
  ''' Return type of the ApplicationTypes collection which contains this business object.
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides ReadOnly Property ContainerType() As Type
    Get
      ' Names the collection type that holds these objects. This must stay ApplicationTypes, the
      ' collection the constructors take as Container.
      Return GetType(ApplicationTypes)
    End Get
  End Property

#End Region

#Region " Serialization methods "
  ''' <summary>
  ''' Logs and adds the transient properties for serialization.
  ''' </summary>
  ''' <remarks></remarks>
  Protected Overrides Sub AddTransientPropertiesForSerialization()
    ' The entry is logged before the base call, so it appears even if the base throws.
    ' BusinessContext is cast to IBusinessContext for the logger call.
    _logger.Debug(CType(BusinessContext, Milerel.Common.Core.IBusinessContext), "Executing AddTransientPropertiesForSerialization()")
    ' The base does the actual work. This class adds no transient properties of its own, since its
    ' Transient Properties region is empty.
    MyBase.AddTransientPropertiesForSerialization()
  End Sub

  ''' <summary>
  ''' Logs and deserializes the transient properties.
  ''' </summary>
  ''' <remarks></remarks>
  Protected Overrides Sub DeserializeTransientProperties()
    ' As on the serialize side, the entry is logged before the base runs.
    _logger.Debug(CType(BusinessContext, Milerel.Common.Core.IBusinessContext), "Executing DeserializeTransientProperties()")
    MyBase.DeserializeTransientProperties()
  End Sub

#End Region

#Region " Transient Properties "

#End Region

#Region " Properties "

  ''' <summary>
  ''' Gets/sets the ActiveFlag value.
  ''' </summary>
  ''' <value>
  ''' <c>Boolean (System.Boolean)</c> value indicating the type of application being used for
  ''' membership and subscription services.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property ActiveFlag() As Boolean
    Get
      ' Each property reads and writes its value by a string key equal to its own name. Renaming a
      ' property means changing both literals and its entry in PropertyDescriptors. If Getter
      ' returns Nothing, CType gives False for a Boolean.
      Return CType(Getter("ActiveFlag"), Boolean)
    End Get
    Set(ByVal Value As Boolean)
      ' Setting ActiveFlag does not touch StatusChangeDate. A caller that changes the status must
      ' set that date itself.
      Setter("ActiveFlag", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets the AddedBy value.
  ''' </summary>
  ''' <value>
  ''' <c>String</c> value indicating Added By.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable ReadOnly Property AddedBy() As String
    Get
      ' AddedBy is read-only, like the other audit stamps and ConcurrencyId. If Getter returns
      ' Nothing, the result is Nothing, not an empty string.
      Return CType(Getter("AddedBy"), String)
    End Get
  End Property

  ''' <summary>
  ''' Gets the AddedOn value.
  ''' </summary>
  ''' <value>
  ''' <c>DateTime</c> value indicating Added On.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable ReadOnly Property AddedOn() As Date
    Get
      ' AddedOn has no setter here, so the value can only come in through the row or
      ' deserialization. If Getter returns Nothing, CType gives Date.MinValue.
      Return CType(Getter("AddedOn"), Date)
    End Get
  End Property

  ''' <summary>
  ''' Gets/sets the AllowImageFlag value.
  ''' </summary>
  ''' <value>
  ''' <c>Boolean (System.Boolean)</c> value indicating whether a photo file may be uploaded for an application.  For example a Contact photo, Product photo, etc.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property AllowImageFlag() As Boolean
    Get
      Return CType(Getter("AllowImageFlag"), Boolean)
    End Get
    Set(ByVal Value As Boolean)
      Setter("AllowImageFlag", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets the ChangedBy value.
  ''' </summary>
  ''' <value>
  ''' <c>String</c> value indicating Changed By.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable ReadOnly Property ChangedBy() As String
    Get
      Return CType(Getter("ChangedBy"), String)
    End Get
  End Property

  ''' <summary>
  ''' Gets the ChangedOn value.
  ''' </summary>
  ''' <value>
  ''' <c>DateTime</c> value indicating Changed On.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable ReadOnly Property ChangedOn() As Date
    Get
      Return CType(Getter("ChangedOn"), Date)
    End Get
  End Property

  ''' <summary>
  ''' Gets/sets the CodeLength value.
  ''' </summary>
  ''' <value>
  ''' <c>Int32</c> value indicating the number of characters in the application code.  For example a VolunteerCode that has the format 'VOL-XXXXX' would have a Code Length of 9
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CodeLength() As Integer
    Get
      ' The length counts every character of the code, prefix and separator included. For
      ' 'VOL-XXXXX' that is 3 letters + 1 hyphen + 5 placeholders = 9. If Getter returns Nothing,
      ' CType gives 0.
      Return CType(Getter("CodeLength"), Integer)
    End Get
    Set(ByVal Value As Integer)
      Setter("CodeLength", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the CodeOption1Caption value.
  ''' </summary>
  ''' <value>
  ''' <c>String</c> value indicating Code Option 1 Caption.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CodeOption1Caption() As String
    Get
      Return CType(Getter("CodeOption1Caption"), String)
    End Get
    Set(ByVal Value As String)
      Setter("CodeOption1Caption", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the CodeOption1RequiredFlag value.
  ''' </summary>
  ''' <value>
  ''' <c>Boolean (System.Boolean)</c> value indicating Code Option 1 Required.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CodeOption1RequiredFlag() As Boolean
    Get
      Return CType(Getter("CodeOption1RequiredFlag"), Boolean)
    End Get
    Set(ByVal Value As Boolean)
      Setter("CodeOption1RequiredFlag", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the CodeOption2Caption value.
  ''' </summary>
  ''' <value>
  ''' <c>String</c> value indicating Code Option 2 Caption.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CodeOption2Caption() As String
    Get
      Return CType(Getter("CodeOption2Caption"), String)
    End Get
    Set(ByVal Value As String)
      Setter("CodeOption2Caption", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the CodeOption2RequiredFlag value.
  ''' </summary>
  ''' <value>
  ''' <c>Boolean (System.Boolean)</c> value indicating Code Option 2 Required.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CodeOption2RequiredFlag() As Boolean
    Get
      Return CType(Getter("CodeOption2RequiredFlag"), Boolean)
    End Get
    Set(ByVal Value As Boolean)
      Setter("CodeOption2RequiredFlag", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the CodeOption3Caption value.
  ''' </summary>
  ''' <value>
  ''' <c>String</c> value indicating Code Option 3 Caption.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CodeOption3Caption() As String
    Get
      Return CType(Getter("CodeOption3Caption"), String)
    End Get
    Set(ByVal Value As String)
      Setter("CodeOption3Caption", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the CodeOption3RequiredFlag value.
  ''' </summary>
  ''' <value>
  ''' <c>Boolean (System.Boolean)</c> value indicating Code Option 3 Required.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CodeOption3RequiredFlag() As Boolean
    Get
      Return CType(Getter("CodeOption3RequiredFlag"), Boolean)
    End Get
    Set(ByVal Value As Boolean)
      Setter("CodeOption3RequiredFlag", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the CodeOption4Caption value.
  ''' </summary>
  ''' <value>
  ''' <c>String</c> value indicating Code Option 4 Caption.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CodeOption4Caption() As String
    Get
      Return CType(Getter("CodeOption4Caption"), String)
    End Get
    Set(ByVal Value As String)
      Setter("CodeOption4Caption", Value)
    End Set
  End Property


  ''' <summary>
  ''' Gets/sets the CodeOption4RequiredFlag value.
  ''' </summary>
  ''' <value>
  ''' <c>Boolean (System.Boolean)</c> value indicating Code Option 4 Required.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CodeOption4RequiredFlag() As Boolean
    Get
      Return CType(Getter("CodeOption4RequiredFlag"), Boolean)
    End Get
    Set(ByVal Value As Boolean)
      Setter("CodeOption4RequiredFlag", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the CodeOption5Caption value.
  ''' </summary>
  ''' <value>
  ''' <c>String</c> value indicating Code Option 5 Caption.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CodeOption5Caption() As String
    Get
      Return CType(Getter("CodeOption5Caption"), String)
    End Get
    Set(ByVal Value As String)
      Setter("CodeOption5Caption", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the CodeOption5RequiredFlag value.
  ''' </summary>
  ''' <value>
  ''' <c>Boolean (System.Boolean)</c> value indicating Code Option 5 Required.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CodeOption5RequiredFlag() As Boolean
    Get
      Return CType(Getter("CodeOption5RequiredFlag"), Boolean)
    End Get
    Set(ByVal Value As Boolean)
      Setter("CodeOption5RequiredFlag", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the CodeOption6Caption value.
  ''' </summary>
  ''' <value>
  ''' <c>String</c> value indicating Code Option 6 Caption.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CodeOption6Caption() As String
    Get
      Return CType(Getter("CodeOption6Caption"), String)
    End Get
    Set(ByVal Value As String)
      Setter("CodeOption6Caption", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the CodeOption6RequiredFlag value.
  ''' </summary>
  ''' <value>
  ''' <c>Boolean (System.Boolean)</c> value indicating Code Option 6 Required.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property CodeOption6RequiredFlag() As Boolean
    Get
      Return CType(Getter("CodeOption6RequiredFlag"), Boolean)
    End Get
    Set(ByVal Value As Boolean)
      Setter("CodeOption6RequiredFlag", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets the ConcurrencyId value.
  ''' </summary>
  ''' <value>
  ''' <c>Int64</c> value indicating Concurrency Id.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable ReadOnly Property ConcurrencyId() As Long
    Get
      ' ConcurrencyId is read-only here, and if Getter returns Nothing it reads as 0.
      Return CType(Getter("ConcurrencyId"), Long)
    End Get
  End Property

  ''' <summary>
  ''' Gets/sets the Description value.
  ''' </summary>
  ''' <value>
  ''' <c>String</c> value indicating Description.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property Description() As String
    Get
      Return CType(Getter("Description"), String)
    End Get
    Set(ByVal Value As String)
      Setter("Description", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the FixedCodesFlag value.
  ''' </summary>
  ''' <value>
  ''' <c>Boolean (System.Boolean)</c> value indicating whether or not fixed codes will be used for the application being used for membership and subscription services.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property FixedCodesFlag() As Boolean
    Get
      Return CType(Getter("FixedCodesFlag"), Boolean)
    End Get
    Set(ByVal Value As Boolean)
      ' Only the flag is stored here. Nothing in this class checks codes against it or against
      ' CodeLength.
      Setter("FixedCodesFlag", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the Option1 value.
  ''' </summary>
  ''' <value>
  ''' <c>String</c> value indicating Option 1.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property Option1() As String
    Get
      Return CType(Getter("Option1"), String)
    End Get
    Set(ByVal Value As String)
      Setter("Option1", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the Option2 value.
  ''' </summary>
  ''' <value>
  ''' <c>String</c> value indicating Option 2.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property Option2() As String
    Get
      Return CType(Getter("Option2"), String)
    End Get
    Set(ByVal Value As String)
      Setter("Option2", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the Option3 value.
  ''' </summary>
  ''' <value>
  ''' <c>String</c> value indicating Option 3.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property Option3() As String
    Get
      Return CType(Getter("Option3"), String)
    End Get
    Set(ByVal Value As String)
      Setter("Option3", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the Option4 value.
  ''' </summary>
  ''' <value>
  ''' <c>String</c> value indicating Option 4.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property Option4() As String
    Get
      Return CType(Getter("Option4"), String)
    End Get
    Set(ByVal Value As String)
      Setter("Option4", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the Option5 value.
  ''' </summary>
  ''' <value>
  ''' <c>String</c> value indicating Option 5.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property Option5() As String
    Get
      Return CType(Getter("Option5"), String)
    End Get
    Set(ByVal Value As String)
      Setter("Option5", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the Option6 value.
  ''' </summary>
  ''' <value>
  ''' <c>String</c> value indicating Option 6.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property Option6() As String
    Get
      Return CType(Getter("Option6"), String)
    End Get
    Set(ByVal Value As String)
      Setter("Option6", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the PrimaryCode value.
  ''' </summary>
  ''' <value>
  ''' <c>String</c> value indicating Primary Code.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property PrimaryCode() As String
    Get
      Return CType(Getter("PrimaryCode"), String)
    End Get
    Set(ByVal Value As String)
      Setter("PrimaryCode", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the ScreenRestriction value.
  ''' </summary>
  ''' <value>
  ''' <c>String</c> value indicating Screen Restriction.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property ScreenRestriction() As String
    Get
      Return CType(Getter("ScreenRestriction"), String)
    End Get
    Set(ByVal Value As String)
      Setter("ScreenRestriction", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the StatusChangeDate value.
  ''' </summary>
  ''' <value>
  ''' <c>DateTime</c> value indicating the last date that the Active status of the application was changed.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property StatusChangeDate() As Date
    Get
      ' If Getter returns Nothing, this reads as Date.MinValue rather than failing.
      Return CType(Getter("StatusChangeDate"), Date)
    End Get
    Set(ByVal Value As Date)
      Setter("StatusChangeDate", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the SystemFlag value.
  ''' </summary>
  ''' <value>
  ''' <c>Boolean (System.Boolean)</c> value indicating whether or not the application manually added through the application window and not system defined.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property SystemFlag() As Boolean
    Get
      Return CType(Getter("SystemFlag"), Boolean)
    End Get
    Set(ByVal Value As Boolean)
      ' The stored flag is kept as given. Nothing in this class blocks editing or deleting a
      ' record based on it.
      Setter("SystemFlag", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the Type value.
  ''' </summary>
  ''' <value>
  ''' <c>String</c> value indicating Type.
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property Type() As String
    Get
      Return CType(Getter("Type"), String)
    End Get
    Set(ByVal Value As String)
      Setter("Type", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the ImageResizeCode value.
  ''' </summary>
  ''' <value>
  ''' <c>String</c> value 
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property ImageResizeCode() As String
    Get
      Return CType(Getter("ImageResizeCode"), String)
    End Get
    Set(ByVal Value As String)
      Setter("ImageResizeCode", Value)
    End Set
  End Property

  ''' <summary>
  ''' Gets/sets the Subsystem value.
  ''' </summary>
  ''' <value>
  ''' <c>String</c> value 
  ''' </value>
  <System.ComponentModel.Bindable(True)> _
  Public Overridable Property Subsystem() As String
    Get
      Return CType(Getter("Subsystem"), String)
    End Get
    Set(ByVal Value As String)
      Setter("Subsystem", Value)
    End Set
  End Property
#End Region

#Region "PropertyDescriptors() method"

  ''' <summary>
  ''' returns the shared ComponentModel PropertyDescriptorCollection for this class
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
    ' Attributes(0) declares a one-element array. It holds the single Bindable(True) attribute.
    Dim attributes(0) As Attribute
    attributes(0) = New System.ComponentModel.BindableAttribute(True)

    ' VB sizes an array by its upper index, so New String(35) has 36 slots, and only indexes 0
    ' through 34 are filled below. To add a bound property, give it a name here in the right place
    ' and check the bound and the later indexes.
    Dim sortedProperties As String() = New String(35) {}
    sortedProperties(0) = "ActiveFlag"
    sortedProperties(1) = "AddedBy"
    sortedProperties(2) = "AddedOn"
    sortedProperties(3) = "AllowImageFlag"
    sortedProperties(4) = "ChangedBy"
    sortedProperties(5) = "ChangedOn"
    sortedProperties(6) = "CodeLength"
    sortedProperties(7) = "CodeOption1Caption"
    sortedProperties(8) = "CodeOption1RequiredFlag"
    sortedProperties(9) = "CodeOption2Caption"
    sortedProperties(10) = "CodeOption2RequiredFlag"
    sortedProperties(11) = "CodeOption3Caption"
    sortedProperties(12) = "CodeOption3RequiredFlag"
    sortedProperties(13) = "CodeOption4Caption"
    sortedProperties(14) = "CodeOption4RequiredFlag"
    sortedProperties(15) = "CodeOption5Caption"
    sortedProperties(16) = "CodeOption5RequiredFlag"
    sortedProperties(17) = "CodeOption6Caption"
    sortedProperties(18) = "CodeOption6RequiredFlag"
    sortedProperties(19) = "ConcurrencyId"
    sortedProperties(20) = "Description"
    sortedProperties(21) = "FixedCodesFlag"
    sortedProperties(22) = "ImageResizeCode"
    sortedProperties(23) = "Option1"
    sortedProperties(24) = "Option2"
    sortedProperties(25) = "Option3"
    sortedProperties(26) = "Option4"
    sortedProperties(27) = "Option5"
    sortedProperties(28) = "Option6"
    sortedProperties(29) = "PrimaryCode"
    sortedProperties(30) = "ScreenRestriction"
    sortedProperties(31) = "StatusChangeDate"
    sortedProperties(32) = "Subsystem"
    sortedProperties(33) = "SystemFlag"
    sortedProperties(34) = "Type"


    ' The attribute array is passed to the property lookup along with the type. Every property in
    ' this class carries Bindable(True), which matches that attribute.
    Dim coll = App.TypeCache.GetProperties(App.GetAPITypeForInterface(GetType(ApplicationType)), attributes)
    Return coll.Sort(sortedProperties)
  End Function

#End Region

End Class

#End Region

End Namespace
