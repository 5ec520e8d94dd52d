' Maps one DRATATIX facility visit record onto the BusinessObject base and exposes each column as
' a typed property. Each getter casts the value that the base Getter returns for that column name,
' and each setter passes the new value to Setter under the same name. The two organisation ids are
' the exception: they live in Friend fields on this object and have no setter. The constructors
' forward to the base, and the serialization hooks log and then delegate. The shared
' PropertyDescriptors orders the Bindable(True) properties of the type the application maps to
' this class, which sets what binding code sees.
Imports Milerel.API.Core
Imports Milerel.Common.Core
Imports Milerel.Logging

Namespace CommunityInfo
<Serializable()> _
   <System.ComponentModel.Description("DRATATIX Facility Visits")> _
       Public Class DRATATIXFacilityVisit
        Inherits Milerel.API.Core.BusinessObject

        ''' <summary>
        ''' One logger is shared by all instances of the class, and each debug message below is
        ''' written with the calling object's BusinessContext.
        ''' </summary>
        Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
        ''' <summary>
        ''' Starts as String.Empty, so DRATATIXOrgId returns an empty string rather than Nothing
        ''' until code in the same assembly assigns the field; nothing in this class assigns it.
        ''' </summary>
        Friend _DRATATIXOrgId As String = String.Empty
        ''' <summary>
        ''' Follows the same pattern as _DRATATIXOrgId: it is Friend, starts as String.Empty and is
        ''' returned unchanged by DRATATIXOrgUnitId.
        ''' </summary>
        Friend _DRATATIXOrgUnitId As String = String.Empty

        ''' <summary>
        ''' An empty Sub New still calls the base class's parameterless constructor implicitly, so
        ''' the object starts with whatever state that constructor sets up.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        ''' <summary>
        ''' Passes the row to the base along with its container, and the typed properties below then
        ''' read that row's values by column name through Getter.
        ''' </summary>
        Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' Has the constructor signature that ISerializable deserialization calls. Field
        ''' initialisers run after MyBase.New in every constructor, so after this call the two
        ''' Friend id fields hold String.Empty.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        ''' <summary>
        ''' Names the collection type paired with this record. It must stay in step with
        ''' DRATATIXFacilityVisits.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                Return GetType(DRATATIXFacilityVisits)
            End Get
        End Property

        ''' <summary>
        ''' Logs, then defers entirely to the base, so serializing this record adds no state of its
        ''' own.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' Pairs with AddTransientPropertiesForSerialization and also only logs and delegates, so
        ''' the read side restores exactly what the base wrote.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            MyBase.DeserializeTransientProperties()
        End Sub

        ''' <summary>
        ''' Returns the Friend field directly with no Getter lookup, so this value is not read from
        ''' the record's named columns.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable ReadOnly Property DRATATIXOrgId() As String
            Get
                Return _DRATATIXOrgId
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable ReadOnly Property DRATATIXOrgUnitId() As String
            Get
                Return _DRATATIXOrgUnitId
            End Get
        End Property

        ''' <summary>
        ''' The getter casts whatever Getter returns with CType, so a boxed number such as 5 comes
        ''' back as "5", and a value that cannot convert throws InvalidCastException.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property MasterCustomerId() As String
            Get
                Return CType(Me.Getter("MasterCustomerId"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("MasterCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' If Getter returns Nothing, CType to Integer yields 0, so an unset SubCustomerId cannot
        ''' be told apart from a real 0.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property SubCustomerId() As Integer
            Get
                Return CType(Me.Getter("SubCustomerId"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me.Setter("SubCustomerId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property SeqNumber() As Long
            Get
                Return CType(Me.Getter("SeqNumber"), Long)
            End Get
            Set(ByVal value As Long)
                Me.Setter("SeqNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' If Getter returns Nothing, CType to Date yields the default Date of midnight on 1
        ''' January of year 1 rather than signalling that no date is set.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXDate() As Date
            Get
                Return CType(Me.Getter("DRATATIXDate"), Date)
            End Get
            Set(ByVal value As Date)
                Me.Setter("DRATATIXDate", value)
            End Set
        End Property

        ''' <summary>
        ''' DRATATIXTime is plain text kept apart from DRATATIXDate, so comparing or sorting it follows
        ''' string rules, not clock order.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXTime() As String
            Get
                Return CType(Me.Getter("DRATATIXTime"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("DRATATIXTime", value)
            End Set
        End Property

        ''' <summary>
        ''' AddedBy through ConcurrencyId have getters only, so this class offers no public way to
        ''' change the audit values; they are read by name through Getter like the rest.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable ReadOnly Property AddedBy() As String
            Get
                Return CType(Me.Getter("AddedBy"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CType(Me.Getter("AddedOn"), Date)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CType(Me.Getter("ChangedBy"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CType(Me.Getter("ChangedOn"), Date)
            End Get
        End Property

        ''' <summary>
        ''' Is cast to Long and, like the other audit fields, cannot be set from this class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CType(Me.Getter("ConcurrencyId"), Long)
            End Get
        End Property

        ''' <summary>
        ''' CType to Boolean also accepts the strings "True" and "False" and numbers, where any
        ''' nonzero number gives True.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXAccessAllowed() As Boolean
            Get
                Return CType(Me.Getter("DRATATIXAccessAllowed"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me.Setter("DRATATIXAccessAllowed", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXLastFirstName() As String
            Get
                Return CType(Me.Getter("DRATATIXLastFirstName"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("DRATATIXLastFirstName", value)
            End Set
        End Property

        ''' <summary>
        ''' DRATATIXCardId is a String, so leading zeros are kept as written, for example "0042".
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXCardId() As String
            Get
                Return CType(Me.Getter("DRATATIXCardId"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("DRATATIXCardId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
            Public Overridable Property DRATATIXBranch() As String
            Get
                Return CType(Me.Getter("DRATATIXBranch"), String)
            End Get
            Set(ByVal value As String)
                Me.Setter("DRATATIXBranch", value)
            End Set
        End Property

        ''' <summary>
        ''' Shadows hides the base class's shared PropertyDescriptors. Shared members bind by the
        ''' static type, so a call made through the BusinessObject type still reaches the base
        ''' version.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Listed names come first, in this order. Bindable properties that are not listed,
            ' such as DRATATIXOrgId and DRATATIXOrgUnitId, follow in the collection's default alphabetical
            ' order. Entries match by name, so renaming a property without updating this list
            ' sends it to that tail.
            Dim propertyList() As String = {"MasterCustomerId", "SubCustomerId", "SeqNumber", _
              "DRATATIXDate", "DRATATIXTime", "DRATATIXBranch", "AddedBy", "AddedOn", "ChangedBy", "ChangedOn", "ConcurrencyId", "DRATATIXAccessAllowed", "DRATATIXLastFirstName", "DRATATIXCardId", Nothing}

            ' Reads properties from whatever type the application maps to this class, which may
            ' not be DRATATIXFacilityVisit itself, and keeps only those marked Bindable(True). A
            ' property without that attribute is absent from the sorted result.
            Dim availableProperties As System.ComponentModel.PropertyDescriptorCollection = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DRATATIXFacilityVisit)), New System.Attribute() {New System.ComponentModel.BindableAttribute(True)})


            'perform the sort, specifying which properties to sort, and in what order.
            Return availableProperties.Sort(propertyList)
        End Function

    End Class
End Namespace
