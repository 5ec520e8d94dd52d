' Exposes the values of one stored health record as typed, bindable properties. Most properties
' read by passing a fixed key string to the base Getter and converting the Object it returns with
' CType. Writable ones pass the same key and the new value to the base Setter, so the key string
' is the only link between a property and its stored value. Two identifiers are kept in Friend
' fields of this class instead of going through the base. The shared PropertyDescriptors function
' returns the bindable descriptors in a fixed display order, and ContainerType pairs each record
' with DRATATIXCustomerHealthInfoList.
Option Strict On
Imports System.Runtime.Serialization


Namespace CommunityInfo

''' <summary>
''' Health record for one participant, exposed as bindable properties over the base business object.
''' All persisted fields go through the base Getter and Setter by name; only DRATATIXOrgId and
''' DRATATIXOrgUnitId are held in fields of this class.
''' </summary>
<Serializable()> _
<System.ComponentModel.Description("DRATATIX Customer Health Info List")> _
Public Class DRATATIXCustomerHealthInfo
    Inherits Milerel.API.Core.BusinessObject

    ''' <summary>
    ''' Current class logger
    ''' </summary>
    Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger()

#Region "constructor"
    ''' <summary>
    ''' The parameterless form passes nothing to the base, so container, row and schema are left to
    ''' the base's own defaults.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Behaves like the two-argument overload below with Row set to Nothing: the record is tied to
    ''' Container, but no DataRow is handed to the base.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection)
        MyBase.New(Container, Nothing)
    End Sub

    ''' <summary>
    ''' Container and Row go to the base unchanged; every Getter and Setter call in this class then
    ''' works against what the base holds for them.
    ''' </summary>
    Public Sub New(ByVal Container As Milerel.API.Core.BusinessObjectCollection, ByVal Row As System.Data.DataRow)
        MyBase.New(Container, Row)
    End Sub

    ''' <summary>
    ''' Starts the record from a Schema instead of a container; neither a container nor a row is
    ''' passed.
    ''' </summary>
    Public Sub New(ByVal Schema As Milerel.API.Core.Schema)
        MyBase.New(Schema)
    End Sub

    ''' <summary>
    ''' Has the signature that runtime serialization looks for when it rebuilds an ISerializable
    ''' object. The class is marked Serializable, and the base accepts the same pair. If the base
    ''' implements ISerializable, removing this overload would make deserializing a record fail.
    ''' </summary>
    Public Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    Public Overrides ReadOnly Property ContainerType() As System.Type
        Get
            ' The collection type that holds these records. It must stay
            ' DRATATIXCustomerHealthInfoList for the base to pair record and list.
            Return GetType(Milerel.API.Generated.CommunityInfo.DRATATIXCustomerHealthInfoList)
        End Get
    End Property

    ''' <summary>
    ''' Called by the Base class to check whether custom properties exist that should be serialized
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub AddTransientPropertiesForSerialization()
        ' This override adds nothing of its own to serialization, and that includes the two Friend
        ' fields _DRATATIXOrgId and _DRATATIXOrgUnitId.
        _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
        ' Keeping the base call preserves whatever the base itself registers; returning before it
        ' would skip that step.
        MyBase.AddTransientPropertiesForSerialization()
    End Sub

    ''' <summary>
    ''' Called by the Base class to deserialize the custom properties
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub DeserializeTransientProperties()
        ' Pairs with AddTransientPropertiesForSerialization above: anything added there would need
        ' reading back here, in this step.
        _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
        MyBase.DeserializeTransientProperties()
    End Sub

#End Region

#Region "CustomProperties"

#End Region

#Region "PropertyList"
    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property DRATATIXOrgId() As String
        Get
            ' Reads the field directly and bypasses the base Getter, so this value never comes
            ' from the record's named stored values.
            Return _DRATATIXOrgId
        End Get
    End Property

    ''' <summary>
    ''' Friend, so only code inside this assembly can assign it; everyone else sees it read-only
    ''' through DRATATIXOrgId. As a plain field, it is not one of the keyed values handled by Getter
    ''' and Setter.
    ''' </summary>
    Friend _DRATATIXOrgId As String = String.Empty

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property DRATATIXOrgUnitId() As String
        Get
            ' Returns the field as it stands, so an assignment of Nothing from inside the assembly
            ' would make this return Nothing instead of String.Empty.
            Return _DRATATIXOrgUnitId
        End Get
    End Property

    ''' <summary>
    ''' Same rule as _DRATATIXOrgId: empty string until assigned from inside the assembly.
    ''' </summary>
    Friend _DRATATIXOrgUnitId As String = String.Empty

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXInsuredName() As String
        Get
            ' Getter returns Object, and Option Strict On forces the explicit CType. A Nothing
            ' result stays Nothing here, not String.Empty.
            Return CType(Getter("DRATATIXInsuredName"), String)
        End Get
        Set(ByVal Value As String)
            ' This key must match the one that Getter reads above it. The compiler cannot check
            ' these strings, so a typo in either one still builds and sends reads and writes to
            ' different keys.
            Setter("DRATATIXInsuredName", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXRelParticiant() As String
        Get
            ' The key keeps the property's spelling exactly as written, and propertySort repeats
            ' that spelling. A rename must change the property, both key strings and the
            ' propertySort entry together; otherwise the property drops out of its place into the
            ' alphabetical tail.
            Return CType(Getter("DRATATIXRelParticiant"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXRelParticiant", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXAuthDate() As Date
        Get
            ' For Date properties, a Nothing from Getter converts to Date's default value
            ' (Date.MinValue) rather than failing. An unset date and that value therefore read the
            ' same.
            Return CType(Getter("DRATATIXAuthDate"), Date)
        End Get
        Set(ByVal Value As Date)
            ' Value is boxed to Object for Setter. Assigning Nothing to this property passes
            ' Date.MinValue, because a Date parameter cannot hold Nothing.
            Setter("DRATATIXAuthDate", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXClinicAddress() As String
        Get
            Return CType(Getter("DRATATIXClinicAddress"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXClinicAddress", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXClinicAddress1() As String
        Get
            ' The trailing 1 makes this a separate key with its own stored value and its own slot,
            ' 5, in propertySort, right after DRATATIXClinicAddress at 4.
            Return CType(Getter("DRATATIXClinicAddress1"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXClinicAddress1", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXClinicPhone() As String
        Get
            Return CType(Getter("DRATATIXClinicPhone"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXClinicPhone", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXConditionsRequiredSpecialCare() As String
        Get
            ' This text value and the DRATATIXConditionsSpecialCare flag below are stored under
            ' different keys and are set independently; propertySort places them at 7 and 8.
            Return CType(Getter("DRATATIXConditionsRequiredSpecialCare"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXConditionsRequiredSpecialCare", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXConditionsSpecialCare() As Boolean
        Get
            ' For Boolean properties, a Nothing from Getter converts to False. An unset flag
            ' therefore cannot be told apart from an explicit False through this property.
            Return CType(Getter("DRATATIXConditionsSpecialCare"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Setter("DRATATIXConditionsSpecialCare", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXDentistCity() As String
        Get
            ' The dentist address parts (City, Name, State, Zip) sit together at 9 to 12 in
            ' propertySort, in alphabetical order of their suffixes.
            Return CType(Getter("DRATATIXDentistCity"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXDentistCity", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXDentistName() As String
        Get
            Return CType(Getter("DRATATIXDentistName"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXDentistName", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXDentistState() As String
        Get
            Return CType(Getter("DRATATIXDentistState"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXDentistState", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXDentistZip() As String
        Get
            Return CType(Getter("DRATATIXDentistZip"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXDentistZip", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXDescriptionAca() As String
        Get
            ' Stored under its own key, separate from DRATATIXDescriptionYes; propertySort keeps
            ' the two adjacent, at 13 and 14.
            Return CType(Getter("DRATATIXDescriptionAca"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXDescriptionAca", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXDescriptionYes() As String
        Get
            Return CType(Getter("DRATATIXDescriptionYes"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXDescriptionYes", Value)
        End Set
    End Property

    ''' <summary>
    ''' No check ties this flag to DRATATIXDietaryRestrictionsDescription; either can be set without the
    ''' other. The same holds for the other flag and description pairs.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXDietaryRestrictions() As Boolean
        Get
            Return CType(Getter("DRATATIXDietaryRestrictions"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Setter("DRATATIXDietaryRestrictions", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXDietaryRestrictionsDescription() As String
        Get
            ' A Nothing from Getter stays Nothing here, so code that tests this description
            ' against the flag must handle both Nothing and String.Empty.
            Return CType(Getter("DRATATIXDietaryRestrictionsDescription"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXDietaryRestrictionsDescription", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXDntClinicAddress() As String
        Get
            Return CType(Getter("DRATATIXDntClinicAddress"), String)
        End Get
        Set(ByVal Value As String)
            ' These clinic values are stored under keys of their own, so they are distinct from
            ' DRATATIXClinicAddress and its siblings even though the names are close.
            Setter("DRATATIXDntClinicAddress", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXDntClinicAddress1() As String
        Get
            Return CType(Getter("DRATATIXDntClinicAddress1"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXDntClinicAddress1", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXDntClinicPhone() As String
        Get
            Return CType(Getter("DRATATIXDntClinicPhone"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXDntClinicPhone", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXDrsCare() As Boolean
        Get
            ' This flag and DRATATIXDrsCareDescription are another independent pair, kept adjacent
            ' at 20 and 21 in propertySort.
            Return CType(Getter("DRATATIXDrsCare"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Setter("DRATATIXDrsCare", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXDrsCareDescription() As String
        Get
            Return CType(Getter("DRATATIXDrsCareDescription"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXDrsCareDescription", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXDtp() As Date
        Get
            ' Like the other Date properties, this reads Date.MinValue when Getter returns
            ' Nothing.
            Return CType(Getter("DRATATIXDtp"), Date)
        End Get
        Set(ByVal Value As Date)
            Setter("DRATATIXDtp", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXHealthHistoryDate() As Date
        Get
            ' Matched in propertySort by DRATATIXHealthHistoryBranch, which comes just before it
            ' at 23.
            Return CType(Getter("DRATATIXHealthHistoryDate"), Date)
        End Get
        Set(ByVal Value As Date)
            Setter("DRATATIXHealthHistoryDate", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXHealthInsurance() As Boolean
        Get
            Return CType(Getter("DRATATIXHealthInsurance"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Setter("DRATATIXHealthInsurance", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXMedicalAllergies() As Boolean
        Get
            Return CType(Getter("DRATATIXMedicalAllergies"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Setter("DRATATIXMedicalAllergies", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXMedicalAllergiesDescription() As String
        Get
            Return CType(Getter("DRATATIXMedicalAllergiesDescription"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXMedicalAllergiesDescription", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXMmr() As Date
        Get
            ' Read through the same Date conversion as DRATATIXDtp, DRATATIXPcv, DRATATIXPolio,
            ' DRATATIXTetanus and DRATATIXVaricella, so each of them reads Date.MinValue when
            ' Getter returns Nothing.
            Return CType(Getter("DRATATIXMmr"), Date)
        End Get
        Set(ByVal Value As Date)
            Setter("DRATATIXMmr", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXOcinfoAcknowledgement() As Boolean
        Get
            ' False both when the stored value is False and when Getter returns Nothing.
            Return CType(Getter("DRATATIXOcinfoAcknowledgement"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Setter("DRATATIXOcinfoAcknowledgement", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXPcv() As Date
        Get
            Return CType(Getter("DRATATIXPcv"), Date)
        End Get
        Set(ByVal Value As Date)
            Setter("DRATATIXPcv", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXPhysicianCity() As String
        Get
            Return CType(Getter("DRATATIXPhysicianCity"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXPhysicianCity", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXPhysicianName() As String
        Get
            Return CType(Getter("DRATATIXPhysicianName"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXPhysicianName", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXPhysicianPhone() As String
        Get
            Return CType(Getter("DRATATIXPhysicianPhone"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXPhysicianPhone", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXPhysicianState() As String
        Get
            Return CType(Getter("DRATATIXPhysicianState"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXPhysicianState", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXPhysicianZip() As String
        Get
            Return CType(Getter("DRATATIXPhysicianZip"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXPhysicianZip", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXPolio() As Date
        Get
            Return CType(Getter("DRATATIXPolio"), Date)
        End Get
        Set(ByVal Value As Date)
            Setter("DRATATIXPolio", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXQualImmunizationWaiver() As Boolean
        Get
            ' This flag and DRATATIXWaiverDate are stored separately. No code here sets the date
            ' when the flag changes.
            Return CType(Getter("DRATATIXQualImmunizationWaiver"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Setter("DRATATIXQualImmunizationWaiver", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXSurgeriesIllness() As Boolean
        Get
            Return CType(Getter("DRATATIXSurgeriesIllness"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Setter("DRATATIXSurgeriesIllness", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXSurgeriesInjuriesIllness() As String
        Get
            ' The text key differs from the flag key just above (SurgeriesIllness against
            ' SurgeriesInjuriesIllness), so each string must be copied exactly, not derived from
            ' the other.
            Return CType(Getter("DRATATIXSurgeriesInjuriesIllness"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXSurgeriesInjuriesIllness", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXTakingPrescriptions() As Boolean
        Get
            Return CType(Getter("DRATATIXTakingPrescriptions"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Setter("DRATATIXTakingPrescriptions", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXTetanus() As Date
        Get
            Return CType(Getter("DRATATIXTetanus"), Date)
        End Get
        Set(ByVal Value As Date)
            Setter("DRATATIXTetanus", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXTravel12() As Boolean
        Get
            ' Paired with DRATATIXTravelOutside12; the two keys differ, and propertySort keeps
            ' them adjacent at 42 and 43.
            Return CType(Getter("DRATATIXTravel12"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Setter("DRATATIXTravel12", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXTravelOutside12() As String
        Get
            Return CType(Getter("DRATATIXTravelOutside12"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXTravelOutside12", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXVaricella() As Date
        Get
            Return CType(Getter("DRATATIXVaricella"), Date)
        End Get
        Set(ByVal Value As Date)
            Setter("DRATATIXVaricella", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXWaiverDate() As Date
        Get
            ' Matched in propertySort by DRATATIXWaiverBranch, which comes at 45, just before this
            ' date at 46.
            Return CType(Getter("DRATATIXWaiverDate"), Date)
        End Get
        Set(ByVal Value As Date)
            Setter("DRATATIXWaiverDate", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property MasterCustomerId() As String
        Get
            ' Read and written through the same keyed Getter and Setter as the health values.
            ' propertySort puts it at 47, apart from SubCustomerId at 54.
            Return CType(Getter("MasterCustomerId"), String)
        End Get
        Set(ByVal Value As String)
            Setter("MasterCustomerId", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXHealthUd1Description() As String
        Get
            Return CType(Getter("DRATATIXHealthUd1Description"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXHealthUd1Description", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXHepa() As Date
        Get
            Return CType(Getter("DRATATIXHepa"), Date)
        End Get
        Set(ByVal Value As Date)
            Setter("DRATATIXHepa", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXHepb() As Date
        Get
            Return CType(Getter("DRATATIXHepb"), Date)
        End Get
        Set(ByVal Value As Date)
            Setter("DRATATIXHepb", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXHib() As Date
        Get
            Return CType(Getter("DRATATIXHib"), Date)
        End Get
        Set(ByVal Value As Date)
            Setter("DRATATIXHib", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXInsCarrier() As String
        Get
            Return CType(Getter("DRATATIXInsCarrier"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXInsCarrier", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXInsCarrierPhone() As String
        Get
            ' Like the other String properties, this reads Nothing when Getter returns Nothing.
            Return CType(Getter("DRATATIXInsCarrierPhone"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXInsCarrierPhone", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property SubCustomerId() As Integer
        Get
            ' For Integer, a Nothing from Getter converts to 0.
            Return CType(Getter("SubCustomerId"), Integer)
        End Get
        Set(ByVal Value As Integer)
            Setter("SubCustomerId", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXInsPolicyId() As String
        Get
            Return CType(Getter("DRATATIXInsPolicyId"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXInsPolicyId", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXLastPhysicalDate() As Date
        Get
            Return CType(Getter("DRATATIXLastPhysicalDate"), Date)
        End Get
        Set(ByVal Value As Date)
            Setter("DRATATIXLastPhysicalDate", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AddedOn() As Date
        Get
            ' The audit values AddedOn, AddedBy, ChangedOn, ChangedBy and ConcurrencyId have no
            ' setter in this class; it only reads them by key.
            Return CType(Getter("AddedOn"), Date)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property AddedBy() As String
        Get
            Return CType(Getter("AddedBy"), String)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ChangedOn() As Date
        Get
            ' A Nothing from Getter reads as Date.MinValue, just as it does for AddedOn.
            Return CType(Getter("ChangedOn"), Date)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ChangedBy() As String
        Get
            Return CType(Getter("ChangedBy"), String)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable ReadOnly Property ConcurrencyId() As Long
        Get
            ' For Long, a Nothing from Getter converts to 0.
            Return CType(Getter("ConcurrencyId"), Long)
        End Get
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXInsGrpNumber() As String
        Get
            Return CType(Getter("DRATATIXInsGrpNumber"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXInsGrpNumber", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXMedDosagePurpose() As String
        Get
            ' Stored under its own key. propertySort places it at 64, between DRATATIXInsGrpNumber
            ' and DRATATIXAuthActivityDate.
            Return CType(Getter("DRATATIXMedDosagePurpose"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXMedDosagePurpose", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXAuthActivityDate() As Date
        Get
            ' Its own key, distinct from DRATATIXAuthDate. It sorts at 65, ten slots after its
            ' branch at 55.
            Return CType(Getter("DRATATIXAuthActivityDate"), Date)
        End Get
        Set(ByVal Value As Date)
            Setter("DRATATIXAuthActivityDate", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXHealthUd1() As Boolean
        Get
            ' Paired by name with DRATATIXHealthUd1Description, which propertySort places at 48,
            ' while this flag is the last listed name, at 66.
            Return CType(Getter("DRATATIXHealthUd1"), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            Setter("DRATATIXHealthUd1", Value)
        End Set
    End Property

    ''' <summary>
    ''' The branch fields are declared last. In the display order, though, DRATATIXAuthBranch,
    ''' DRATATIXHealthHistoryBranch and DRATATIXWaiverBranch each sit just before their matching date.
    ''' </summary>
    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXAuthBranch() As String
        Get
            Return CType(Getter("DRATATIXAuthBranch"), String)
        End Get
        Set(ByVal Value As String)
            ' Written by key like the other properties; propertySort refers to it as
            ' DRATATIXAuthBranch at index 2.
            Setter("DRATATIXAuthBranch", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXHealthHistoryBranch() As String
        Get
            Return CType(Getter("DRATATIXHealthHistoryBranch"), String)
        End Get
        Set(ByVal Value As String)
            ' The key must stay identical to the entry at propertySort index 23 to keep this
            ' property next to its date.
            Setter("DRATATIXHealthHistoryBranch", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXWaiverBranch() As String
        Get
            Return CType(Getter("DRATATIXWaiverBranch"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXWaiverBranch", Value)
        End Set
    End Property

    <System.ComponentModel.Bindable(True)> _
    Public Overridable Property DRATATIXAuthActivityBranch() As String
        Get
            ' The key string matches propertySort index 55; a change to one without the other
            ' moves this property into the alphabetical tail.
            Return CType(Getter("DRATATIXAuthActivityBranch"), String)
        End Get
        Set(ByVal Value As String)
            Setter("DRATATIXAuthActivityBranch", Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns this type's bindable properties in a fixed display order. Names in propertySort come
    ''' first, in array order. Sort places any remaining descriptors after them in alphabetical
    ''' order. For example, DRATATIXOrgId is not listed and, if the cache returns it, follows the listed
    ''' names.
    ''' </summary>
    Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection

        Dim properties As System.ComponentModel.PropertyDescriptorCollection
        Dim propertySort(67) As String
        Dim attributes(0) As System.Attribute
        ' Each index holds exactly one name. Writing two names to the same index keeps only the
        ' later one, and the earlier name falls to the alphabetical tail after all the listed
        ' ones.
        propertySort(0) = "DRATATIXInsuredName"
        propertySort(1) = "DRATATIXRelParticiant"
        ' Placed before DRATATIXAuthDate, although it is declared after it.
        propertySort(2) = "DRATATIXAuthBranch"
        propertySort(3) = "DRATATIXAuthDate"
        propertySort(4) = "DRATATIXClinicAddress"
        propertySort(5) = "DRATATIXClinicAddress1"
        propertySort(6) = "DRATATIXClinicPhone"
        propertySort(7) = "DRATATIXConditionsRequiredSpecialCare"
        propertySort(8) = "DRATATIXConditionsSpecialCare"
        propertySort(9) = "DRATATIXDentistCity"
        propertySort(10) = "DRATATIXDentistName"
        propertySort(11) = "DRATATIXDentistState"
        propertySort(12) = "DRATATIXDentistZip"
        propertySort(13) = "DRATATIXDescriptionAca"
        propertySort(14) = "DRATATIXDescriptionYes"
        ' Each flag sits directly before its description here: 15 and 16, 20 and 21, 26 and 27.
        propertySort(15) = "DRATATIXDietaryRestrictions"
        propertySort(16) = "DRATATIXDietaryRestrictionsDescription"
        propertySort(17) = "DRATATIXDntClinicAddress"
        propertySort(18) = "DRATATIXDntClinicAddress1"
        propertySort(19) = "DRATATIXDntClinicPhone"
        propertySort(20) = "DRATATIXDrsCare"
        propertySort(21) = "DRATATIXDrsCareDescription"
        propertySort(22) = "DRATATIXDtp"
        ' Placed before DRATATIXHealthHistoryDate, matching the other branch and date pairs.
        propertySort(23) = "DRATATIXHealthHistoryBranch"
        propertySort(24) = "DRATATIXHealthHistoryDate"
        propertySort(25) = "DRATATIXHealthInsurance"
        propertySort(26) = "DRATATIXMedicalAllergies"
        propertySort(27) = "DRATATIXMedicalAllergiesDescription"
        propertySort(28) = "DRATATIXMmr"
        propertySort(29) = "DRATATIXOcinfoAcknowledgement"
        propertySort(30) = "DRATATIXPcv"
        propertySort(31) = "DRATATIXPhysicianCity"
        propertySort(32) = "DRATATIXPhysicianName"
        propertySort(33) = "DRATATIXPhysicianPhone"
        propertySort(34) = "DRATATIXPhysicianState"
        propertySort(35) = "DRATATIXPhysicianZip"
        propertySort(36) = "DRATATIXPolio"
        propertySort(37) = "DRATATIXQualImmunizationWaiver"
        propertySort(38) = "DRATATIXSurgeriesIllness"
        propertySort(39) = "DRATATIXSurgeriesInjuriesIllness"
        propertySort(40) = "DRATATIXTakingPrescriptions"
        propertySort(41) = "DRATATIXTetanus"
        propertySort(42) = "DRATATIXTravel12"
        propertySort(43) = "DRATATIXTravelOutside12"
        propertySort(44) = "DRATATIXVaricella"
        ' Placed before DRATATIXWaiverDate.
        propertySort(45) = "DRATATIXWaiverBranch"
        propertySort(46) = "DRATATIXWaiverDate"
        ' MasterCustomerId is placed after the waiver pair rather than beside SubCustomerId, which
        ' is at 54.
        propertySort(47) = "MasterCustomerId"
        propertySort(48) = "DRATATIXHealthUd1Description"
        propertySort(49) = "DRATATIXHepa"
        propertySort(50) = "DRATATIXHepb"
        propertySort(51) = "DRATATIXHib"
        propertySort(52) = "DRATATIXInsCarrier"
        propertySort(53) = "DRATATIXInsCarrierPhone"
        propertySort(54) = "SubCustomerId"
        ' Not next to DRATATIXAuthActivityDate, which comes at 65, unlike the other branch and date
        ' pairs.
        propertySort(55) = "DRATATIXAuthActivityBranch"
        propertySort(56) = "DRATATIXInsPolicyId"
        propertySort(57) = "DRATATIXLastPhysicalDate"
        ' The read-only audit values fill 58 through 62, between DRATATIXLastPhysicalDate and
        ' DRATATIXInsGrpNumber.
        propertySort(58) = "AddedOn"
        propertySort(59) = "AddedBy"
        propertySort(60) = "ChangedOn"
        propertySort(61) = "ChangedBy"
        propertySort(62) = "ConcurrencyId"
        propertySort(63) = "DRATATIXInsGrpNumber"
        propertySort(64) = "DRATATIXMedDosagePurpose"
        propertySort(65) = "DRATATIXAuthActivityDate"
        ' This is the last name listed. DRATATIXOrgUnitId, like DRATATIXOrgId, is not in the
        ' array.
        propertySort(66) = "DRATATIXHealthUd1"

        ' The filter keeps only descriptors whose Bindable value matches True. ContainerType
        ' carries no Bindable attribute and is left out; a new property added without
        ' Bindable(True) would be left out too.
        attributes(0) = New System.ComponentModel.BindableAttribute(True)
        ' Descriptors are looked up for the type that GetAPITypeForInterface returns for this
        ' class, filtered by the one-element attributes array.
        properties = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DRATATIXCustomerHealthInfo)), attributes)

        ' Assigning to the function name sets its return value. Sort returns a new collection
        ' ordered by propertySort. For example, the first four descriptors are
        ' DRATATIXInsuredName, DRATATIXRelParticiant, DRATATIXAuthBranch and DRATATIXAuthDate, in
        ' that order, even though AuthBranch is declared well after AuthDate.
        PropertyDescriptors = properties.Sort(propertySort)
    End Function

#End Region


End Class


End Namespace
