Option Strict On
Imports System.ComponentModel
Imports Milerel.API.Core
Imports Milerel.Logging

Namespace OrderInfo
''' <summary>
''' One order line. Stored column values are read and written by name through Getter and Setter.
''' Working values that are not columns live in Friend fields, and the settable ones travel through
''' the transient property list. The class also exposes related records and a fixed bindable
''' property order.
''' </summary>
<Serializable> _
<Description("Order Detail")> _
Public Class OrderDetail 
		Inherits BusinessObject	


		''' <summary>
		''' Shared and ReadOnly, so the logger is created once for the class and used by every
		''' instance.
		''' </summary>
		Private Shared ReadOnly _logger As Logger = LogManager.GetCurrentClassLogger
#Region "BusinessObject Serialization Changes"
        ''' <summary>
        ''' Creates an entity with no container, row or schema argument, leaving all setup to the
        ''' base constructor.
        ''' </summary>
        Public Sub New()
            ' Besides the base call, only the field initializers run here. Every Friend working
            ' field therefore takes its declared default: 0 for the Decimal, Integer and Long
            ' fields, False for the flags, Date.MinValue for the dates, Nothing for the object
            ' references, and String.Empty for the seven String fields that carry an initializer.
            MyBase.New()
        End Sub
        ''' <summary>
        ''' Same as the two-argument form with a row of Nothing, so the entity starts without a
        ''' DataRow.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection)
            ' The base constructor receives Nothing for the row. Whether the column properties can
            ' be read or written before a row is attached depends on the base Getter and Setter.
            ' Nothing in this class handles that case.
            MyBase.New(Container, Nothing)
        End Sub
        ''' <summary>
        ''' Ties the entity to both its collection and an existing DataRow. Both are passed
        ''' unchanged to the base constructor.
        ''' </summary>
        Public Sub New(ByVal Container As BusinessObjectCollection, ByVal Row As System.Data.DataRow)
            ' This class does not check that Row belongs to Container, or that Row holds the
            ' column names the column properties pass to Getter and Setter.
            MyBase.New(Container, Row)
        End Sub
        ''' <summary>
        ''' Builds the entity from a Schema alone, with no container or row.
        ''' </summary>
        Public Sub New(ByVal Schema As Schema)
            ' Schema is forwarded as is. The container-based constructors take no schema, so a
            ' caller supplies either a schema or a container and row, never both through one
            ' constructor here.
            MyBase.New(Schema)
        End Sub
        ''' <summary>
        ''' Serialization constructor. The runtime formatter finds it by this exact parameter list
        ''' when it rebuilds an OrderDetail. Constructors are not inherited, so a base constructor
        ''' with the same signature does not stand in for this one.
        ''' </summary>
        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            ' Visual Basic runs this class's field initializers after MyBase.New returns. The
            ' seven String.Empty initializers therefore apply once the base serialization
            ' constructor has finished, and a value placed in one of those fields during the base
            ' call would be replaced by String.Empty.
            MyBase.New(info, context)
        End Sub
        ''' <summary>
        ''' Returns the collection type that holds this entity, OrderDetails, as a Type and not as
        ''' an instance.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' The fully qualified name makes the reference resolve to the OrderDetails
                ' collection type, even if another imported namespace declares a type with the
                ' same short name.
                Return GetType(Milerel.API.Generated.OrderInfo.OrderDetails)
            End Get
        End Property

        ' Overridden the AddTransientPropertiesForSerialization and DeserializeTransientProperties functions to Add/Retrieve extra public properties other than DB Fields to/from Transient Properties List

        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' Copies the settable values that are not columns into TransientPropertyList, so they
            ' travel with the serialized object. The key strings are the only link to
            ' DeserializeTransientProperties. Each key written here must be read there under the
            ' same spelling, and the value stored here must convert to the type cast there. Both
            ' methods handle the same 38 keys in the same alphabetical order, which makes a
            ' missing pair easy to see.
            _logger.Debug(Me.BusinessContext, "Executing AddTransientPropertiesForSerialization()")
            ' Base entries go in first. A key written below with the same name as a base key
            ' replaces the base value.
            MyBase.AddTransientPropertiesForSerialization()

            ' Overwrite when present, add when absent. An Add on a key that is already in the list
            ' would fail, and the key can already be present, for instance when the same object is
            ' serialized more than once.
            If Me.TransientPropertyList.ContainsKey("ActualTotalRefundAmount") Then
                ' Reads through the Overridable getter rather than the Friend field, so a derived
                ' getter override decides what is written. The Decimal is stored boxed, and the
                ' CType to Decimal on the read side returns the same value with its scale, so
                ' 12.50 comes back as 12.50.
                Me.TransientPropertyList("ActualTotalRefundAmount") = Me.ActualTotalRefundAmount
            Else
                ' The literal passed to Add must match the one used by ContainsKey and by the
                ' indexer just above. If the three spellings drift apart, the value lands under a
                ' second key and the read side finds the old one.
                Me.TransientPropertyList.Add("ActualTotalRefundAmount", Me.ActualTotalRefundAmount)
            End If

            ' Only the flag travels. SpaceReductionFee is read-only and is not written here, so
            ' this pair of methods carries the flag without any fee computed from it.
            If Me.TransientPropertyList.ContainsKey("AssessSpaceReductionFee") Then
                Me.TransientPropertyList("AssessSpaceReductionFee") = Me.AssessSpaceReductionFee
            Else
                Me.TransientPropertyList.Add("AssessSpaceReductionFee", Me.AssessSpaceReductionFee)
            End If

            ' BasePaidAmount and PaidAmount are two independent entries. The read side restores
            ' BasePaidAmount well before PaidAmount, so a derived PaidAmount setter already sees
            ' the restored base figure.
            If Me.TransientPropertyList.ContainsKey("BasePaidAmount") Then
                Me.TransientPropertyList("BasePaidAmount") = Me.BasePaidAmount
            Else
                Me.TransientPropertyList.Add("BasePaidAmount", Me.BasePaidAmount)
            End If

            ' ActualTotalRefundAmount and BaseTotalRefundAmount are written separately, and
            ' restoring one never recomputes the other. A pair written as 10 and 8 comes back as
            ' 10 and 8, whatever Xrate holds.
            If Me.TransientPropertyList.ContainsKey("BaseTotalRefundAmount") Then
                Me.TransientPropertyList("BaseTotalRefundAmount") = Me.BaseTotalRefundAmount
            Else
                Me.TransientPropertyList.Add("BaseTotalRefundAmount", Me.BaseTotalRefundAmount)
            End If

            ' CanMoveBackToProforma and CanRecalculatePrice are the only Can properties with
            ' setters, and they are the only two in this list. The other five Can flags are
            ' read-only and are left out.
            If Me.TransientPropertyList.ContainsKey("CanMoveBackToProforma") Then
                Me.TransientPropertyList("CanMoveBackToProforma") = Me.CanMoveBackToProforma
            Else
                Me.TransientPropertyList.Add("CanMoveBackToProforma", Me.CanMoveBackToProforma)
            End If

            ' Writing this entry triggers no pricing. Nothing in this class reads the flag, and
            ' SetPricing and GetPrice throw here.
            If Me.TransientPropertyList.ContainsKey("CanRecalculatePrice") Then
                Me.TransientPropertyList("CanRecalculatePrice") = Me.CanRecalculatePrice
            Else
                Me.TransientPropertyList.Add("CanRecalculatePrice", Me.CanRecalculatePrice)
            End If

            ' A String entry holds Nothing if the property was set to Nothing. The String.Empty
            ' field default covers only values that were never assigned.
            If Me.TransientPropertyList.ContainsKey("CommentsForAdjustment") Then
                Me.TransientPropertyList("CommentsForAdjustment") = Me.CommentsForAdjustment
            Else
                Me.TransientPropertyList.Add("CommentsForAdjustment", Me.CommentsForAdjustment)
            End If

            ' Written as given, with no format check. An empty string, Nothing or any text is
            ' stored unchanged.
            If Me.TransientPropertyList.ContainsKey("DigitalSubscriptionEmailAddress") Then
                Me.TransientPropertyList("DigitalSubscriptionEmailAddress") = Me.DigitalSubscriptionEmailAddress
            Else
                Me.TransientPropertyList.Add("DigitalSubscriptionEmailAddress", Me.DigitalSubscriptionEmailAddress)
            End If

            If Me.TransientPropertyList.ContainsKey("DisallowOrderLevelDiscountRefetch") Then
                Me.TransientPropertyList("DisallowOrderLevelDiscountRefetch") = Me.DisallowOrderLevelDiscountRefetch
            Else
                Me.TransientPropertyList.Add("DisallowOrderLevelDiscountRefetch", Me.DisallowOrderLevelDiscountRefetch)
            End If

            ' IsAdjustment and CommentsForAdjustment travel as separate entries. This class does
            ' not tie them together, so either can be set without the other.
            If Me.TransientPropertyList.ContainsKey("IsAdjustment") Then
                Me.TransientPropertyList("IsAdjustment") = Me.IsAdjustment
            Else
                Me.TransientPropertyList.Add("IsAdjustment", Me.IsAdjustment)
            End If

            ' IsAgeGenderIssueRaised, IsGradeIssueRaised, OverrideAgeGradeFlag and
            ' OverrideGenderFlag are four unrelated Booleans here. This class never clears an
            ' issue flag when an override flag is set.
            If Me.TransientPropertyList.ContainsKey("IsAgeGenderIssueRaised") Then
                Me.TransientPropertyList("IsAgeGenderIssueRaised") = Me.IsAgeGenderIssueRaised
            Else
                Me.TransientPropertyList.Add("IsAgeGenderIssueRaised", Me.IsAgeGenderIssueRaised)
            End If

            ' Carried apart from the Comments column. Setting Comments through its property does
            ' not set this flag in this class.
            If Me.TransientPropertyList.ContainsKey("IsCommentsUpdateRequired") Then
                Me.TransientPropertyList("IsCommentsUpdateRequired") = Me.IsCommentsUpdateRequired
            Else
                Me.TransientPropertyList.Add("IsCommentsUpdateRequired", Me.IsCommentsUpdateRequired)
            End If

            ' Distinct from the ManualDiscountFlag and ManualDiscountOverrideFlag columns. Those
            ' are read and written through Getter and Setter and are not in this list.
            If Me.TransientPropertyList.ContainsKey("IsDiscountManuallyChanged") Then
                Me.TransientPropertyList("IsDiscountManuallyChanged") = Me.IsDiscountManuallyChanged
            Else
                Me.TransientPropertyList.Add("IsDiscountManuallyChanged", Me.IsDiscountManuallyChanged)
            End If

            If Me.TransientPropertyList.ContainsKey("IsGradeIssueRaised") Then
                Me.TransientPropertyList("IsGradeIssueRaised") = Me.IsGradeIssueRaised
            Else
                Me.TransientPropertyList.Add("IsGradeIssueRaised", Me.IsGradeIssueRaised)
            End If

            ' The column setters in this class call only Setter and never touch this flag. Its
            ' value, and what is written here, reflects only explicit assignments.
            If Me.TransientPropertyList.ContainsKey("IsLineDirty") Then
                Me.TransientPropertyList("IsLineDirty") = Me.IsLineDirty
            Else
                Me.TransientPropertyList.Add("IsLineDirty", Me.IsLineDirty)
            End If

            ' Writing or restoring this flag does not call DeleteDetailChildren, and no line is
            ' removed because of it in this class.
            If Me.TransientPropertyList.ContainsKey("IsMarkedForDelete") Then
                Me.TransientPropertyList("IsMarkedForDelete") = Me.IsMarkedForDelete
            Else
                Me.TransientPropertyList.Add("IsMarkedForDelete", Me.IsMarkedForDelete)
            End If

            ' IsMeetingCapacityOverriden and StopMeetingQuantityCheck are carried. The related
            ' IsMeetingQuantityValid is read-only and is not written here.
            If Me.TransientPropertyList.ContainsKey("IsMeetingCapacityOverriden") Then
                Me.TransientPropertyList("IsMeetingCapacityOverriden") = Me.IsMeetingCapacityOverriden
            Else
                Me.TransientPropertyList.Add("IsMeetingCapacityOverriden", Me.IsMeetingCapacityOverriden)
            End If

            ' BaseTotalAmount is not checked for sign here. The flag is copied exactly as it
            ' stands.
            If Me.TransientPropertyList.ContainsKey("IsNegativeBaseTotalAdjusted") Then
                Me.TransientPropertyList("IsNegativeBaseTotalAdjusted") = Me.IsNegativeBaseTotalAdjusted
            Else
                Me.TransientPropertyList.Add("IsNegativeBaseTotalAdjusted", Me.IsNegativeBaseTotalAdjusted)
            End If

            If Me.TransientPropertyList.ContainsKey("IsProductQualifiedForBetterPrice") Then
                Me.TransientPropertyList("IsProductQualifiedForBetterPrice") = Me.IsProductQualifiedForBetterPrice
            Else
                Me.TransientPropertyList.Add("IsProductQualifiedForBetterPrice", Me.IsProductQualifiedForBetterPrice)
            End If

            ' IsReturnMode and ReturnComments are both carried. The ReturnedQuantity column is
            ' not, and is read through Getter like any column.
            If Me.TransientPropertyList.ContainsKey("IsReturnMode") Then
                Me.TransientPropertyList("IsReturnMode") = Me.IsReturnMode
            Else
                Me.TransientPropertyList.Add("IsReturnMode", Me.IsReturnMode)
            End If

            ' IsShortPayOverriden has a setter and travels, while the read-only IsShortPayReject
            ' does not. The two are never reconciled in this class.
            If Me.TransientPropertyList.ContainsKey("IsShortPayOverriden") Then
                Me.TransientPropertyList("IsShortPayOverriden") = Me.IsShortPayOverriden
            Else
                Me.TransientPropertyList.Add("IsShortPayOverriden", Me.IsShortPayOverriden)
            End If

            ' IsUnitPriceManuallyChanged travels. IsUnitPriceReadOnly is read-only and stays out
            ' of the list.
            If Me.TransientPropertyList.ContainsKey("IsUnitPriceManuallyChanged") Then
                Me.TransientPropertyList("IsUnitPriceManuallyChanged") = Me.IsUnitPriceManuallyChanged
            Else
                Me.TransientPropertyList.Add("IsUnitPriceManuallyChanged", Me.IsUnitPriceManuallyChanged)
            End If

            ' The flag is only stored. ValidateAndUpdatePaymentSchedule is not called when it is
            ' written or restored, and that method throws in this class.
            If Me.TransientPropertyList.ContainsKey("IsUpdatingPaymentScheduleAutomatically") Then
                Me.TransientPropertyList("IsUpdatingPaymentScheduleAutomatically") = Me.IsUpdatingPaymentScheduleAutomatically
            Else
                Me.TransientPropertyList.Add("IsUpdatingPaymentScheduleAutomatically", Me.IsUpdatingPaymentScheduleAutomatically)
            End If

            ' Carrying this flag does not create anything. CreateWaitListedLine is a separate
            ' method and throws here.
            If Me.TransientPropertyList.ContainsKey("IsWaitListingRequired") Then
                Me.TransientPropertyList("IsWaitListingRequired") = Me.IsWaitListingRequired
            Else
                Me.TransientPropertyList.Add("IsWaitListingRequired", Me.IsWaitListingRequired)
            End If

            If Me.TransientPropertyList.ContainsKey("LineBalanceAmount") Then
                Me.TransientPropertyList("LineBalanceAmount") = Me.LineBalanceAmount
            Else
                Me.TransientPropertyList.Add("LineBalanceAmount", Me.LineBalanceAmount)
            End If

            ' LinePaymentsAmount is carried, while the read-only ActualLinePaymentAmount and
            ' BaseLinePaymentAmount are not. No relation between them is kept in this class.
            If Me.TransientPropertyList.ContainsKey("LinePaymentsAmount") Then
                Me.TransientPropertyList("LinePaymentsAmount") = Me.LinePaymentsAmount
            Else
                Me.TransientPropertyList.Add("LinePaymentsAmount", Me.LinePaymentsAmount)
            End If

            ' Only this working flag is written. IsProductEligibleForFreeShipping is read-only and
            ' is not, and the QualifiedForFreeShipping column is reached through Getter.
            If Me.TransientPropertyList.ContainsKey("LineQualifiedForFreeShipping") Then
                Me.TransientPropertyList("LineQualifiedForFreeShipping") = Me.LineQualifiedForFreeShipping
            Else
                Me.TransientPropertyList.Add("LineQualifiedForFreeShipping", Me.LineQualifiedForFreeShipping)
            End If

            If Me.TransientPropertyList.ContainsKey("OverrideAgeGradeFlag") Then
                Me.TransientPropertyList("OverrideAgeGradeFlag") = Me.OverrideAgeGradeFlag
            Else
                Me.TransientPropertyList.Add("OverrideAgeGradeFlag", Me.OverrideAgeGradeFlag)
            End If

            If Me.TransientPropertyList.ContainsKey("OverrideGenderFlag") Then
                Me.TransientPropertyList("OverrideGenderFlag") = Me.OverrideGenderFlag
            Else
                Me.TransientPropertyList.Add("OverrideGenderFlag", Me.OverrideGenderFlag)
            End If

            ' PackageDiscount is a working Decimal. The PackageFlag and PackageProductId columns
            ' are separate and are not written here.
            If Me.TransientPropertyList.ContainsKey("PackageDiscount") Then
                Me.TransientPropertyList("PackageDiscount") = Me.PackageDiscount
            Else
                Me.TransientPropertyList.Add("PackageDiscount", Me.PackageDiscount)
            End If

            ' PaidAmount is written after PackageDiscount and before RateMethodCode, following the
            ' alphabetical order of the keys. The read side follows that same order.
            If Me.TransientPropertyList.ContainsKey("PaidAmount") Then
                Me.TransientPropertyList("PaidAmount") = Me.PaidAmount
            Else
                Me.TransientPropertyList.Add("PaidAmount", Me.PaidAmount)
            End If

            ' RateMethodCode is a working string, distinct from the RateCode column. Writing one
            ' does not change the other.
            If Me.TransientPropertyList.ContainsKey("RateMethodCode") Then
                Me.TransientPropertyList("RateMethodCode") = Me.RateMethodCode
            Else
                Me.TransientPropertyList.Add("RateMethodCode", Me.RateMethodCode)
            End If

            ' RateStructureQualificationMode is separate from the RateStructure column. Only the
            ' working value travels here.
            If Me.TransientPropertyList.ContainsKey("RateStructureQualificationMode") Then
                Me.TransientPropertyList("RateStructureQualificationMode") = Me.RateStructureQualificationMode
            Else
                Me.TransientPropertyList.Add("RateStructureQualificationMode", Me.RateStructureQualificationMode)
            End If

            ' ReturnComments is one of the five String entries, so the Nothing rule noted for
            ' CommentsForAdjustment applies to it as well.
            If Me.TransientPropertyList.ContainsKey("ReturnComments") Then
                Me.TransientPropertyList("ReturnComments") = Me.ReturnComments
            Else
                Me.TransientPropertyList.Add("ReturnComments", Me.ReturnComments)
            End If

            ' Stored boxed as an Integer and read back with CType to Integer. Replacing the entry
            ' with a Long above 2147483647 would make the read side throw OverflowException.
            If Me.TransientPropertyList.ContainsKey("SchedulePeriod") Then
                Me.TransientPropertyList("SchedulePeriod") = Me.SchedulePeriod
            Else
                Me.TransientPropertyList.Add("SchedulePeriod", Me.SchedulePeriod)
            End If

            ' 0, the field default, is written when nothing set the value. The read side cannot
            ' tell that 0 from a 0 that was assigned on purpose.
            If Me.TransientPropertyList.ContainsKey("SplitFromLineNumber") Then
                Me.TransientPropertyList("SplitFromLineNumber") = Me.SplitFromLineNumber
            Else
                Me.TransientPropertyList.Add("SplitFromLineNumber", Me.SplitFromLineNumber)
            End If

            ' Plain Boolean entry. This class runs no meeting quantity check when the flag is
            ' written, and none when it is read back.
            If Me.TransientPropertyList.ContainsKey("StopMeetingQuantityCheck") Then
                Me.TransientPropertyList("StopMeetingQuantityCheck") = Me.StopMeetingQuantityCheck
            Else
                Me.TransientPropertyList.Add("StopMeetingQuantityCheck", Me.StopMeetingQuantityCheck)
            End If

            ' Last transient entry. Read-only values are not written here:
            ' ActualLinePaymentAmount, the current line balances, the badge totals, the permission
            ' flags and the related-record fields. Neither are the settable ScheduleStartDate and
            ' StartIssueInfo. This pair of methods does not carry any of them across
            ' serialization.
            If Me.TransientPropertyList.ContainsKey("WriteOffAmountExcludingAdvanceWriteOff") Then
                Me.TransientPropertyList("WriteOffAmountExcludingAdvanceWriteOff") = Me.WriteOffAmountExcludingAdvanceWriteOff
            Else
                Me.TransientPropertyList.Add("WriteOffAmountExcludingAdvanceWriteOff", Me.WriteOffAmountExcludingAdvanceWriteOff)
            End If

        End Sub

        ''' <summary>
        ''' Protected Overrides, so the base type decides when this runs. No member of this class
        ''' calls it.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            ' The base step runs first, then each key written by
            ' AddTransientPropertiesForSerialization is read back. There is no fallback for a key
            ' that is absent, so the write side and this side must list the same names.
            _logger.Debug(Me.BusinessContext, "Executing DeserializeTransientProperties()")
            ' Runs before any key below is read, so the state the base restores is already in
            ' place when the setters below run.
            MyBase.DeserializeTransientProperties()

            ' Values are restored through the Overridable property setters, not the Friend fields.
            ' A derived override of a setter therefore runs here and sees a partly restored
            ' object: properties further down this list still hold their defaults when the earlier
            ' setters run.
            Me.ActualTotalRefundAmount = CType(Me.TransientPropertyList("ActualTotalRefundAmount"), Decimal)
            ' CType from Object converts at run time. A stored Nothing becomes False for Boolean
            ' reads like this one, 0 for Decimal and Integer reads, and Nothing for String reads.
            ' A stored value of a type that cannot convert throws InvalidCastException.
            Me.AssessSpaceReductionFee = CType(Me.TransientPropertyList("AssessSpaceReductionFee"), Boolean)
            ' A stored number other than a Decimal converts too, for example a boxed Integer 5
            ' gives 5D. Text that does not parse as a number throws InvalidCastException.
            Me.BasePaidAmount = CType(Me.TransientPropertyList("BasePaidAmount"), Decimal)
            ' Restored after ActualTotalRefundAmount, so a derived setter here can read the
            ' restored actual refund but not any figure that comes later in the list.
            Me.BaseTotalRefundAmount = CType(Me.TransientPropertyList("BaseTotalRefundAmount"), Decimal)
            ' A stored number converts to Boolean as well: 0 gives False and any other value gives
            ' True.
            Me.CanMoveBackToProforma = CType(Me.TransientPropertyList("CanMoveBackToProforma"), Boolean)
            ' Restoring CanRecalculatePrice starts no pricing. The setter only assigns the field.
            Me.CanRecalculatePrice = CType(Me.TransientPropertyList("CanRecalculatePrice"), Boolean)
            ' A stored Nothing comes back as Nothing and replaces the String.Empty default of the
            ' backing field. After a round trip, readers of CommentsForAdjustment can get Nothing,
            ' and the same holds for the other String entries.
            Me.CommentsForAdjustment = CType(Me.TransientPropertyList("CommentsForAdjustment"), String)
            ' CType to String also accepts a boxed non-string. For example, a stored Integer 5
            ' becomes "5" and a stored True becomes "True".
            Me.DigitalSubscriptionEmailAddress = CType(Me.TransientPropertyList("DigitalSubscriptionEmailAddress"), String)
            ' Restored after DigitalSubscriptionEmailAddress and before IsAdjustment, following
            ' the same alphabetical sequence as the write side.
            Me.DisallowOrderLevelDiscountRefetch = CType(Me.TransientPropertyList("DisallowOrderLevelDiscountRefetch"), Boolean)
            ' CommentsForAdjustment has already been restored when this setter runs, so a derived
            ' IsAdjustment setter sees the restored comment.
            Me.IsAdjustment = CType(Me.TransientPropertyList("IsAdjustment"), Boolean)
            Me.IsAgeGenderIssueRaised = CType(Me.TransientPropertyList("IsAgeGenderIssueRaised"), Boolean)
            Me.IsCommentsUpdateRequired = CType(Me.TransientPropertyList("IsCommentsUpdateRequired"), Boolean)
            Me.IsDiscountManuallyChanged = CType(Me.TransientPropertyList("IsDiscountManuallyChanged"), Boolean)
            Me.IsGradeIssueRaised = CType(Me.TransientPropertyList("IsGradeIssueRaised"), Boolean)
            ' Restored through the same setter a caller would use. A derived IsLineDirty override
            ' cannot tell a restore from a normal assignment.
            Me.IsLineDirty = CType(Me.TransientPropertyList("IsLineDirty"), Boolean)
            ' The restored flag only marks the line. No removal happens as a result in this class.
            Me.IsMarkedForDelete = CType(Me.TransientPropertyList("IsMarkedForDelete"), Boolean)
            Me.IsMeetingCapacityOverriden = CType(Me.TransientPropertyList("IsMeetingCapacityOverriden"), Boolean)
            Me.IsNegativeBaseTotalAdjusted = CType(Me.TransientPropertyList("IsNegativeBaseTotalAdjusted"), Boolean)
            Me.IsProductQualifiedForBetterPrice = CType(Me.TransientPropertyList("IsProductQualifiedForBetterPrice"), Boolean)
            Me.IsReturnMode = CType(Me.TransientPropertyList("IsReturnMode"), Boolean)
            Me.IsShortPayOverriden = CType(Me.TransientPropertyList("IsShortPayOverriden"), Boolean)
            ' Restored before IsUnitPriceReadOnly could be consulted, which in any case is a
            ' read-only value that is not part of this list.
            Me.IsUnitPriceManuallyChanged = CType(Me.TransientPropertyList("IsUnitPriceManuallyChanged"), Boolean)
            ' IsUpdatingPaymentScheduleAutomatically comes back before the schedule values
            ' SchedulePeriod and, since it is not carried, ScheduleStartDate. A derived setter
            ' here sees SchedulePeriod still at its default.
            Me.IsUpdatingPaymentScheduleAutomatically = CType(Me.TransientPropertyList("IsUpdatingPaymentScheduleAutomatically"), Boolean)
            Me.IsWaitListingRequired = CType(Me.TransientPropertyList("IsWaitListingRequired"), Boolean)
            ' LineBalanceAmount comes back as a plain Decimal. The read-only
            ' CurrentActualLineBalance and CurrentBaseLineBalance are not restored here.
            Me.LineBalanceAmount = CType(Me.TransientPropertyList("LineBalanceAmount"), Decimal)
            ' LinePaymentsAmount is restored after LineBalanceAmount, so a derived setter for the
            ' balance runs before the payments figure is back.
            Me.LinePaymentsAmount = CType(Me.TransientPropertyList("LinePaymentsAmount"), Decimal)
            ' Only the working flag is restored here. The QualifiedForFreeShipping column is not
            ' part of this list.
            Me.LineQualifiedForFreeShipping = CType(Me.TransientPropertyList("LineQualifiedForFreeShipping"), Boolean)
            Me.OverrideAgeGradeFlag = CType(Me.TransientPropertyList("OverrideAgeGradeFlag"), Boolean)
            Me.OverrideGenderFlag = CType(Me.TransientPropertyList("OverrideGenderFlag"), Boolean)
            ' PackageDiscount is restored as a Decimal, with the same conversion rules as the
            ' other Decimal entries.
            Me.PackageDiscount = CType(Me.TransientPropertyList("PackageDiscount"), Decimal)
            ' PaidAmount is restored after BasePaidAmount, matching the write side.
            Me.PaidAmount = CType(Me.TransientPropertyList("PaidAmount"), Decimal)
            ' A stored Nothing gives Nothing here as well, replacing the String.Empty initial
            ' value.
            Me.RateMethodCode = CType(Me.TransientPropertyList("RateMethodCode"), String)
            ' RateStructureQualificationMode comes back as text. The RateStructure column is read
            ' through Getter and is not touched.
            Me.RateStructureQualificationMode = CType(Me.TransientPropertyList("RateStructureQualificationMode"), String)
            ' ReturnComments follows the same String rules as the other four String entries.
            Me.ReturnComments = CType(Me.TransientPropertyList("ReturnComments"), String)
            ' CType to Integer accepts any boxed numeric that fits. A fractional value rounds to
            ' the nearest even integer, so 2.5 gives 2 and 3.5 gives 4. A value outside
            ' −2147483648 to 2147483647 throws OverflowException.
            Me.SchedulePeriod = CType(Me.TransientPropertyList("SchedulePeriod"), Integer)
            ' The same Integer conversion rules as SchedulePeriod apply. A value stored as Long 5
            ' converts to 5, and anything outside the Integer range throws OverflowException.
            Me.SplitFromLineNumber = CType(Me.TransientPropertyList("SplitFromLineNumber"), Integer)
            ' Restored as a Boolean. No quantity check runs on restore in this class.
            Me.StopMeetingQuantityCheck = CType(Me.TransientPropertyList("StopMeetingQuantityCheck"), Boolean)
            ' The final restore. Only when this line has run are all 38 working values back, so a
            ' derived setter earlier in the list sees an incomplete set.
            Me.WriteOffAmountExcludingAdvanceWriteOff = CType(Me.TransientPropertyList("WriteOffAmountExcludingAdvanceWriteOff"), Decimal)

        End Sub

#End Region
#Region " Model Properties "

        ''' <summary>
        ''' Read-only working value kept outside the row. It is not in the transient list.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ActualLinePaymentAmount() As Decimal
            Get
                ' Returns the field as it stands, with no computation from the payment columns.
                ' The value is 0 until assembly code writes the field.
                Return _ActualLinePaymentAmount
            End Get
        End Property
        ''' <summary>
        ''' Friend, so code in the same assembly can write it directly. The property above has no
        ''' setter, so this field is the only way the value changes. The other Friend fields behind
        ''' read-only properties follow the same rule.
        ''' </summary>
        Friend _ActualLinePaymentAmount As Decimal

        ''' <summary>
        ''' The getter and setter use only the Friend field. ActualAdjustment, ActualTotalAmount and
        ''' the other columns are not consulted.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ActualTotalRefundAmount() As Decimal
            Get
                Return _ActualTotalRefundAmount
            End Get
            Set(ByVal Value As Decimal)
                ' Plain assignment with no check. Any Decimal, including a negative one, is kept
                ' as given.
                _ActualTotalRefundAmount = Value
            End Set
        End Property
        ''' <summary>
        ''' Settable working fields are Friend as well, so assembly code can write the field
        ''' directly and skip any derived setter override.
        ''' </summary>
        Friend _ActualTotalRefundAmount As Decimal

        ''' <summary>
        ''' Setting this flag does not compute SpaceReductionFee. That property is read-only and
        ''' changes only through its Friend field.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AssessSpaceReductionFee() As Boolean
            Get
                ' Returns only the stored flag. Reading it never computes a fee.
                Return _AssessSpaceReductionFee
            End Get
            Set(ByVal Value As Boolean)
                _AssessSpaceReductionFee = Value
            End Set
        End Property
        ''' <summary>
        ''' Starts False, so a line assesses no fee until something sets the flag.
        ''' </summary>
        Friend _AssessSpaceReductionFee As Boolean

        ''' <summary>
        ''' BaseLinePaymentAmount and ActualLinePaymentAmount are separate fields. Neither is
        ''' converted from the other with Xrate in this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property BaseLinePaymentAmount() As Decimal
            Get
                Return _BaseLinePaymentAmount
            End Get
        End Property
        Friend _BaseLinePaymentAmount As Decimal

        ''' <summary>
        ''' BaseLineWriteOffAmount and LineWriteOffAmount are independent fields, each written only
        ''' through its Friend field.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property BaseLineWriteOffAmount() As Decimal
            Get
                Return _BaseLineWriteOffAmount
            End Get
        End Property
        Friend _BaseLineWriteOffAmount As Decimal

        ''' <summary>
        ''' BasePaidAmount and PaidAmount are settable and carried by the transient list. Neither is
        ''' derived from the other in this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property BasePaidAmount() As Decimal
            Get
                Return _BasePaidAmount
            End Get
            Set(ByVal Value As Decimal)
                ' Plain assignment. Negative values and 0 are stored as given.
                _BasePaidAmount = Value
            End Set
        End Property
        Friend _BasePaidAmount As Decimal

        ''' <summary>
        ''' Settable and carried, like ActualTotalRefundAmount. The two refund figures are set
        ''' separately.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property BaseTotalRefundAmount() As Decimal
            Get
                Return _BaseTotalRefundAmount
            End Get
            Set(ByVal Value As Decimal)
                _BaseTotalRefundAmount = Value
            End Set
        End Property
        Friend _BaseTotalRefundAmount As Decimal

        ''' <summary>
        ''' Read-only flag, written only through its Friend field.
        ''' CreateHotelReservationBridgeForShipCustomer does not consult or change it in this class,
        ''' and that method throws.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CanCreateHotelReservationBridge() As Boolean
            Get
                Return _CanCreateHotelReservationBridge
            End Get
        End Property
        Friend _CanCreateHotelReservationBridge As Boolean

        ''' <summary>
        ''' Read-only flag. CreatePaymentSchedule, RemovePaymentSchedule and the other schedule
        ''' methods do not check it in this class, and they throw.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CanEditPaymentSchedule() As Boolean
            Get
                Return _CanEditPaymentSchedule
            End Get
        End Property
        Friend _CanEditPaymentSchedule As Boolean

        ''' <summary>
        ''' Read-only flag, separate from the OrderDetailHotels collection. Neither is derived from
        ''' the other here.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CanManageHotelReservation() As Boolean
            Get
                Return _CanManageHotelReservation
            End Get
        End Property
        Friend _CanManageHotelReservation As Boolean

        ''' <summary>
        ''' Settable, so a caller can set this flag to True directly. Nothing here checks whether
        ''' the line qualifies.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property CanMoveBackToProforma() As Boolean
            Get
                Return _CanMoveBackToProforma
            End Get
            Set(ByVal Value As Boolean)
                _CanMoveBackToProforma = Value
            End Set
        End Property
        Friend _CanMoveBackToProforma As Boolean

        ''' <summary>
        ''' Stored only. SetPricing and the GetPrice overloads do not read it in this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property CanRecalculatePrice() As Boolean
            Get
                Return _CanRecalculatePrice
            End Get
            Set(ByVal Value As Boolean)
                _CanRecalculatePrice = Value
            End Set
        End Property
        Friend _CanRecalculatePrice As Boolean

        ''' <summary>
        ''' CanTransferSubscriptionToDigital and CanTransferSubscriptionToPrint are read-only and
        ''' independent. Both can be True at once, and the TransferPrintDigitalCode column is not
        ''' checked against them.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CanTransferSubscriptionToDigital() As Boolean
            Get
                Return _CanTransferSubscriptionToDigital
            End Get
        End Property
        Friend _CanTransferSubscriptionToDigital As Boolean

        <Bindable(True)> _
        Public Overridable ReadOnly Property CanTransferSubscriptionToPrint() As Boolean
            Get
                Return _CanTransferSubscriptionToPrint
            End Get
        End Property
        Friend _CanTransferSubscriptionToPrint As Boolean

        ''' <summary>
        ''' A working Date that is read-only here. It is separate from the InvoiceDate and
        ''' InvoicePrintDate columns.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property DRATATIXLastInvoicedDate() As Date
            Get
                Return _DRATATIXLastInvoicedDate
            End Get
        End Property
        ''' <summary>
        ''' Date field with no initializer, so it holds Date.MinValue until assembly code assigns
        ''' it.
        ''' </summary>
        Friend _DRATATIXLastInvoicedDate As Date

        ''' <summary>
        ''' The setter stores the text only. SetCommentsForAdjustment is a separate method that is
        ''' not called from here.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property CommentsForAdjustment() As String
            Get
                Return _CommentsForAdjustment
            End Get
            Set(ByVal Value As String)
                _CommentsForAdjustment = Value
            End Set
        End Property
        ''' <summary>
        ''' String working fields start as String.Empty, so the getter returns an empty string until
        ''' a caller or deserialization assigns Nothing.
        ''' </summary>
        Friend _CommentsForAdjustment As String = String.Empty

        ''' <summary>
        ''' CurrentActualLineBalance and CurrentBaseLineBalance are read-only and not transient.
        ''' LineBalanceAmount is settable and transient. None of the three is computed from the
        ''' others here.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property CurrentActualLineBalance() As Decimal
            Get
                ' Returns the field with no calculation from ActualTotalAmount or the payment
                ' amounts.
                Return _CurrentActualLineBalance
            End Get
        End Property
        Friend _CurrentActualLineBalance As Decimal

        <Bindable(True)> _
        Public Overridable ReadOnly Property CurrentBaseLineBalance() As Decimal
            Get
                Return _CurrentBaseLineBalance
            End Get
        End Property
        Friend _CurrentBaseLineBalance As Decimal

        ''' <summary>
        ''' Read-only Decimal. It is separate from the DeferredReceiptNumber and DeferredCC columns,
        ''' and none of them sets it here.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property DeferredAmount() As Decimal
            Get
                Return _DeferredAmount
            End Get
        End Property
        Friend _DeferredAmount As Decimal

        ''' <summary>
        ''' Separate from the EmailNotificationForDigitalSubscriptionFlag column. Setting this
        ''' address does not change that flag.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property DigitalSubscriptionEmailAddress() As String
            Get
                Return _DigitalSubscriptionEmailAddress
            End Get
            Set(ByVal Value As String)
                _DigitalSubscriptionEmailAddress = Value
            End Set
        End Property
        Friend _DigitalSubscriptionEmailAddress As String = String.Empty

        ''' <summary>
        ''' Stored as given. No discount is fetched or skipped when it is set in this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property DisallowOrderLevelDiscountRefetch() As Boolean
            Get
                Return _DisallowOrderLevelDiscountRefetch
            End Get
            Set(ByVal Value As Boolean)
                _DisallowOrderLevelDiscountRefetch = Value
            End Set
        End Property
        Friend _DisallowOrderLevelDiscountRefetch As Boolean

        ''' <summary>
        ''' Object reference, Nothing until assembly code assigns the Friend field. Setting the
        ''' EndIssue column does not touch it.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property EndIssueInfo() As Milerel.API.Generated.SubscriptionInfo.SubscriptionIssue
            Get
                ' Read-only means the reference cannot be replaced through the property. The
                ' returned SubscriptionIssue object itself can still be changed by a caller that
                ' holds it.
                Return _EndIssueInfo
            End Get
        End Property
        Friend _EndIssueInfo As Milerel.API.Generated.SubscriptionInfo.SubscriptionIssue

        ''' <summary>
        ''' Plain Boolean with no link to the ActualAdjustment or BaseAdjustment columns in this
        ''' class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property IsAdjustment() As Boolean
            Get
                Return _IsAdjustment
            End Get
            Set(ByVal Value As Boolean)
                _IsAdjustment = Value
            End Set
        End Property
        Friend _IsAdjustment As Boolean

        <Bindable(True)> _
        Public Overridable Property IsAgeGenderIssueRaised() As Boolean
            Get
                Return _IsAgeGenderIssueRaised
            End Get
            Set(ByVal Value As Boolean)
                _IsAgeGenderIssueRaised = Value
            End Set
        End Property
        Friend _IsAgeGenderIssueRaised As Boolean

        ''' <summary>
        ''' Read-only here, and not checked by the ActualAgencyUnitDiscount or AgencyUnitDiscount
        ''' setters. Those columns can be written while this flag is True.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsAgencyUnitDiscountReadOnly() As Boolean
            Get
                Return _IsAgencyUnitDiscountReadOnly
            End Get
        End Property
        Friend _IsAgencyUnitDiscountReadOnly As Boolean

        ''' <summary>
        ''' Read-only flag. The AlwaysRenewFlag and RenewToCCFlag setters do not consult it.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsAutoRenewReadOnly() As Boolean
            Get
                Return _IsAutoRenewReadOnly
            End Get
        End Property
        Friend _IsAutoRenewReadOnly As Boolean

        ''' <summary>
        ''' Set by callers only. Writing Comments or CommentsForAdjustment does not raise it in this
        ''' class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property IsCommentsUpdateRequired() As Boolean
            Get
                Return _IsCommentsUpdateRequired
            End Get
            Set(ByVal Value As Boolean)
                _IsCommentsUpdateRequired = Value
            End Set
        End Property
        Friend _IsCommentsUpdateRequired As Boolean

        ''' <summary>
        ''' Working flag only. The ManualDiscountFlag column is not synchronised with it.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property IsDiscountManuallyChanged() As Boolean
            Get
                Return _IsDiscountManuallyChanged
            End Get
            Set(ByVal Value As Boolean)
                _IsDiscountManuallyChanged = Value
            End Set
        End Property
        Friend _IsDiscountManuallyChanged As Boolean

        ''' <summary>
        ''' Read-only flag. ResetShippingAmounts and the shipping columns do not read or clear it in
        ''' this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsDistributedShipChargesNeedProcessing() As Boolean
            Get
                Return _IsDistributedShipChargesNeedProcessing
            End Get
        End Property
        Friend _IsDistributedShipChargesNeedProcessing As Boolean

        ''' <summary>
        ''' Read-only. The FulfillStatusCode setter does not consult it, so any code can be stored
        ''' whatever this flag says.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsFulfillStatusCodeChangeValid() As Boolean
            Get
                Return _IsFulfillStatusCodeChangeValid
            End Get
        End Property
        Friend _IsFulfillStatusCodeChangeValid As Boolean

        ''' <summary>
        ''' Settable flag, carried like IsAgeGenderIssueRaised. The GradeCode column is not checked
        ''' when it is set.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property IsGradeIssueRaised() As Boolean
            Get
                Return _IsGradeIssueRaised
            End Get
            Set(ByVal Value As Boolean)
                _IsGradeIssueRaised = Value
            End Set
        End Property
        Friend _IsGradeIssueRaised As Boolean

        ''' <summary>
        ''' Read-only flag, independent of CanManageHotelReservation and
        ''' CanCreateHotelReservationBridge.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsHotelReservationFlag() As Boolean
            Get
                Return _IsHotelReservationFlag
            End Get
        End Property
        Friend _IsHotelReservationFlag As Boolean

        ''' <summary>
        ''' Settable working flag, carried through serialization by the transient list.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property IsLineDirty() As Boolean
            Get
                Return _IsLineDirty
            End Get
            Set(ByVal Value As Boolean)
                _IsLineDirty = Value
            End Set
        End Property
        Friend _IsLineDirty As Boolean

        ''' <summary>
        ''' Working flag, separate from the TaxableFlag column. Writing TaxableFlag does not update
        ''' it here.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsLineTaxable() As Boolean
            Get
                Return _IsLineTaxable
            End Get
        End Property
        Friend _IsLineTaxable As Boolean

        ''' <summary>
        ''' Read-only. The Validate methods below do not update it in this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsLineValid() As Boolean
            Get
                Return _IsLineValid
            End Get
        End Property
        Friend _IsLineValid As Boolean

        ''' <summary>
        ''' Setting this stores the flag only. Nothing in this class deletes the line when it is
        ''' set.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property IsMarkedForDelete() As Boolean
            Get
                Return _IsMarkedForDelete
            End Get
            Set(ByVal Value As Boolean)
                _IsMarkedForDelete = Value
            End Set
        End Property
        Friend _IsMarkedForDelete As Boolean

        ''' <summary>
        ''' Stored only. No capacity check runs when it is set.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property IsMeetingCapacityOverriden() As Boolean
            Get
                Return _IsMeetingCapacityOverriden
            End Get
            Set(ByVal Value As Boolean)
                _IsMeetingCapacityOverriden = Value
            End Set
        End Property
        Friend _IsMeetingCapacityOverriden As Boolean

        ''' <summary>
        ''' Read-only. StopMeetingQuantityCheck and IsMeetingCapacityOverriden do not change it in
        ''' this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsMeetingQuantityValid() As Boolean
            Get
                Return _IsMeetingQuantityValid
            End Get
        End Property
        Friend _IsMeetingQuantityValid As Boolean

        ''' <summary>
        ''' Settable working flag. No adjustment to BaseTotalAmount happens when it is set.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property IsNegativeBaseTotalAdjusted() As Boolean
            Get
                Return _IsNegativeBaseTotalAdjusted
            End Get
            Set(ByVal Value As Boolean)
                _IsNegativeBaseTotalAdjusted = Value
            End Set
        End Property
        Friend _IsNegativeBaseTotalAdjusted As Boolean

        ''' <summary>
        ''' IsPrerequisiteORProductFulfilled and IsPrerequisiteProductFulfilled are two separate
        ''' read-only fields. Neither is computed from the other.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsPrerequisiteORProductFulfilled() As Boolean
            Get
                Return _IsPrerequisiteORProductFulfilled
            End Get
        End Property
        Friend _IsPrerequisiteORProductFulfilled As Boolean

        <Bindable(True)> _
        Public Overridable ReadOnly Property IsPrerequisiteProductFulfilled() As Boolean
            Get
                Return _IsPrerequisiteProductFulfilled
            End Get
        End Property
        Friend _IsPrerequisiteProductFulfilled As Boolean

        ''' <summary>
        ''' Three free-shipping values exist: this read-only flag, the LineQualifiedForFreeShipping
        ''' working flag and the QualifiedForFreeShipping column. All three are set independently.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsProductEligibleForFreeShipping() As Boolean
            Get
                Return _IsProductEligibleForFreeShipping
            End Get
        End Property
        Friend _IsProductEligibleForFreeShipping As Boolean

        ''' <summary>
        ''' Settable and carried. Nothing in this class recomputes pricing when it changes.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property IsProductQualifiedForBetterPrice() As Boolean
            Get
                Return _IsProductQualifiedForBetterPrice
            End Get
            Set(ByVal Value As Boolean)
                _IsProductQualifiedForBetterPrice = Value
            End Set
        End Property
        Friend _IsProductQualifiedForBetterPrice As Boolean

        ''' <summary>
        ''' Read-only. The OrderQuantity setter does not consult it, so any Long is stored
        ''' regardless of this flag.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsQuantityChangeValid() As Boolean
            Get
                Return _IsQuantityChangeValid
            End Get
        End Property
        Friend _IsQuantityChangeValid As Boolean

        ''' <summary>
        ''' Read-only flag, written only through its Friend field.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsRecordTypeDonation() As Boolean
            Get
                Return _IsRecordTypeDonation
            End Get
        End Property
        Friend _IsRecordTypeDonation As Boolean

        ''' <summary>
        ''' Read-only and independent of the two prerequisite flags above.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsRequiredProductFulfilled() As Boolean
            Get
                Return _IsRequiredProductFulfilled
            End Get
        End Property
        Friend _IsRequiredProductFulfilled As Boolean

        ''' <summary>
        ''' Stored only. ReturnedQuantity and ReturnComments are not required or checked when it is
        ''' set.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property IsReturnMode() As Boolean
            Get
                Return _IsReturnMode
            End Get
            Set(ByVal Value As Boolean)
                _IsReturnMode = Value
            End Set
        End Property
        Friend _IsReturnMode As Boolean

        <Bindable(True)> _
        Public Overridable Property IsShortPayOverriden() As Boolean
            Get
                Return _IsShortPayOverriden
            End Get
            Set(ByVal Value As Boolean)
                _IsShortPayOverriden = Value
            End Set
        End Property
        Friend _IsShortPayOverriden As Boolean

        ''' <summary>
        ''' Read-only companion of IsShortPayOverriden. Setting the override does not clear this
        ''' flag.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsShortPayReject() As Boolean
            Get
                Return _IsShortPayReject
            End Get
        End Property
        Friend _IsShortPayReject As Boolean

        ''' <summary>
        ''' Read-only. The CouponCode setter does not consult it.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsSkipDiscountWhenCouponApplied() As Boolean
            Get
                Return _IsSkipDiscountWhenCouponApplied
            End Get
        End Property
        Friend _IsSkipDiscountWhenCouponApplied As Boolean

        ''' <summary>
        ''' Read-only and not checked by the ActualUnitDiscount or BaseUnitDiscount setters.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsUnitDiscountReadOnly() As Boolean
            Get
                Return _IsUnitDiscountReadOnly
            End Get
        End Property
        Friend _IsUnitDiscountReadOnly As Boolean

        ''' <summary>
        ''' Settable flag. Writing ActualUnitPrice or BaseUnitPrice does not set it in this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property IsUnitPriceManuallyChanged() As Boolean
            Get
                Return _IsUnitPriceManuallyChanged
            End Get
            Set(ByVal Value As Boolean)
                _IsUnitPriceManuallyChanged = Value
            End Set
        End Property
        Friend _IsUnitPriceManuallyChanged As Boolean

        ''' <summary>
        ''' Read-only. The ActualUnitPrice setter stores a value even when this flag is True.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property IsUnitPriceReadOnly() As Boolean
            Get
                Return _IsUnitPriceReadOnly
            End Get
        End Property
        Friend _IsUnitPriceReadOnly As Boolean

        ''' <summary>
        ''' Stored only. No schedule is rebuilt when it changes.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property IsUpdatingPaymentScheduleAutomatically() As Boolean
            Get
                Return _IsUpdatingPaymentScheduleAutomatically
            End Get
            Set(ByVal Value As Boolean)
                _IsUpdatingPaymentScheduleAutomatically = Value
            End Set
        End Property
        Friend _IsUpdatingPaymentScheduleAutomatically As Boolean

        ''' <summary>
        ''' Stored only. No wait-listed line is created when it is set.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property IsWaitListingRequired() As Boolean
            Get
                Return _IsWaitListingRequired
            End Get
            Set(ByVal Value As Boolean)
                _IsWaitListingRequired = Value
            End Set
        End Property
        Friend _IsWaitListingRequired As Boolean

        ''' <summary>
        ''' Read-only single log entry, separate from the DCDFileDownLoadInfoList collection. This
        ''' class does not pick it from that list.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property LastDCDFileDownLoad() As Milerel.API.Generated.DigitalContentDeliveryInfo.DigitalContentDeliverySendLog
            Get
                Return _LastDCDFileDownLoad
            End Get
        End Property
        Friend _LastDCDFileDownLoad As Milerel.API.Generated.DigitalContentDeliveryInfo.DigitalContentDeliverySendLog

        ''' <summary>
        ''' Settable and carried by the transient list, unlike the read-only current line balances.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property LineBalanceAmount() As Decimal
            Get
                Return _LineBalanceAmount
            End Get
            Set(ByVal Value As Decimal)
                _LineBalanceAmount = Value
            End Set
        End Property
        Friend _LineBalanceAmount As Decimal

        ''' <summary>
        ''' Settable and carried. It is not summed from OrderLineTransactions in this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property LinePaymentsAmount() As Decimal
            Get
                Return _LinePaymentsAmount
            End Get
            Set(ByVal Value As Decimal)
                _LinePaymentsAmount = Value
            End Set
        End Property
        Friend _LinePaymentsAmount As Decimal

        ''' <summary>
        ''' Working flag, separate from the QualifiedForFreeShipping column. Setting one does not
        ''' change the other in this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property LineQualifiedForFreeShipping() As Boolean
            Get
                Return _LineQualifiedForFreeShipping
            End Get
            Set(ByVal Value As Boolean)
                _LineQualifiedForFreeShipping = Value
            End Set
        End Property
        Friend _LineQualifiedForFreeShipping As Boolean

        ''' <summary>
        ''' Read-only. It has no link to WriteOffAmount or BaseLineWriteOffAmount here.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property LineWriteOffAmount() As Decimal
            Get
                Return _LineWriteOffAmount
            End Get
        End Property
        Friend _LineWriteOffAmount As Decimal

        ''' <summary>
        ''' Read-only string that starts as String.Empty and has no setter. It is not carried
        ''' through the transient list.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property MeetingFacilityLocation() As String
            Get
                Return _MeetingFacilityLocation
            End Get
        End Property
        Friend _MeetingFacilityLocation As String = String.Empty

        ''' <summary>
        ''' Same rules as MeetingFacilityLocation. It is separate from the
        ''' MeetingRoomScheduleMasterId column.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property MeetingRoomDescription() As String
            Get
                Return _MeetingRoomDescription
            End Get
        End Property
        Friend _MeetingRoomDescription As String = String.Empty

        ''' <summary>
        ''' Settable and carried. Setting it does not clear IsAgeGenderIssueRaised or
        ''' IsGradeIssueRaised.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OverrideAgeGradeFlag() As Boolean
            Get
                Return _OverrideAgeGradeFlag
            End Get
            Set(ByVal Value As Boolean)
                _OverrideAgeGradeFlag = Value
            End Set
        End Property
        Friend _OverrideAgeGradeFlag As Boolean

        ''' <summary>
        ''' Independent of OverrideAgeGradeFlag. Each override flag is stored on its own.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OverrideGenderFlag() As Boolean
            Get
                Return _OverrideGenderFlag
            End Get
            Set(ByVal Value As Boolean)
                _OverrideGenderFlag = Value
            End Set
        End Property
        Friend _OverrideGenderFlag As Boolean

        ''' <summary>
        ''' Stored as given. It is not derived from the PackageFlag or PackageProductId columns.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property PackageDiscount() As Decimal
            Get
                Return _PackageDiscount
            End Get
            Set(ByVal Value As Decimal)
                _PackageDiscount = Value
            End Set
        End Property
        Friend _PackageDiscount As Decimal

        ''' <summary>
        ''' Settable and carried. It is not checked against ActualTotalAmount.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property PaidAmount() As Decimal
            Get
                Return _PaidAmount
            End Get
            Set(ByVal Value As Decimal)
                _PaidAmount = Value
            End Set
        End Property
        Friend _PaidAmount As Decimal

        ''' <summary>
        ''' Starts as String.Empty. Any text, including Nothing, is stored as given.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property RateMethodCode() As String
            Get
                Return _RateMethodCode
            End Get
            Set(ByVal Value As String)
                _RateMethodCode = Value
            End Set
        End Property
        Friend _RateMethodCode As String = String.Empty

        ''' <summary>
        ''' Starts as String.Empty. SetQualifiedRateStructuresForCustomer does not write it in this
        ''' class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property RateStructureQualificationMode() As String
            Get
                Return _RateStructureQualificationMode
            End Get
            Set(ByVal Value As String)
                _RateStructureQualificationMode = Value
            End Set
        End Property
        Friend _RateStructureQualificationMode As String = String.Empty

        ''' <summary>
        ''' Separate from the Comments column and from CommentsForAdjustment. Each holds its own
        ''' text.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ReturnComments() As String
            Get
                Return _ReturnComments
            End Get
            Set(ByVal Value As String)
                _ReturnComments = Value
            End Set
        End Property
        Friend _ReturnComments As String = String.Empty

        ''' <summary>
        ''' Read-only Decimal. CreatePaymentSchedule does not fill it in this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ScheduleAmount() As Decimal
            Get
                Return _ScheduleAmount
            End Get
        End Property
        Friend _ScheduleAmount As Decimal

        ''' <summary>
        ''' Integer, 0 until set. The SchedulePeriod parameter of CreatePaymentSchedule shadows this
        ''' property inside that method.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property SchedulePeriod() As Integer
            Get
                ' Returns the field only. DeterminePeriodsForSchedule is not called to fill it.
                Return _SchedulePeriod
            End Get
            Set(ByVal Value As Integer)
                _SchedulePeriod = Value
            End Set
        End Property
        Friend _SchedulePeriod As Integer

        ''' <summary>
        ''' Settable, but absent from the transient list, unlike SchedulePeriod. Holds Date.MinValue
        ''' until set.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ScheduleStartDate() As Date
            Get
                Return _ScheduleStartDate
            End Get
            Set(ByVal Value As Date)
                _ScheduleStartDate = Value
            End Set
        End Property
        ''' <summary>
        ''' A Date with no initializer, so it holds Date.MinValue until a caller sets it.
        ''' </summary>
        Friend _ScheduleStartDate As Date

        ''' <summary>
        ''' Read-only. CalculateSpaceReductionFee is the method for it, and in this class it throws.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property SpaceReductionFee() As Decimal
            Get
                ' Returns the field only. Reading it never triggers a calculation.
                Return _SpaceReductionFee
            End Get
        End Property
        Friend _SpaceReductionFee As Decimal

        ''' <summary>
        ''' 0 until set. This class does not check that the number names an existing line.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property SplitFromLineNumber() As Integer
            Get
                ' Returns the field with no lookup against RelatedLineNumber or OrderLineNumber.
                Return _SplitFromLineNumber
            End Get
            Set(ByVal Value As Integer)
                _SplitFromLineNumber = Value
            End Set
        End Property
        Friend _SplitFromLineNumber As Integer

        ''' <summary>
        ''' Settable, unlike EndIssueInfo, and not in the transient list. Setting StartIssue does
        ''' not change it in this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property StartIssueInfo() As Milerel.API.Generated.SubscriptionInfo.SubscriptionIssue
            Get
                ' Returns the stored reference. A caller can change the returned object, and
                ' assigning Nothing clears the reference.
                Return _StartIssueInfo
            End Get
            Set(ByVal Value As Milerel.API.Generated.SubscriptionInfo.SubscriptionIssue)
                _StartIssueInfo = Value
            End Set
        End Property
        Friend _StartIssueInfo As Milerel.API.Generated.SubscriptionInfo.SubscriptionIssue

        ''' <summary>
        ''' Settable and carried. Setting it does not change IsMeetingQuantityValid.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property StopMeetingQuantityCheck() As Boolean
            Get
                Return _StopMeetingQuantityCheck
            End Get
            Set(ByVal Value As Boolean)
                _StopMeetingQuantityCheck = Value
            End Set
        End Property
        Friend _StopMeetingQuantityCheck As Boolean

        ''' <summary>
        ''' Read-only, 0 by default. Only assembly code writing the Friend fields sets the badge
        ''' counts.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property TotalFreeBadges() As Long
            Get
                ' Long, so counts above 2147483647 fit. CreateDefaultFreeBadgeIfApplicable does
                ' not update it in this class.
                Return _TotalFreeBadges
            End Get
        End Property
        ''' <summary>
        ''' The total, used and remaining badge counts are set independently through their Friend
        ''' fields. For example, nothing here forces remaining to equal total minus used.
        ''' </summary>
        Friend _TotalFreeBadges As Long

        ''' <summary>
        ''' Returned as stored. For example, total 5 and used 2 can sit beside a remaining count of
        ''' 0 if that is what the field holds.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property TotalFreeBadgesRemaining() As Long
            Get
                Return _TotalFreeBadgesRemaining
            End Get
        End Property
        Friend _TotalFreeBadgesRemaining As Long

        <Bindable(True)> _
        Public Overridable ReadOnly Property TotalFreeBadgesUsed() As Long
            Get
                Return _TotalFreeBadgesUsed
            End Get
        End Property
        Friend _TotalFreeBadgesUsed As Long

        ''' <summary>
        ''' The paid counts work like the free ones, each read from its own Friend field.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property TotalPaidBadges() As Long
            Get
                Return _TotalPaidBadges
            End Get
        End Property
        Friend _TotalPaidBadges As Long

        ''' <summary>
        ''' Independent of TotalPaidBadges and TotalPaidBadgesUsed, with no subtraction done here.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property TotalPaidBadgesRemaining() As Long
            Get
                Return _TotalPaidBadgesRemaining
            End Get
        End Property
        Friend _TotalPaidBadgesRemaining As Long

        ''' <summary>
        ''' Stored and returned as is. Nothing here compares it with TotalPaidBadges.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property TotalPaidBadgesUsed() As Long
            Get
                Return _TotalPaidBadgesUsed
            End Get
        End Property
        Friend _TotalPaidBadgesUsed As Long

        ''' <summary>
        ''' Read-only and not transient. WriteOffAmountExcludingAdvanceWriteOff is settable and
        ''' transient, and no relation between the two is kept here.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property WriteOffAmount() As Decimal
            Get
                ' Returns the field only. It is not summed from the write-off working fields.
                Return _WriteOffAmount
            End Get
        End Property
        Friend _WriteOffAmount As Decimal

        ''' <summary>
        ''' Settable and carried. WriteOffAmount is not adjusted when it changes.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property WriteOffAmountExcludingAdvanceWriteOff() As Decimal
            Get
                Return _WriteOffAmountExcludingAdvanceWriteOff
            End Get
            Set(ByVal Value As Decimal)
                _WriteOffAmountExcludingAdvanceWriteOff = Value
            End Set
        End Property
        Friend _WriteOffAmountExcludingAdvanceWriteOff As Decimal

        ''' <summary>
        ''' Column properties start here. Each one reads and writes a stored value by the string
        ''' passed to Getter and Setter. That string, not the property name, picks the value, so
        ''' renaming one without the other points the property at a different field. Option Strict
        ''' On forces the explicit conversions on the Object that Getter returns.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AccountBeginDate() As Date
            Get
                ' CDate on a stored Nothing gives Date.MinValue. On a string it parses with the
                ' current culture, and any other non-date value throws InvalidCastException.
                Return CDate(Getter("AccountBeginDate"))
            End Get
            Set(ByVal Value As Date)
                ' The value goes to Setter boxed. No range or date check happens in this property.
                Setter("AccountBeginDate", Value)
            End Set
        End Property

        ''' <summary>
        ''' ActualAdjustment and BaseAdjustment are separate columns, and writing one leaves the
        ''' other as it was. No Xrate conversion links any Actual column to its Base counterpart in
        ''' this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ActualAdjustment() As Decimal
            Get
                ' CDec on a stored Nothing gives 0. A DBNull.Value or non-numeric text throws
                ' InvalidCastException.
                Return CDec(Getter("ActualAdjustment"))
            End Get
            Set(ByVal Value As Decimal)
                ' Setter receives the Decimal boxed. Any scale, such as 5.00 against 5, is passed
                ' on as given, and this property never rounds.
                Setter("ActualAdjustment", Value)
            End Set
        End Property

        ''' <summary>
        ''' The setter does not check IsAgencyUnitDiscountReadOnly, so the value is stored even
        ''' while that flag is True.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ActualAgencyUnitDiscount() As Decimal
            Get
                Return CDec(Getter("ActualAgencyUnitDiscount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("ActualAgencyUnitDiscount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ActualCalculatedShipAmount() As Decimal
            Get
                Return CDec(Getter("ActualCalculatedShipAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("ActualCalculatedShipAmount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ActualCancellationAmount() As Decimal
            Get
                Return CDec(Getter("ActualCancellationAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("ActualCancellationAmount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ActualCouponAmount() As Decimal
            Get
                Return CDec(Getter("ActualCouponAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("ActualCouponAmount", Value)
            End Set
        End Property

        ''' <summary>
        ''' Not derived from ActualUnitPrice and OrderQuantity here. A price of 10 and a quantity of
        ''' 3 do not make this 30 unless some caller sets it.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ActualExtendedAmount() As Decimal
            Get
                Return CDec(Getter("ActualExtendedAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("ActualExtendedAmount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ActualFreeShipAmount() As Decimal
            Get
                Return CDec(Getter("ActualFreeShipAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("ActualFreeShipAmount", Value)
            End Set
        End Property

        ''' <summary>
        ''' ActualSalesTaxAmount, ActualTaxAmount and ActualVatTaxAmount are three separate columns.
        ''' TaxableFlag and BlockSalesTaxFlag are not checked when any of them is written.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ActualSalesTaxAmount() As Decimal
            Get
                Return CDec(Getter("ActualSalesTaxAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("ActualSalesTaxAmount", Value)
            End Set
        End Property

        ''' <summary>
        ''' Written without checking ManualShipFlag or IsFreeShipViaCode. SetShipAmount is a
        ''' separate entry point.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ActualShipAmount() As Decimal
            Get
                Return CDec(Getter("ActualShipAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("ActualShipAmount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ActualShipSurchargeAmount() As Decimal
            Get
                Return CDec(Getter("ActualShipSurchargeAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("ActualShipSurchargeAmount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ActualShipTaxAmount() As Decimal
            Get
                Return CDec(Getter("ActualShipTaxAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("ActualShipTaxAmount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ActualSpaceCreditAmount() As Decimal
            Get
                Return CDec(Getter("ActualSpaceCreditAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("ActualSpaceCreditAmount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ActualTaxAmount() As Decimal
            Get
                Return CDec(Getter("ActualTaxAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("ActualTaxAmount", Value)
            End Set
        End Property

        ''' <summary>
        ''' Not summed from the unit price, tax, shipping or discount columns in this class. Each
        ''' column is written on its own, so the total can disagree with its parts.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ActualTotalAmount() As Decimal
            Get
                Return CDec(Getter("ActualTotalAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("ActualTotalAmount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ActualTradeForServiceAmount() As Decimal
            Get
                Return CDec(Getter("ActualTradeForServiceAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("ActualTradeForServiceAmount", Value)
            End Set
        End Property

        ''' <summary>
        ''' Stored even while IsUnitDiscountReadOnly is True, because the setter does not read that
        ''' flag.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ActualUnitDiscount() As Decimal
            Get
                Return CDec(Getter("ActualUnitDiscount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("ActualUnitDiscount", Value)
            End Set
        End Property

        ''' <summary>
        ''' The setter does not check IsUnitPriceReadOnly and does not set
        ''' IsUnitPriceManuallyChanged.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ActualUnitPrice() As Decimal
            Get
                Return CDec(Getter("ActualUnitPrice"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("ActualUnitPrice", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ActualUnitPriceTaxable() As Decimal
            Get
                Return CDec(Getter("ActualUnitPriceTaxable"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("ActualUnitPriceTaxable", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ActualVatTaxAmount() As Decimal
            Get
                Return CDec(Getter("ActualVatTaxAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("ActualVatTaxAmount", Value)
            End Set
        End Property

        ''' <summary>
        ''' No setter, so this class gives callers no way to change the value. The same holds for
        ''' AddedOn, ChangedBy, ChangedOn, ConcurrencyId and IssuesArchivedFlag.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy() As String
            Get
                ' CStr on a stored Nothing returns Nothing, not an empty string.
                Return CStr(Getter("AddedBy"))
            End Get
            
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn() As Date
            Get
                Return CDate(Getter("AddedOn"))
            End Get
            
        End Property

        ''' <summary>
        ''' Text column. No code in this class links it to the AdvertisingMedia related record, and
        ''' the two are read under different names.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AdvertisingMediaCode() As String
            Get
                Return CStr(Getter("AdvertisingMediaCode"))
            End Get
            Set(ByVal Value As String)
                Setter("AdvertisingMediaCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' Read with CStr, so a stored number comes back as its text form rather than throwing.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AdvertisingScheduleId() As String
            Get
                Return CStr(Getter("AdvertisingScheduleId"))
            End Get
            Set(ByVal Value As String)
                Setter("AdvertisingScheduleId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Stored as given with no range check. Both 15 and 0.15 are accepted, and nothing here
        ''' says which scale is meant.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AgencyCommissionPercent() As Decimal
            Get
                Return CDec(Getter("AgencyCommissionPercent"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("AgencyCommissionPercent", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AgencyDiscountPercent() As Decimal
            Get
                Return CDec(Getter("AgencyDiscountPercent"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("AgencyDiscountPercent", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AgencyReference() As String
            Get
                Return CStr(Getter("AgencyReference"))
            End Get
            Set(ByVal Value As String)
                Setter("AgencyReference", Value)
            End Set
        End Property

        ''' <summary>
        ''' AgencyUnitDiscount and ActualAgencyUnitDiscount are separate columns. Writing one does
        ''' not update the other.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AgencyUnitDiscount() As Decimal
            Get
                Return CDec(Getter("AgencyUnitDiscount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("AgencyUnitDiscount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AllowPaymentFlag() As Boolean
            Get
                ' CBool on Nothing gives False, and any nonzero number gives True. Text converts
                ' only if it reads as True, False or a number, and anything else throws
                ' InvalidCastException.
                Return CBool(Getter("AllowPaymentFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("AllowPaymentFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AlwaysRenewFlag() As Boolean
            Get
                Return CBool(Getter("AlwaysRenewFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("AlwaysRenewFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' Appeal and AppealActivityCode are two separate text columns.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Appeal() As String
            Get
                Return CStr(Getter("Appeal"))
            End Get
            Set(ByVal Value As String)
                Setter("Appeal", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ARAccount() As String
            Get
                Return CStr(Getter("ARAccount"))
            End Get
            Set(ByVal Value As String)
                Setter("ARAccount", Value)
            End Set
        End Property

        ''' <summary>
        ''' Boolean column, separate from the DRATATIXOrderAttendance related record.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property AttendanceFlag() As Boolean
            Get
                Return CBool(Getter("AttendanceFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("AttendanceFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BackIssuesFlag() As Boolean
            Get
                Return CBool(Getter("BackIssuesFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("BackIssuesFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' BaseAdjustment follows the same rules as ActualAdjustment, a plain boxed write with no
        ''' conversion.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property BaseAdjustment() As Decimal
            Get
                Return CDec(Getter("BaseAdjustment"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("BaseAdjustment", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BaseCalculatedShipAmount() As Decimal
            Get
                Return CDec(Getter("BaseCalculatedShipAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("BaseCalculatedShipAmount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BaseCancellationAmount() As Decimal
            Get
                Return CDec(Getter("BaseCancellationAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("BaseCancellationAmount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BaseCouponAmount() As Decimal
            Get
                Return CDec(Getter("BaseCouponAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("BaseCouponAmount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BaseExtendedAmount() As Decimal
            Get
                Return CDec(Getter("BaseExtendedAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("BaseExtendedAmount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BaseFreeShipAmount() As Decimal
            Get
                Return CDec(Getter("BaseFreeShipAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("BaseFreeShipAmount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BaseSalesTaxAmount() As Decimal
            Get
                Return CDec(Getter("BaseSalesTaxAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("BaseSalesTaxAmount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BaseShipAmount() As Decimal
            Get
                Return CDec(Getter("BaseShipAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("BaseShipAmount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BaseShipSurchargeAmount() As Decimal
            Get
                Return CDec(Getter("BaseShipSurchargeAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("BaseShipSurchargeAmount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BaseShipTaxAmount() As Decimal
            Get
                Return CDec(Getter("BaseShipTaxAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("BaseShipTaxAmount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BaseSpaceCreditAmount() As Decimal
            Get
                Return CDec(Getter("BaseSpaceCreditAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("BaseSpaceCreditAmount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BaseTaxAmount() As Decimal
            Get
                Return CDec(Getter("BaseTaxAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("BaseTaxAmount", Value)
            End Set
        End Property

        ''' <summary>
        ''' Like ActualTotalAmount, it is not computed from the other Base columns.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property BaseTotalAmount() As Decimal
            Get
                Return CDec(Getter("BaseTotalAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("BaseTotalAmount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BaseTradeForServiceAmount() As Decimal
            Get
                Return CDec(Getter("BaseTradeForServiceAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("BaseTradeForServiceAmount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BaseUnitDiscount() As Decimal
            Get
                Return CDec(Getter("BaseUnitDiscount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("BaseUnitDiscount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BaseUnitPrice() As Decimal
            Get
                Return CDec(Getter("BaseUnitPrice"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("BaseUnitPrice", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BaseUnitPriceTaxable() As Decimal
            Get
                Return CDec(Getter("BaseUnitPriceTaxable"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("BaseUnitPriceTaxable", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BaseVatTaxAmount() As Decimal
            Get
                Return CDec(Getter("BaseVatTaxAmount"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("BaseVatTaxAmount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property Batch() As String
            Get
                Return CStr(Getter("Batch"))
            End Get
            Set(ByVal Value As String)
                Setter("Batch", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property BinLocation() As String
            Get
                Return CStr(Getter("BinLocation"))
            End Get
            Set(ByVal Value As String)
                Setter("BinLocation", Value)
            End Set
        End Property

        ''' <summary>
        ''' Independent of TaxableFlag. Both can be True at once, and nothing here resolves that.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property BlockSalesTaxFlag() As Boolean
            Get
                Return CBool(Getter("BlockSalesTaxFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("BlockSalesTaxFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' Text column. The CampaignInfo related record is read under its own name and is not
        ''' updated from this.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Campaign() As String
            Get
                Return CStr(Getter("Campaign"))
            End Get
            Set(ByVal Value As String)
                Setter("Campaign", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy() As String
            Get
                Return CStr(Getter("ChangedBy"))
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn() As Date
            Get
                Return CDate(Getter("ChangedOn"))
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable Property DRATATIXExitComments() As String
            Get
                Return CStr(Getter("DRATATIXExitComments"))
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXExitComments", Value)
            End Set
        End Property

        ''' <summary>
        ''' DRATATIXGrade and GradeCode are separate text columns, and writing one leaves the other
        ''' unchanged.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property DRATATIXGrade() As String
            Get
                Return CStr(Getter("DRATATIXGrade"))
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXGrade", Value)
            End Set
        End Property

        ''' <summary>
        ''' No setter, so this class gives callers no way to change it, like the read-only columns
        ''' listed at AddedBy. CLng on a stored Nothing gives 0.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property DRATATIXJetpayYFAR680XJobid() As Long
            Get
                Return CLng(Getter("DRATATIXJetpayYFAR680XJobid"))
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable Property DRATATIXLockerNumber() As String
            Get
                Return CStr(Getter("DRATATIXLockerNumber"))
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXLockerNumber", Value)
            End Set
        End Property

        ''' <summary>
        ''' The Comments column, separate from the CommentsForAdjustment and ReturnComments working
        ''' strings.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Comments() As String
            Get
                Return CStr(Getter("Comments"))
            End Get
            Set(ByVal Value As String)
                Setter("Comments", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CommentsOnInvoiceFlag() As Boolean
            Get
                Return CBool(Getter("CommentsOnInvoiceFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("CommentsOnInvoiceFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' Read-only Long, with no setter. This class never writes it.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId() As Long
            Get
                Return CLng(Getter("ConcurrencyId"))
            End Get

        End Property

        <Bindable(True)> _
        Public Overridable Property ConfirmationDate() As Date
            Get
                Return CDate(Getter("ConfirmationDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("ConfirmationDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ConsolidatedAssociateClassAutoCreatedFlag() As Boolean
            Get
                Return CBool(Getter("ConsolidatedAssociateClassAutoCreatedFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("ConsolidatedAssociateClassAutoCreatedFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' Direct assignment stores the text through Setter only. No coupon method runs.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property CouponCode() As String
            Get
                Return CStr(Getter("CouponCode"))
            End Get
            Set(ByVal Value As String)
                Setter("CouponCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CourseCode() As String
            Get
                Return CStr(Getter("CourseCode"))
            End Get
            Set(ByVal Value As String)
                Setter("CourseCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' CurrencyCode and PricingCurrencyCode are two columns. Setting one leaves the other as it
        ''' was.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property CurrencyCode() As String
            Get
                Return CStr(Getter("CurrencyCode"))
            End Get
            Set(ByVal Value As String)
                Setter("CurrencyCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property CycleBeginDate() As Date
            Get
                Return CDate(Getter("CycleBeginDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("CycleBeginDate", Value)
            End Set
        End Property

        ''' <summary>
        ''' No check here that CycleEndDate falls after CycleBeginDate. An end before the begin is
        ''' stored as given.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property CycleEndDate() As Date
            Get
                Return CDate(Getter("CycleEndDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("CycleEndDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DeferredCCAuthExpDate() As Date
            Get
                Return CDate(Getter("DeferredCCAuthExpDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("DeferredCCAuthExpDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DeferredCCAuthorization() As String
            Get
                Return CStr(Getter("DeferredCCAuthorization"))
            End Get
            Set(ByVal Value As String)
                Setter("DeferredCCAuthorization", Value)
            End Set
        End Property

        ''' <summary>
        ''' Long column, separate from the DeferredAmount working value.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property DeferredReceiptNumber() As Long
            Get
                Return CLng(Getter("DeferredReceiptNumber"))
            End Get
            Set(ByVal Value As Long)
                Setter("DeferredReceiptNumber", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property Description() As String
            Get
                Return CStr(Getter("Description"))
            End Get
            Set(ByVal Value As String)
                Setter("Description", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DueDate() As Date
            Get
                Return CDate(Getter("DueDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("DueDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DuesScheduleBasisFrom() As Decimal
            Get
                Return CDec(Getter("DuesScheduleBasisFrom"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("DuesScheduleBasisFrom", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DuesScheduleId() As String
            Get
                Return CStr(Getter("DuesScheduleId"))
            End Get
            Set(ByVal Value As String)
                Setter("DuesScheduleId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Boolean column, independent of the DigitalSubscriptionEmailAddress working string. It
        ''' can be True while the address is empty.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property EmailNotificationForDigitalSubscriptionFlag() As Boolean
            Get
                Return CBool(Getter("EmailNotificationForDigitalSubscriptionFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("EmailNotificationForDigitalSubscriptionFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' The EndIssue column and EndIssueInfo are separate. Setting this number leaves
        ''' EndIssueInfo unchanged in this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property EndIssue() As Long
            Get
                ' No check here that StartIssue is at most EndIssue. StartIssue 12 with EndIssue 3
                ' is stored as given.
                Return CLng(Getter("EndIssue"))
            End Get
            Set(ByVal Value As Long)
                Setter("EndIssue", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property EndSupplement() As Long
            Get
                Return CLng(Getter("EndSupplement"))
            End Get
            Set(ByVal Value As Long)
                Setter("EndSupplement", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ExamCode() As String
            Get
                Return CStr(Getter("ExamCode"))
            End Get
            Set(ByVal Value As String)
                Setter("ExamCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' ExamId is a Long and ExamCode is text, two columns set separately.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ExamId() As Long
            Get
                Return CLng(Getter("ExamId"))
            End Get
            Set(ByVal Value As Long)
                Setter("ExamId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property FreeShippingId() As String
            Get
                Return CStr(Getter("FreeShippingId"))
            End Get
            Set(ByVal Value As String)
                Setter("FreeShippingId", Value)
            End Set
        End Property

        ''' <summary>
        ''' The plain setter writes the column only. SetFulfillDate is a separate method.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property FulfillDate() As Date
            Get
                Return CDate(Getter("FulfillDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("FulfillDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property Fund() As String
            Get
                Return CStr(Getter("Fund"))
            End Get
            Set(ByVal Value As String)
                Setter("Fund", Value)
            End Set
        End Property

        ''' <summary>
        ''' No ordering check against DueDate. A GraceDate before DueDate is accepted.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property GraceDate() As Date
            Get
                Return CDate(Getter("GraceDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("GraceDate", Value)
            End Set
        End Property

        ''' <summary>
        ''' Separate from AccountBeginDate and CycleBeginDate. Each date column is written on its
        ''' own.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property InitialBeginDate() As Date
            Get
                Return CDate(Getter("InitialBeginDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("InitialBeginDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property InvoiceDate() As Date
            Get
                Return CDate(Getter("InvoiceDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("InvoiceDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property InvoiceNumber() As String
            Get
                Return CStr(Getter("InvoiceNumber"))
            End Get
            Set(ByVal Value As String)
                Setter("InvoiceNumber", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property InvoicePostedFlag() As Boolean
            Get
                Return CBool(Getter("InvoicePostedFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("InvoicePostedFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property InvoicePrintDate() As Date
            Get
                Return CDate(Getter("InvoicePrintDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("InvoicePrintDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property IssuesArchivedFlag() As Boolean
            Get
                Return CBool(Getter("IssuesArchivedFlag"))
            End Get

        End Property

        ''' <summary>
        ''' Text column. KeyCodeInfo is read under its own name and is not refreshed from this.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property KeyCode() As String
            Get
                Return CStr(Getter("KeyCode"))
            End Get
            Set(ByVal Value As String)
                Setter("KeyCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property LineCompleteFlag() As Boolean
            Get
                Return CBool(Getter("LineCompleteFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("LineCompleteFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property LineLevel() As Integer
            Get
                Return CInt(Getter("LineLevel"))
            End Get
            Set(ByVal Value As Integer)
                Setter("LineLevel", Value)
            End Set
        End Property

        ''' <summary>
        ''' Written directly here. SetLineStatusDate is a separate Sub and is not called.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property LineStatusDate() As Date
            Get
                Return CDate(Getter("LineStatusDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("LineStatusDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ListCode() As String
            Get
                Return CStr(Getter("ListCode"))
            End Get
            Set(ByVal Value As String)
                Setter("ListCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ManualAgencyCommissionFlag() As Boolean
            Get
                Return CBool(Getter("ManualAgencyCommissionFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("ManualAgencyCommissionFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ManualAgencyDiscountFlag() As Boolean
            Get
                Return CBool(Getter("ManualAgencyDiscountFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("ManualAgencyDiscountFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' ManualDiscountFlag and ManualDiscountOverrideFlag are two independent columns.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ManualDiscountFlag() As Boolean
            Get
                Return CBool(Getter("ManualDiscountFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("ManualDiscountFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ManualDiscountOverrideFlag() As Boolean
            Get
                Return CBool(Getter("ManualDiscountOverrideFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("ManualDiscountOverrideFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ManualRateOverrideFlag() As Boolean
            Get
                Return CBool(Getter("ManualRateOverrideFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("ManualRateOverrideFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ManualSalesCommissionFlag() As Boolean
            Get
                Return CBool(Getter("ManualSalesCommissionFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("ManualSalesCommissionFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ManualShipFlag() As Boolean
            Get
                Return CBool(Getter("ManualShipFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("ManualShipFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ManualWarehouseFlag() As Boolean
            Get
                Return CBool(Getter("ManualWarehouseFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("ManualWarehouseFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property MarketCode() As String
            Get
                Return CStr(Getter("MarketCode"))
            End Get
            Set(ByVal Value As String)
                Setter("MarketCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' Long column, separate from the MeetingRoomDescription and MeetingFacilityLocation
        ''' working strings.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property MeetingRoomScheduleMasterId() As Long
            Get
                Return CLng(Getter("MeetingRoomScheduleMasterId"))
            End Get
            Set(ByVal Value As Long)
                Setter("MeetingRoomScheduleMasterId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderDate() As Date
            Get
                Return CDate(Getter("OrderDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("OrderDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderLineNumber() As Integer
            Get
                ' CInt throws OverflowException for a stored value outside −2147483648 to
                ' 2147483647, and rounds a fractional value to the nearest even integer.
                Return CInt(Getter("OrderLineNumber"))
            End Get
            Set(ByVal Value As Integer)
                Setter("OrderLineNumber", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrderNumber() As String
            Get
                Return CStr(Getter("OrderNumber"))
            End Get
            Set(ByVal Value As String)
                Setter("OrderNumber", Value)
            End Set
        End Property

        ''' <summary>
        ''' Any Long is accepted, including 0 and negative values. No quantity check happens in this
        ''' property.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OrderQuantity() As Long
            Get
                ' CLng rounds a fractional stored value to the nearest even whole number, so 2.5
                ' gives 2 and 3.5 gives 4. Beyond the Long range it throws OverflowException.
                Return CLng(Getter("OrderQuantity"))
            End Get
            Set(ByVal Value As Long)
                Setter("OrderQuantity", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrganizationId() As String
            Get
                Return CStr(Getter("OrganizationId"))
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OrganizationUnitId() As String
            Get
                Return CStr(Getter("OrganizationUnitId"))
            End Get
            Set(ByVal Value As String)
                Setter("OrganizationUnitId", Value)
            End Set
        End Property

        ''' <summary>
        ''' OriginalOrderNumber and OriginalOrderLineNumber are separate from OrderNumber and
        ''' OrderLineNumber, and writing one pair leaves the other as it was.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OriginalOrderLineNumber() As Integer
            Get
                Return CInt(Getter("OriginalOrderLineNumber"))
            End Get
            Set(ByVal Value As Integer)
                Setter("OriginalOrderLineNumber", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OriginalOrderNumber() As String
            Get
                Return CStr(Getter("OriginalOrderNumber"))
            End Get
            Set(ByVal Value As String)
                Setter("OriginalOrderNumber", Value)
            End Set
        End Property

        ''' <summary>
        ''' Separate from ShipAddressId. SetShipAddress does not copy one into the other in this
        ''' class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property OriginalShipAddressId() As Long
            Get
                Return CLng(Getter("OriginalShipAddressId"))
            End Get
            Set(ByVal Value As Long)
                Setter("OriginalShipAddressId", Value)
            End Set
        End Property

        ''' <summary>
        ''' PackageFlag and PackageProductId are independent columns. A product id can be stored
        ''' while the flag is False.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property PackageFlag() As Boolean
            Get
                Return CBool(Getter("PackageFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("PackageFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PackageProductId() As Long
            Get
                Return CLng(Getter("PackageProductId"))
            End Get
            Set(ByVal Value As Long)
                Setter("PackageProductId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ParentProduct() As String
            Get
                Return CStr(Getter("ParentProduct"))
            End Get
            Set(ByVal Value As String)
                Setter("ParentProduct", Value)
            End Set
        End Property

        ''' <summary>
        ''' Read and written as plain text through Getter and Setter like any other column. This
        ''' class applies no transformation.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Password() As String
            Get
                Return CStr(Getter("Password"))
            End Get
            Set(ByVal Value As String)
                Setter("Password", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PayPriority() As Integer
            Get
                Return CInt(Getter("PayPriority"))
            End Get
            Set(ByVal Value As Integer)
                Setter("PayPriority", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PplAccount() As String
            Get
                Return CStr(Getter("PplAccount"))
            End Get
            Set(ByVal Value As String)
                Setter("PplAccount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PriceBeginDate() As Date
            Get
                Return CDate(Getter("PriceBeginDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("PriceBeginDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PricingCurrencyCode() As String
            Get
                Return CStr(Getter("PricingCurrencyCode"))
            End Get
            Set(ByVal Value As String)
                Setter("PricingCurrencyCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ProductCode() As String
            Get
                Return CStr(Getter("ProductCode"))
            End Get
            Set(ByVal Value As String)
                Setter("ProductCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ProductDiscountId() As String
            Get
                Return CStr(Getter("ProductDiscountId"))
            End Get
            Set(ByVal Value As String)
                Setter("ProductDiscountId", Value)
            End Set
        End Property

        ''' <summary>
        ''' ProductId is a Long and ProductCode is text. The Product related record is read under
        ''' its own name, and none of the three updates the others here.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ProductId() As Long
            Get
                Return CLng(Getter("ProductId"))
            End Get
            Set(ByVal Value As Long)
                Setter("ProductId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ProrateFlag() As Boolean
            Get
                Return CBool(Getter("ProrateFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("ProrateFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' The column value. LineQualifiedForFreeShipping is a separate working field.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property QualifiedForFreeShipping() As Boolean
            Get
                Return CBool(Getter("QualifiedForFreeShipping"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("QualifiedForFreeShipping", Value)
            End Set
        End Property

        ''' <summary>
        ''' Integer column, separate from the SplitFromLineNumber working value.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property RelatedLineNumber() As Integer
            Get
                Return CInt(Getter("RelatedLineNumber"))
            End Get
            Set(ByVal Value As Integer)
                Setter("RelatedLineNumber", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RenewalCreatedFlag() As Boolean
            Get
                Return CBool(Getter("RenewalCreatedFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("RenewalCreatedFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RenewalDateNextOrder() As Date
            Get
                Return CDate(Getter("RenewalDateNextOrder"))
            End Get
            Set(ByVal Value As Date)
                Setter("RenewalDateNextOrder", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RenewalDateThisOrder() As Date
            Get
                Return CDate(Getter("RenewalDateThisOrder"))
            End Get
            Set(ByVal Value As Date)
                Setter("RenewalDateThisOrder", Value)
            End Set
        End Property

        ''' <summary>
        ''' Integer with no range check, so a negative count is stored as given.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property RenewalNoticeCount() As Integer
            Get
                Return CInt(Getter("RenewalNoticeCount"))
            End Get
            Set(ByVal Value As Integer)
                Setter("RenewalNoticeCount", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RenewToCCFlag() As Boolean
            Get
                Return CBool(Getter("RenewToCCFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("RenewToCCFlag", Value)
            End Set
        End Property

        ''' <summary>
        ''' RequestedQuantity, OrderQuantity and ReturnedQuantity are three independent Long
        ''' columns. Nothing here checks that returned does not exceed ordered.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property RequestedQuantity() As Long
            Get
                Return CLng(Getter("RequestedQuantity"))
            End Get
            Set(ByVal Value As Long)
                Setter("RequestedQuantity", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RequiresDiscountCalculation() As Boolean
            Get
                Return CBool(Getter("RequiresDiscountCalculation"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("RequiresDiscountCalculation", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ReturnedQuantity() As Long
            Get
                Return CLng(Getter("ReturnedQuantity"))
            End Get
            Set(ByVal Value As Long)
                Setter("ReturnedQuantity", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RevenueDistributionBeginDate() As Date
            Get
                Return CDate(Getter("RevenueDistributionBeginDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("RevenueDistributionBeginDate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RMANumber() As Long
            Get
                Return CLng(Getter("RMANumber"))
            End Get
            Set(ByVal Value As Long)
                Setter("RMANumber", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SalesCommissionPercent() As Decimal
            Get
                Return CDec(Getter("SalesCommissionPercent"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("SalesCommissionPercent", Value)
            End Set
        End Property

        ''' <summary>
        ''' Written directly. SetShipAddress, which takes an id and a type code together, is not
        ''' called.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ShipAddressId() As Long
            Get
                Return CLng(Getter("ShipAddressId"))
            End Get
            Set(ByVal Value As Long)
                Setter("ShipAddressId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ShipDate() As Date
            Get
                Return CDate(Getter("ShipDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("ShipDate", Value)
            End Set
        End Property

        ''' <summary>
        ''' ShipMasterCustomerId is text and ShipSubCustomerId is an Integer, written separately
        ''' here. SetShipCustomer takes both in one call.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ShipMasterCustomerId() As String
            Get
                Return CStr(Getter("ShipMasterCustomerId"))
            End Get
            Set(ByVal Value As String)
                Setter("ShipMasterCustomerId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ShippingProcessId() As Long
            Get
                Return CLng(Getter("ShippingProcessId"))
            End Get
            Set(ByVal Value As Long)
                Setter("ShippingProcessId", Value)
            End Set
        End Property

        ''' <summary>
        ''' Separate from VATPct. The two percentages are stored independently.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ShippingVatPercentage() As Decimal
            Get
                Return CDec(Getter("ShippingVatPercentage"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("ShippingVatPercentage", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ShipSalesTerritory() As String
            Get
                Return CStr(Getter("ShipSalesTerritory"))
            End Get
            Set(ByVal Value As String)
                Setter("ShipSalesTerritory", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ShipSubCustomerId() As Integer
            Get
                Return CInt(Getter("ShipSubCustomerId"))
            End Get
            Set(ByVal Value As Integer)
                Setter("ShipSubCustomerId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SolicitorMasterCustomer() As String
            Get
                Return CStr(Getter("SolicitorMasterCustomer"))
            End Get
            Set(ByVal Value As String)
                Setter("SolicitorMasterCustomer", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SolicitorSubCustomer() As Integer
            Get
                Return CInt(Getter("SolicitorSubCustomer"))
            End Get
            Set(ByVal Value As Integer)
                Setter("SolicitorSubCustomer", Value)
            End Set
        End Property

        ''' <summary>
        ''' Stored apart from StartIssueInfo. Setting one does not update the other here.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property StartIssue() As Long
            Get
                Return CLng(Getter("StartIssue"))
            End Get
            Set(ByVal Value As Long)
                Setter("StartIssue", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property StartSupplement() As Long
            Get
                Return CLng(Getter("StartSupplement"))
            End Get
            Set(ByVal Value As Long)
                Setter("StartSupplement", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property Subsystem() As String
            Get
                Return CStr(Getter("Subsystem"))
            End Get
            Set(ByVal Value As String)
                Setter("Subsystem", Value)
            End Set
        End Property

        ''' <summary>
        ''' Column value. IsLineTaxable is a separate read-only working flag.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property TaxableFlag() As Boolean
            Get
                Return CBool(Getter("TaxableFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("TaxableFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property TrackingNumber() As String
            Get
                Return CStr(Getter("TrackingNumber"))
            End Get
            Set(ByVal Value As String)
                Setter("TrackingNumber", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property TranscriptCreatedFlag() As Boolean
            Get
                Return CBool(Getter("TranscriptCreatedFlag"))
            End Get
            Set(ByVal Value As Boolean)
                Setter("TranscriptCreatedFlag", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property TransferDate() As Date
            Get
                Return CDate(Getter("TransferDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("TransferDate", Value)
            End Set
        End Property

        ''' <summary>
        ''' TransferFromOrder and TransferToOrder, with their line numbers, are four independent
        ''' columns.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property TransferFromOrder() As String
            Get
                Return CStr(Getter("TransferFromOrder"))
            End Get
            Set(ByVal Value As String)
                Setter("TransferFromOrder", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property TransferFromOrderLineNumber() As Integer
            Get
                Return CInt(Getter("TransferFromOrderLineNumber"))
            End Get
            Set(ByVal Value As Integer)
                Setter("TransferFromOrderLineNumber", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property TransferToOrder() As String
            Get
                Return CStr(Getter("TransferToOrder"))
            End Get
            Set(ByVal Value As String)
                Setter("TransferToOrder", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property TransferToOrderLineNumber() As Integer
            Get
                Return CInt(Getter("TransferToOrderLineNumber"))
            End Get
            Set(ByVal Value As Integer)
                Setter("TransferToOrderLineNumber", Value)
            End Set
        End Property

        ''' <summary>
        ''' Stored as given with no range check, like the other percentage columns.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property VATPct() As Decimal
            Get
                Return CDec(Getter("VATPct"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("VATPct", Value)
            End Set
        End Property

        ''' <summary>
        ''' Stored as given. No Actual or Base amount is recalculated when it changes.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property Xrate() As Decimal
            Get
                Return CDec(Getter("Xrate"))
            End Get
            Set(ByVal Value As Decimal)
                Setter("Xrate", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property XrateDate() As Date
            Get
                Return CDate(Getter("XrateDate"))
            End Get
            Set(ByVal Value As Date)
                Setter("XrateDate", Value)
            End Set
        End Property

        ''' <summary>
        ''' DrataTixSplitBillMasterCustomerId and DrataTixSplitBillSubCustomerId are text and
        ''' Integer columns. The DRATATIXSplitBilling related record is read under its own name.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property DrataTixSplitBillMasterCustomerId() As String
            Get
                Return CStr(Getter("DrataTixSplitBillMasterCustomerId"))
            End Get
            Set(ByVal Value As String)
                Setter("DrataTixSplitBillMasterCustomerId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DrataTixSplitBillSubCustomerId() As Integer
            Get
                Return CInt(Getter("DrataTixSplitBillSubCustomerId"))
            End Get
            Set(ByVal Value As Integer)
                Setter("DrataTixSplitBillSubCustomerId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AppealActivityCode() As String
            Get
                Return CStr(Getter("AppealActivityCode"))
            End Get
            Set(ByVal Value As String)
                Setter("AppealActivityCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property AutoPayMethodCode() As String
            Get
                Return CStr(Getter("AutoPayMethodCode"))
            End Get
            Set(ByVal Value As String)
                Setter("AutoPayMethodCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property DRATATIXDiscountReasonCode() As String
            Get
                Return CStr(Getter("DRATATIXDiscountReasonCode"))
            End Get
            Set(ByVal Value As String)
                Setter("DRATATIXDiscountReasonCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' Written without consulting IsFulfillStatusCodeChangeValid. SetFulfillStatusCode is a
        ''' separate method.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property FulfillStatusCode() As String
            Get
                Return CStr(Getter("FulfillStatusCode"))
            End Get
            Set(ByVal Value As String)
                Setter("FulfillStatusCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property GradeCode() As String
            Get
                Return CStr(Getter("GradeCode"))
            End Get
            Set(ByVal Value As String)
                Setter("GradeCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property InvoiceMethodCode() As String
            Get
                Return CStr(Getter("InvoiceMethodCode"))
            End Get
            Set(ByVal Value As String)
                Setter("InvoiceMethodCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' LineStatusCode, LineStatusReasonCode and LineStatusDate are three separate columns.
        ''' Setting the code does not stamp the date.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property LineStatusCode() As String
            Get
                Return CStr(Getter("LineStatusCode"))
            End Get
            Set(ByVal Value As String)
                Setter("LineStatusCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property LineStatusReasonCode() As String
            Get
                Return CStr(Getter("LineStatusReasonCode"))
            End Get
            Set(ByVal Value As String)
                Setter("LineStatusReasonCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property LineTypeCode() As String
            Get
                Return CStr(Getter("LineTypeCode"))
            End Get
            Set(ByVal Value As String)
                Setter("LineTypeCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property OriginalShipAddressTypeCode() As String
            Get
                Return CStr(Getter("OriginalShipAddressTypeCode"))
            End Get
            Set(ByVal Value As String)
                Setter("OriginalShipAddressTypeCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property PayFrequencyCode() As String
            Get
                Return CStr(Getter("PayFrequencyCode"))
            End Get
            Set(ByVal Value As String)
                Setter("PayFrequencyCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ProductTypeCode() As String
            Get
                Return CStr(Getter("ProductTypeCode"))
            End Get
            Set(ByVal Value As String)
                Setter("ProductTypeCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' Text column. RateCodeItem is read under its own name and is not refreshed from this.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property RateCode() As String
            Get
                Return CStr(Getter("RateCode"))
            End Get
            Set(ByVal Value As String)
                Setter("RateCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RateStructure() As String
            Get
                Return CStr(Getter("RateStructure"))
            End Get
            Set(ByVal Value As String)
                Setter("RateStructure", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RecognitionStatusCode() As String
            Get
                Return CStr(Getter("RecognitionStatusCode"))
            End Get
            Set(ByVal Value As String)
                Setter("RecognitionStatusCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property RecurringCode() As String
            Get
                Return CStr(Getter("RecurringCode"))
            End Get
            Set(ByVal Value As String)
                Setter("RecurringCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ShipAddressTypeCode() As String
            Get
                Return CStr(Getter("ShipAddressTypeCode"))
            End Get
            Set(ByVal Value As String)
                Setter("ShipAddressTypeCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property ShippingVatCategoryCode() As String
            Get
                Return CStr(Getter("ShippingVatCategoryCode"))
            End Get
            Set(ByVal Value As String)
                Setter("ShippingVatCategoryCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' Written directly. IsFreeShipViaCode is not called.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property ShipViaCode() As String
            Get
                Return CStr(Getter("ShipViaCode"))
            End Get
            Set(ByVal Value As String)
                Setter("ShipViaCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property SolicitorTeam() As String
            Get
                Return CStr(Getter("SolicitorTeam"))
            End Get
            Set(ByVal Value As String)
                Setter("SolicitorTeam", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property TaxCategoryCode() As String
            Get
                Return CStr(Getter("TaxCategoryCode"))
            End Get
            Set(ByVal Value As String)
                Setter("TaxCategoryCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' Text column, not checked against CanTransferSubscriptionToDigital or
        ''' CanTransferSubscriptionToPrint.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property TransferPrintDigitalCode() As String
            Get
                Return CStr(Getter("TransferPrintDigitalCode"))
            End Get
            Set(ByVal Value As String)
                Setter("TransferPrintDigitalCode", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable Property VATCategoryCode() As String
            Get
                Return CStr(Getter("VATCategoryCode"))
            End Get
            Set(ByVal Value As String)
                Setter("VATCategoryCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' Written without checking ManualWarehouseFlag. SetWarehouseId is a separate method.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable Property WarehouseId() As String
            Get
                Return CStr(Getter("WarehouseId"))
            End Get
            Set(ByVal Value As String)
                Setter("WarehouseId", Value)
            End Set
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property AddressHistories() As OrderAddressHistories
            Get
              ' CType passes a stored Nothing through as Nothing and throws InvalidCastException
              ' for an object of another type. The property is read-only, so the reference cannot
              ' be replaced through it.
              Return CType(Getter("AddressHistories"), OrderAddressHistories)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property AdvertisingMedia() As Milerel.API.Generated.AdvertisingInfo.AdvertisingMedia
            Get
              ' No code in this class links the AdvertisingMediaCode column to this object. Each
              ' read calls Getter again, with no caching here.
              Return CType(Getter("AdvertisingMedia"), Milerel.API.Generated.AdvertisingInfo.AdvertisingMedia)
            End Get
        End Property

        ''' <summary>
        ''' The badge collection. TotalFreeBadges, TotalPaidBadges and their used and remaining
        ''' counts are separate fields and are not computed from it in this class.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property Badges() As OrderDetailBadges
            Get
              Return CType(Getter("Badges"), OrderDetailBadges)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property CampaignInfo() As Milerel.API.Generated.FundRaisingInfo.FundRaisingCampaign
            Get
              ' Read under the name CampaignInfo, separate from the Campaign column.
              Return CType(Getter("CampaignInfo"), Milerel.API.Generated.FundRaisingInfo.FundRaisingCampaign)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property CMTYCCCOrderParticipations() As Milerel.API.Generated.CommunityInfo.DRATATIXCccOrderParticipations
            Get
              Return CType(Getter("CMTYCCCOrderParticipations"), Milerel.API.Generated.CommunityInfo.DRATATIXCccOrderParticipations)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property DRATATIXCoPayorCustomer() As Milerel.API.Generated.CustomerInfo.Customer
            Get
              ' Read-only reference, cast with CType. A stored object of any other type throws
              ' InvalidCastException.
              Return CType(Getter("DRATATIXCoPayorCustomer"), Milerel.API.Generated.CustomerInfo.Customer)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property DRATATIXOrderAttendance() As Milerel.API.Generated.CommunityInfo.DRATATIXCccOrderAttendances
            Get
              Return CType(Getter("DRATATIXOrderAttendance"), Milerel.API.Generated.CommunityInfo.DRATATIXCccOrderAttendances)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property DRATATIXOrderExtraQuestionAnswer() As Milerel.API.Generated.CommunityInfo.DRATATIXOrderExtraQuestionAnswer
            Get
              Return CType(Getter("DRATATIXOrderExtraQuestionAnswer"), Milerel.API.Generated.CommunityInfo.DRATATIXOrderExtraQuestionAnswer)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property DRATATIXPreferences() As Milerel.API.Generated.CommunityInfo.DRATATIXPreferences
            Get
              Return CType(Getter("DRATATIXPreferences"), Milerel.API.Generated.CommunityInfo.DRATATIXPreferences)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property DRATATIXSplitBilling() As Milerel.API.Generated.CommunityInfo.DRATATIXCccOrdsplitBillings
            Get
              ' Separate from the two DrataTixSplitBill columns. This class does not derive one
              ' from the other.
              Return CType(Getter("DRATATIXSplitBilling"), Milerel.API.Generated.CommunityInfo.DRATATIXCccOrdsplitBillings)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property Coupon() As OrderCoupon
            Get
              ' The Coupon record and the CouponCode column are read under different names.
              ' Setting CouponCode does not replace this object in this class.
              Return CType(Getter("Coupon"), OrderCoupon)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property CreditCardInfo() As OrderDetailCCInfo
            Get
              Return CType(Getter("CreditCardInfo"), OrderDetailCCInfo)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property DCDFileDownLoadInfoList() As Milerel.API.Generated.DigitalContentDeliveryInfo.DigitalContentDeliverySendLogs
            Get
              ' The full download log collection. LastDCDFileDownLoad is a separate field and is
              ' not taken from this list here.
              Return CType(Getter("DCDFileDownLoadInfoList"), Milerel.API.Generated.DigitalContentDeliveryInfo.DigitalContentDeliverySendLogs)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property DCDInfoList() As OrderDetailECDInfoList
            Get
              Return CType(Getter("DCDInfoList"), OrderDetailECDInfoList)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property EftInfo() As OrderDetailEftInfo
            Get
              Return CType(Getter("EftInfo"), OrderDetailEftInfo)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ExhibitionBoothContacts() As OrderExhibitionBoothContacts
            Get
              Return CType(Getter("ExhibitionBoothContacts"), OrderExhibitionBoothContacts)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property ExhibitionBoothHistories() As OrderExhibitionBoothHistories
            Get
              Return CType(Getter("ExhibitionBoothHistories"), OrderExhibitionBoothHistories)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property KeyCodeInfo() As Milerel.API.Generated.MarketingInfo.MarketingMailMaster
            Get
              ' Read under the name KeyCodeInfo, independent of the KeyCode column.
              Return CType(Getter("KeyCodeInfo"), Milerel.API.Generated.MarketingInfo.MarketingMailMaster)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property MarketCodeInfo() As Milerel.API.Generated.MarketingInfo.MarketingMarketMaster
            Get
              ' Read under the name MarketCodeInfo, independent of the MarketCode column.
              Return CType(Getter("MarketCodeInfo"), Milerel.API.Generated.MarketingInfo.MarketingMarketMaster)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property MembershipAssociates() As OrderMembershipAssociates
            Get
              Return CType(Getter("MembershipAssociates"), OrderMembershipAssociates)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property MembershipSubscriptions() As OrderMembershipSubscriptions
            Get
              Return CType(Getter("MembershipSubscriptions"), OrderMembershipSubscriptions)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OrderAdvertisingDetail() As OrderAdvertisingDetail
            Get
              Return CType(Getter("OrderAdvertisingDetail"), OrderAdvertisingDetail)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OrderDetailHotels() As OrderDetailHotels
            Get
              Return CType(Getter("OrderDetailHotels"), OrderDetailHotels)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property OrderFundRaisingDetail() As OrderFundRaisingDetail
            Get
              Return CType(Getter("OrderFundRaisingDetail"), OrderFundRaisingDetail)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property OrderLineTransactions() As Milerel.API.Generated.AccountingInfo.ARTransactions
            Get
              ' Read-only collection reference. LinePaymentsAmount is not summed from it in this
              ' class.
              Return CType(Getter("OrderLineTransactions"), Milerel.API.Generated.AccountingInfo.ARTransactions)
            End Get
        End Property

        ''' <summary>
        ''' Read-only here. SetOrderMaster is the replacing method, and in this class it throws.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property OrderMaster() As OrderMaster
            Get
              Return CType(Getter("OrderMaster"), OrderMaster)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property OrderQuestions() As Milerel.API.Generated.ApplicationInfo.ApplicationQuestionAnswers
            Get
              Return CType(Getter("OrderQuestions"), Milerel.API.Generated.ApplicationInfo.ApplicationQuestionAnswers)
            End Get
        End Property

        ''' <summary>
        ''' Returns the same type as this class. SetParentDetail is the replacing method, and in
        ''' this class it throws.
        ''' </summary>
        <Bindable(True)> _
        Public Overridable ReadOnly Property ParentDetail() As OrderDetail
            Get
              ' CType to OrderDetail accepts an instance of any class derived from OrderDetail, so
              ' the parent can be the derived type that overrides the throwing methods.
              Return CType(Getter("ParentDetail"), OrderDetail)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property PaymentSchedules() As OrderPaymentSchedules
            Get
              ' Read-only reference. CreatePaymentSchedule and RemovePaymentSchedule do not change
              ' it in this class.
              Return CType(Getter("PaymentSchedules"), OrderPaymentSchedules)
            End Get
        End Property

        ''' <summary>
        ''' Read-only. GetPrice also returns a ProductPricing, but it does not assign this property
        ''' in this class.
        ''' </summary>
        <Bindable(True)> _
	    Public Overridable ReadOnly Property PriceItem() As Milerel.API.Generated.ProductInfo.ProductPricing
            Get
              Return CType(Getter("PriceItem"), Milerel.API.Generated.ProductInfo.ProductPricing)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property Product() As Milerel.API.Generated.ProductInfo.Product
            Get
              ' Read under the name Product, separate from the ProductId and ProductCode columns.
              Return CType(Getter("Product"), Milerel.API.Generated.ProductInfo.Product)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property ProductBooth() As Milerel.API.Generated.ExhibitionInfo.ExhibitionProductBooth
            Get
              Return CType(Getter("ProductBooth"), Milerel.API.Generated.ExhibitionInfo.ExhibitionProductBooth)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property ProductDiscount() As Milerel.API.Generated.ProductInfo.ProductDiscount
            Get
              ' Read under the name ProductDiscount, separate from the ProductDiscountId column.
              Return CType(Getter("ProductDiscount"), Milerel.API.Generated.ProductInfo.ProductDiscount)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property RateCodeItem() As Milerel.API.Generated.ProductInfo.ProductRateCode
            Get
              ' Read under the name RateCodeItem, independent of the RateCode column.
              Return CType(Getter("RateCodeItem"), Milerel.API.Generated.ProductInfo.ProductRateCode)
            End Get
        End Property

        <Bindable(True)> _
        Public Overridable ReadOnly Property SalesReps() As OrderDetailSalesReps
            Get
              Return CType(Getter("SalesReps"), OrderDetailSalesReps)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property ShipAddress() As Milerel.API.Generated.CustomerInfo.CustomerAddress
            Get
              ' Read under the name ShipAddress. Setting ShipAddressId does not refresh it in this
              ' class.
              Return CType(Getter("ShipAddress"), Milerel.API.Generated.CustomerInfo.CustomerAddress)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property ShipAddressDetailInfo() As Milerel.API.Generated.CustomerInfo.CustomerAddressDetail
            Get
              Return CType(Getter("ShipAddressDetailInfo"), Milerel.API.Generated.CustomerInfo.CustomerAddressDetail)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property ShipCustomer() As Milerel.API.Generated.CustomerInfo.Customer
            Get
              ' Read under the name ShipCustomer, separate from the ShipMasterCustomerId and
              ' ShipSubCustomerId columns.
              Return CType(Getter("ShipCustomer"), Milerel.API.Generated.CustomerInfo.Customer)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property ShipIndividualCustomer() As Milerel.API.Generated.CustomerInfo.IndividualCustomer
            Get
              ' A second customer reference beside ShipCustomer, each read under its own name.
              Return CType(Getter("ShipIndividualCustomer"), Milerel.API.Generated.CustomerInfo.IndividualCustomer)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property SubscriptionIssueFulfillments() As Milerel.API.Generated.SubscriptionInfo.SubscriptionIssueFulfillments
            Get
              ' Read-only collection reference, separate from the StartIssue and EndIssue columns.
              Return CType(Getter("SubscriptionIssueFulfillments"), Milerel.API.Generated.SubscriptionInfo.SubscriptionIssueFulfillments)
            End Get
        End Property

        <Bindable(True)> _
	    Public Overridable ReadOnly Property TranscriptCustomerControls() As Milerel.API.Generated.TranscriptInfo.TranscriptCustomerControls
            Get
              ' Read-only reference, independent of the TranscriptCreatedFlag column.
              Return CType(Getter("TranscriptCustomerControls"), Milerel.API.Generated.TranscriptInfo.TranscriptCustomerControls)
            End Get
        End Property


		''' <summary>
		''' Returns the bindable properties in a fixed order. The function is Shared, so it needs no
		''' instance and reads nothing from any row. Only stored column properties are named in the
		''' order list, and every other bindable property comes after them.
		''' </summary>
		Public Shared Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
			' Dim filter(192) makes 193 slots, numbered 0 to 192, and the names below fill slots 0
			' to 191. Sort matches each entry against descriptor names, so every entry must be the
			' exact property name. A misspelt name matches nothing, and that property drops into
			' the trailing alphabetical group.
			Dim filter(192) As System.String
			' One-element array holding the single attribute that every returned descriptor must
			' carry.
			Dim attributes(0) As System.Attribute
			' Built fresh on every call, like the filter array, so nothing is shared between calls
			' of this Shared function.
			Dim bindable As System.ComponentModel.BindableAttribute
			' Holds the unsorted collection from the type cache. The function returns the sorted
			' copy, not this variable.
			Dim propDescCollection As System.ComponentModel.PropertyDescriptorCollection


			' The position in this list decides the display order. The two DrataTixSplitBill names sit
			' at the end, after XrateDate, not among the other C names.
			filter(0) = "AccountBeginDate"
			' Slots 1 to 19 hold the Actual amounts in the same order as their declarations, so
			' the first twenty listed properties appear in that order.
			filter(1) = "ActualAdjustment"
			filter(2) = "ActualAgencyUnitDiscount"
			filter(3) = "ActualCalculatedShipAmount"
			filter(4) = "ActualCancellationAmount"
			filter(5) = "ActualCouponAmount"
			filter(6) = "ActualExtendedAmount"
			filter(7) = "ActualFreeShipAmount"
			filter(8) = "ActualSalesTaxAmount"
			filter(9) = "ActualShipAmount"
			filter(10) = "ActualShipSurchargeAmount"
			filter(11) = "ActualShipTaxAmount"
			filter(12) = "ActualSpaceCreditAmount"
			filter(13) = "ActualTaxAmount"
			filter(14) = "ActualTotalAmount"
			filter(15) = "ActualTradeForServiceAmount"
			filter(16) = "ActualUnitDiscount"
			filter(17) = "ActualUnitPrice"
			filter(18) = "ActualUnitPriceTaxable"
			filter(19) = "ActualVatTaxAmount"
			' Read-only columns such as AddedBy and AddedOn are listed too. The list affects order
			' only and does not make a property settable.
			filter(20) = "AddedBy"
			filter(21) = "AddedOn"
			filter(22) = "AdvertisingMediaCode"
			filter(23) = "AdvertisingScheduleId"
			filter(24) = "AgencyCommissionPercent"
			filter(25) = "AgencyDiscountPercent"
			filter(26) = "AgencyReference"
			filter(27) = "AgencyUnitDiscount"
			filter(28) = "AllowPaymentFlag"
			filter(29) = "AlwaysRenewFlag"
			filter(30) = "Appeal"
			' AppealActivityCode is declared among the code columns near the end of the column
			' block but listed here after Appeal, so declaration order has no effect on display
			' order.
			filter(31) = "AppealActivityCode"
			filter(32) = "ARAccount"
			filter(33) = "AttendanceFlag"
			filter(34) = "AutoPayMethodCode"
			filter(35) = "BackIssuesFlag"
			' Slots 36 to 53 list the Base amounts in the same sequence as the Actual amounts.
			' There is no Base counterpart of ActualAgencyUnitDiscount, so the Base run has 18
			' slots against 19.
			filter(36) = "BaseAdjustment"
			filter(37) = "BaseCalculatedShipAmount"
			filter(38) = "BaseCancellationAmount"
			filter(39) = "BaseCouponAmount"
			filter(40) = "BaseExtendedAmount"
			filter(41) = "BaseFreeShipAmount"
			filter(42) = "BaseSalesTaxAmount"
			filter(43) = "BaseShipAmount"
			filter(44) = "BaseShipSurchargeAmount"
			filter(45) = "BaseShipTaxAmount"
			filter(46) = "BaseSpaceCreditAmount"
			filter(47) = "BaseTaxAmount"
			filter(48) = "BaseTotalAmount"
			filter(49) = "BaseTradeForServiceAmount"
			filter(50) = "BaseUnitDiscount"
			filter(51) = "BaseUnitPrice"
			filter(52) = "BaseUnitPriceTaxable"
			filter(53) = "BaseVatTaxAmount"
			filter(54) = "Batch"
			filter(55) = "BinLocation"
			filter(56) = "BlockSalesTaxFlag"
			filter(57) = "Campaign"
			filter(58) = "ChangedBy"
			filter(59) = "ChangedOn"
			' Slots 60 to 64 hold the five DRATATIX names between ChangedOn and Comments, so
			' Comments lands at slot 65.
			filter(60) = "DRATATIXDiscountReasonCode"
			filter(61) = "DRATATIXExitComments"
			filter(62) = "DRATATIXGrade"
			filter(63) = "DRATATIXJetpayYFAR680XJobid"
			filter(64) = "DRATATIXLockerNumber"
			filter(65) = "Comments"
			filter(66) = "CommentsOnInvoiceFlag"
			filter(67) = "ConcurrencyId"
			filter(68) = "ConfirmationDate"
			filter(69) = "ConsolidatedAssociateClassAutoCreatedFlag"
			filter(70) = "CouponCode"
			filter(71) = "CourseCode"
			filter(72) = "CurrencyCode"
			filter(73) = "CycleBeginDate"
			filter(74) = "CycleEndDate"
			filter(75) = "DeferredCCAuthExpDate"
			filter(76) = "DeferredCCAuthorization"
			filter(77) = "DeferredReceiptNumber"
			filter(78) = "Description"
			filter(79) = "DueDate"
			filter(80) = "DuesScheduleBasisFrom"
			filter(81) = "DuesScheduleId"
			filter(82) = "EmailNotificationForDigitalSubscriptionFlag"
			filter(83) = "EndIssue"
			filter(84) = "EndSupplement"
			filter(85) = "ExamCode"
			filter(86) = "ExamId"
			filter(87) = "FreeShippingId"
			filter(88) = "FulfillDate"
			filter(89) = "FulfillStatusCode"
			filter(90) = "Fund"
			filter(91) = "GraceDate"
			filter(92) = "GradeCode"
			filter(93) = "InitialBeginDate"
			filter(94) = "InvoiceDate"
			filter(95) = "InvoiceMethodCode"
			filter(96) = "InvoiceNumber"
			filter(97) = "InvoicePostedFlag"
			filter(98) = "InvoicePrintDate"
			filter(99) = "IssuesArchivedFlag"
			filter(100) = "KeyCode"
			filter(101) = "LineCompleteFlag"
			filter(102) = "LineLevel"
			filter(103) = "LineStatusCode"
			filter(104) = "LineStatusDate"
			filter(105) = "LineStatusReasonCode"
			filter(106) = "LineTypeCode"
			filter(107) = "ListCode"
			filter(108) = "ManualAgencyCommissionFlag"
			filter(109) = "ManualAgencyDiscountFlag"
			filter(110) = "ManualDiscountFlag"
			filter(111) = "ManualDiscountOverrideFlag"
			filter(112) = "ManualRateOverrideFlag"
			filter(113) = "ManualSalesCommissionFlag"
			filter(114) = "ManualShipFlag"
			filter(115) = "ManualWarehouseFlag"
			filter(116) = "MarketCode"
			filter(117) = "MeetingRoomScheduleMasterId"
			filter(118) = "OrderDate"
			filter(119) = "OrderLineNumber"
			filter(120) = "OrderNumber"
			filter(121) = "OrderQuantity"
			filter(122) = "OrganizationId"
			filter(123) = "OrganizationUnitId"
			filter(124) = "OriginalOrderLineNumber"
			filter(125) = "OriginalOrderNumber"
			filter(126) = "OriginalShipAddressId"
			filter(127) = "OriginalShipAddressTypeCode"
			filter(128) = "PackageFlag"
			filter(129) = "PackageProductId"
			filter(130) = "ParentProduct"
			' Listed in its alphabetical slot like any other column. Listing gives it a display
			' position only.
			filter(131) = "Password"
			filter(132) = "PayFrequencyCode"
			filter(133) = "PayPriority"
			filter(134) = "PplAccount"
			filter(135) = "PriceBeginDate"
			filter(136) = "PricingCurrencyCode"
			filter(137) = "ProductCode"
			filter(138) = "ProductDiscountId"
			filter(139) = "ProductId"
			filter(140) = "ProductTypeCode"
			filter(141) = "ProrateFlag"
			filter(142) = "QualifiedForFreeShipping"
			filter(143) = "RateCode"
			filter(144) = "RateStructure"
			filter(145) = "RecognitionStatusCode"
			filter(146) = "RecurringCode"
			filter(147) = "RelatedLineNumber"
			filter(148) = "RenewalCreatedFlag"
			filter(149) = "RenewalDateNextOrder"
			filter(150) = "RenewalDateThisOrder"
			filter(151) = "RenewalNoticeCount"
			filter(152) = "RenewToCCFlag"
			filter(153) = "RequestedQuantity"
			filter(154) = "RequiresDiscountCalculation"
			filter(155) = "ReturnedQuantity"
			filter(156) = "RevenueDistributionBeginDate"
			filter(157) = "RMANumber"
			filter(158) = "SalesCommissionPercent"
			filter(159) = "ShipAddressId"
			filter(160) = "ShipAddressTypeCode"
			filter(161) = "ShipDate"
			filter(162) = "ShipMasterCustomerId"
			filter(163) = "ShippingProcessId"
			filter(164) = "ShippingVatCategoryCode"
			filter(165) = "ShippingVatPercentage"
			filter(166) = "ShipSalesTerritory"
			filter(167) = "ShipSubCustomerId"
			filter(168) = "ShipViaCode"
			filter(169) = "SolicitorMasterCustomer"
			filter(170) = "SolicitorSubCustomer"
			filter(171) = "SolicitorTeam"
			filter(172) = "StartIssue"
			filter(173) = "StartSupplement"
			filter(174) = "Subsystem"
			filter(175) = "TaxableFlag"
			filter(176) = "TaxCategoryCode"
			filter(177) = "TrackingNumber"
			filter(178) = "TranscriptCreatedFlag"
			filter(179) = "TransferDate"
			filter(180) = "TransferFromOrder"
			filter(181) = "TransferFromOrderLineNumber"
			filter(182) = "TransferPrintDigitalCode"
			filter(183) = "TransferToOrder"
			filter(184) = "TransferToOrderLineNumber"
			filter(185) = "VATCategoryCode"
			filter(186) = "VATPct"
			filter(187) = "WarehouseId"
			' Xrate and XrateDate close the alphabetical run at 188 and 189. Names placed after
			' them, like the two DrataTixSplitBill names, appear later whatever their spelling.
			filter(188) = "Xrate"
			filter(189) = "XrateDate"
			filter(190) = "DrataTixSplitBillMasterCustomerId"
			' Last filled index, 191. A new stored property can go anywhere in the list if the
			' later indices shift, but growing past index 192 needs a larger bound on filter.
			filter(191) = "DrataTixSplitBillSubCustomerId"
			' Only properties marked Bindable(True) pass this filter. A property without the
			' attribute is left out of the collection entirely, even if its name is in the order
			' list.
			bindable = New System.ComponentModel.BindableAttribute(True)
			' The array now holds only this attribute. It is the whole filter passed to the type
			' cache below.
			attributes(0) = bindable

			' The descriptors come from the type GetAPITypeForInterface returns for
			' GetType(OrderDetail), so the names in the order list must exist on that returned
			' type to be placed.
			propDescCollection = [Global].App.TypeCache.GetProperties(GetAPITypeForInterface(GetType(OrderDetail)), attributes)
			' Sort with a name array puts the listed names first, in array order, and every other
			' descriptor after them in the collection's default alphabetical order. For example,
			' AccountBeginDate comes first and DrataTixSplitBillSubCustomerId is the last listed name.
			' ActualLinePaymentAmount, Badges, OrderMaster and the other unlisted bindable
			' properties follow after it. Sort returns a new collection and leaves
			' propDescCollection as it was.
			Return propDescCollection.Sort(filter)
		End Function


        ''' <summary>
        ''' Every method from here on is Overridable, and its body always throws
        ''' NotImplementedException. A call succeeds only on a derived instance that overrides it.
        ''' An override with a changed parameter list does not replace this method, so calls with
        ''' the original parameters still reach the throwing body.
        ''' </summary>
        Public Overridable Function AddDCDFiles(ByVal FileIDs() As Long) As Boolean
            ' FileIDs is never read, so Nothing, an empty array and a full array all end in the
            ' same exception. No field or column of the line changes before the throw.
            Throw New System.NotImplementedException(" AddDCDFiles is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' A Sub with no arguments. Unlike ApplyCouponCode it gives no Boolean back, so the
        ''' exception is the only signal a caller gets from this body.
        ''' </summary>
        Public Overridable Sub ApplyCouponAmount()
            Throw New System.NotImplementedException(" ApplyCouponAmount is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>
        ''' IsCouponValid and ApplyCouponCode both take the coupon as text. ApplyCouponAmount takes
        ''' no argument.
        ''' </summary>
        Public Overridable Function ApplyCouponCode(ByVal couponToApply As System.String) As Boolean
            ' couponToApply is not read. The CouponCode column keeps its value because the throw
            ' comes before any Setter call.
            Throw New System.NotImplementedException(" ApplyCouponCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' ExhibitionBoothRequestId is an Int64 that names no property of this class, so it shadows
        ''' nothing inside an override.
        ''' </summary>
        Public Overridable Function AssignBoothRequestToOrder(ByVal ExhibitionBoothRequestId As Int64) As Boolean
            Throw New System.NotImplementedException(" AssignBoothRequestToOrder is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Takes a differently named Int64 from AssignBoothRequestToOrder. Both have the same
        ''' signature shape, so a call must use the method name to pick one.
        ''' </summary>
        Public Overridable Function AssignExhibitionBoothToOrder(ByVal ExhibitionProductBoothId As Int64) As Boolean
            Throw New System.NotImplementedException(" AssignExhibitionBoothToOrder is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Shipping tax has its own method apart from CalculateTaxForLine. Neither writes
        ''' ActualShipTaxAmount or BaseShipTaxAmount in this class.
        ''' </summary>
        Public Overridable Function CalculateShippingTaxForLine() As Boolean
            Throw New System.NotImplementedException(" CalculateShippingTaxForLine is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' The parameter AssessSpaceReductionFee has the same name as the property. Inside an
        ''' override the bare name means the Boolean argument, and Me.AssessSpaceReductionFee reads
        ''' the stored flag.
        ''' </summary>
        Public Overridable Sub CalculateSpaceReductionFee(ByVal AssessSpaceReductionFee As System.Boolean)
            Throw New System.NotImplementedException(" CalculateSpaceReductionFee is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>
        ''' Returns Boolean in its signature, but this body never reaches a return, so no False
        ''' result exists to test.
        ''' </summary>
        Public Overridable Function CalculateTaxForLine() As Boolean
            Throw New System.NotImplementedException(" CalculateTaxForLine is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Pairs by name with ResetShippingAmounts, but in this class neither calls the other and
        ''' both throw.
        ''' </summary>
        Public Overridable Function CanResetShippingAmount() As Boolean
            Throw New System.NotImplementedException(" CanResetShippingAmount is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Returns Boolean, but the throw comes before any line could be created, so the collection
        ''' is unchanged after the exception.
        ''' </summary>
        Public Overridable Function CreateBackOrderLineIfApplicable() As Boolean
            Throw New System.NotImplementedException(" CreateBackOrderLineIfApplicable is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' A Sub, so it gives no result. TotalFreeBadges and the Badges collection stay as they
        ''' were when it throws.
        ''' </summary>
        Public Overridable Sub CreateDefaultFreeBadgeIfApplicable()
            Throw New System.NotImplementedException(" CreateDefaultFreeBadgeIfApplicable is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>
        ''' CreateExhibitionBoothProduct and CreateExhibitionPaymentSchedule are separate members.
        ''' Neither calls the other in this class.
        ''' </summary>
        Public Overridable Function CreateExhibitionBoothProduct() As Boolean
            Throw New System.NotImplementedException(" CreateExhibitionBoothProduct is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Sub CreateExhibitionPaymentSchedule()
            Throw New System.NotImplementedException(" CreateExhibitionPaymentSchedule is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>
        ''' CanCreateHotelReservationBridge is not read before the throw.
        ''' </summary>
        Public Overridable Function CreateHotelReservationBridgeForShipCustomer() As Boolean
            Throw New System.NotImplementedException(" CreateHotelReservationBridgeForShipCustomer is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' subCustomerId is an Int32, the same type as the Integer sub-customer ids on this line.
        ''' </summary>
        Public Overridable Function CreateMembershipAssociate(ByVal masterCustomerId As System.String, ByVal subCustomerId As System.Int32) As OrderMembershipAssociate
            ' Declared to return an OrderMembershipAssociate, but this body ends in the exception,
            ' so callers get no object and no Nothing either.
            Throw New System.NotImplementedException(" CreateMembershipAssociate is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' ScheduleStartDate and SchedulePeriod shadow the properties of the same names, so an
        ''' override must use Me. to read or set the stored values. SchedulePeriod here is an Int32,
        ''' the same type as the property.
        ''' </summary>
        Public Overridable Sub CreatePaymentSchedule(ByVal Frequency As System.String, ByVal ScheduleStartDate As System.DateTime, ByVal SchedulePeriod As System.Int32)
            Throw New System.NotImplementedException(" CreatePaymentSchedule is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>
        ''' TranscriptCreatedFlag is not set, because the exception comes first.
        ''' </summary>
        Public Overridable Sub CreateTranscriptRelatedTransactions()
            Throw New System.NotImplementedException(" CreateTranscriptRelatedTransactions is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>
        ''' IsWaitListingRequired is not read, and no line is added.
        ''' </summary>
        Public Overridable Sub CreateWaitListedLine()
            Throw New System.NotImplementedException(" CreateWaitListedLine is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>
        ''' IsMarkedForDelete is not consulted, and no child record is removed before the throw.
        ''' </summary>
        Public Overridable Sub DeleteDetailChildren()
            Throw New System.NotImplementedException(" DeleteDetailChildren is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>
        ''' Two overloads. One takes a pay frequency and one takes none, so a call with a single
        ''' Nothing argument picks this String form.
        ''' </summary>
        Public Overridable Function DeterminePeriodsForSchedule(ByVal payFrequency As System.String) As System.Int32
            ' payFrequency is not read. The PayFrequencyCode column stays untouched.
            Throw New System.NotImplementedException(" DeterminePeriodsForSchedule is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' The parameterless overload. A derived class must override both forms separately, because
        ''' overriding one leaves the other throwing.
        ''' </summary>
        Public Overridable Function DeterminePeriodsForSchedule() As System.Int32
            Throw New System.NotImplementedException(" DeterminePeriodsForSchedule is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Returns Decimal in its signature. The ActualCancellationAmount and
        ''' BaseCancellationAmount columns are not read or written here.
        ''' </summary>
        Public Overridable Function GetCancellationFeeForLine() As System.Decimal
            Throw New System.NotImplementedException(" GetCancellationFeeForLine is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Returns Int64, the same width as OrderQuantity, but this body never returns.
        ''' </summary>
        Public Overridable Function GetComponentQuantity() As System.Int64
            Throw New System.NotImplementedException(" GetComponentQuantity is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' cancellationDate is a DateTime that names no property here, so it shadows nothing.
        ''' ValidateCancellationDate is a separate method.
        ''' </summary>
        Public Overridable Function GetFractionOfServiceForCancellation(ByVal cancellationDate As System.DateTime) As System.Decimal
            Throw New System.NotImplementedException(" GetFractionOfServiceForCancellation is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Takes the rate structures as an ArrayList, whose items are Object. Under Option Strict
        ''' an override must cast each item explicitly.
        ''' </summary>
        Public Overridable Function GetPrice(ByVal rateStructures As System.Collections.ArrayList, ByVal priceDate As System.DateTime, ByVal currencyCode As System.String, ByVal defaultForWeb As System.Boolean) As Milerel.API.Generated.ProductInfo.ProductPricing
            ' rateStructures and currencyCode are not read. Under case-insensitive naming
            ' currencyCode shadows the CurrencyCode property inside an override of this overload
            ' too.
            Throw New System.NotImplementedException(" GetPrice is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Overload resolution: with four arguments, a first argument of Nothing fits both the
        ''' String and the ArrayList forms. Neither is more specific, so the call does not compile
        ''' until the argument is typed, for example CType(Nothing, String).
        ''' </summary>
        Public Overridable Function GetPrice(ByVal rateStructure As System.String, ByVal priceDate As System.DateTime, ByVal currencyCode As System.String, ByVal defaultForWeb As System.Boolean) As Milerel.API.Generated.ProductInfo.ProductPricing
            ' rateStructure and currencyCode shadow RateStructure and CurrencyCode inside an
            ' override of this form as well.
            Throw New System.NotImplementedException(" GetPrice is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Names ignore case in Visual Basic, so rateStructure, rateCode and currencyCode shadow
        ''' the RateStructure, RateCode and CurrencyCode properties inside an override. Use Me. to
        ''' reach the properties.
        ''' </summary>
        Public Overridable Function GetPrice(ByVal rateStructure As System.String, ByVal rateCode As System.String, ByVal priceDate As System.DateTime, ByVal currencyCode As System.String, ByVal defaultForWeb As System.Boolean) As Milerel.API.Generated.ProductInfo.ProductPricing
            ' Five parameters set this overload apart, so a five-argument call always binds here
            ' and never to the four-argument forms.
            Throw New System.NotImplementedException(" GetPrice is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' referenceDate is not read. The body throws before any ProductAccount could be chosen.
        ''' </summary>
        Public Overridable Function GetProductAccountForDate(ByVal referenceDate As System.DateTime) As Milerel.API.Generated.ProductInfo.ProductAccount
            Throw New System.NotImplementedException(" GetProductAccountForDate is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Returns Boolean, but the coupon text is never checked here. A caller gets the exception
        ''' for valid and invalid codes alike.
        ''' </summary>
        Public Overridable Function IsCouponValid(ByVal couponToApply As System.String) As Boolean
            Throw New System.NotImplementedException(" IsCouponValid is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' The parameter Subsystem shadows the Subsystem column property inside an override.
        ''' </summary>
        Public Overridable Function IsDiscountForSubsystemRequired(ByVal Subsystem As System.String) As Boolean
            ' Subsystem is not read, and the Subsystem column is untouched.
            Throw New System.NotImplementedException(" IsDiscountForSubsystemRequired is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function IsFreeShipViaCode() As Boolean
            ' ShipViaCode is not read before the throw.
            Throw New System.NotImplementedException(" IsFreeShipViaCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Names ignore case, so marketCode shadows the MarketCode property inside an override.
        ''' Me.MarketCode reads the column.
        ''' </summary>
        Public Overridable Function IsMarketCodeValid(ByVal marketCode As System.String) As Boolean
            ' marketCode is not read, and the MarketCode column keeps its value.
            Throw New System.NotImplementedException(" IsMarketCodeValid is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function IsMonthlyMembership() As Boolean
            ' Takes no arguments and reads nothing before the throw.
            Throw New System.NotImplementedException(" IsMonthlyMembership is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function IsOrderLineRenewable() As Boolean
            ' RenewalCreatedFlag and the renewal date columns are not read here.
            Throw New System.NotImplementedException(" IsOrderLineRenewable is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function IsProductValid() As Boolean
            ' Product and ProductId are not read before the throw.
            Throw New System.NotImplementedException(" IsProductValid is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Takes a property name as text, so renaming a property leaves callers passing the old
        ''' string without any compile error.
        ''' </summary>
        Public Overridable Function IsPropertyReadOnly(ByVal PropertyName As System.String) As Boolean
            ' PropertyName is not read, so an unknown or empty name gets the same exception as a
            ' valid one.
            Throw New System.NotImplementedException(" IsPropertyReadOnly is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Takes the property name as text, like IsPropertyReadOnly. AddValidationIssue is a
        ''' separate Boolean argument.
        ''' </summary>
        Public Overridable Function IsPropertyValid(ByVal PropertyName As System.String, ByVal AddValidationIssue As System.Boolean) As Boolean
            ' Neither argument is read. No validation issue is added before the throw.
            Throw New System.NotImplementedException(" IsPropertyValid is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function IsSessionConflictExists() As Boolean
            ' Returns Boolean, but no session state is examined in this body.
            Throw New System.NotImplementedException(" IsSessionConflictExists is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Sub RemovePaymentSchedule()
            ' PaymentSchedules is not changed, because the throw comes first.
            Throw New System.NotImplementedException(" RemovePaymentSchedule is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>
        ''' Returns an OrderMaster rather than a line. This body never returns one.
        ''' </summary>
        Public Overridable Function Renew() As OrderMaster
            ' Returns an OrderMaster, unlike the Boolean and Sub members around it. This body
            ' throws before any order could be built.
            Throw New System.NotImplementedException(" Renew is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' FileId is one Long, while AddDCDFiles takes an array of them.
        ''' </summary>
        Public Overridable Function ResetDownloadPermission(ByVal FileId As Long) As Boolean
            ' FileId is not read. The DCDFileDownLoadInfoList collection stays as it was.
            Throw New System.NotImplementedException(" ResetDownloadPermission is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Sub ResetShippingAmounts()
            ' The shipping columns keep their values, since nothing is reset before the throw.
            Throw New System.NotImplementedException(" ResetShippingAmounts is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>
        ''' The Set methods sit beside the plain property setters. Assigning
        ''' ActualAgencyUnitDiscount, ActualUnitPrice or another column property directly calls only
        ''' Setter and never reaches these methods.
        ''' </summary>
        Public Overridable Function SetActualAgencyUnitDiscount(ByVal pActualAgencyUnitDiscount As System.Decimal) As Boolean
            ' The p prefix keeps this parameter name apart from the ActualAgencyUnitDiscount
            ' property, so inside an override the bare property name still reaches the column.
            ' Most Set methods below follow the same pattern.
            Throw New System.NotImplementedException(" SetActualAgencyUnitDiscount is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Assigning the ActualUnitPrice property goes straight to Setter and does not call this
        ''' method.
        ''' </summary>
        Public Overridable Function SetActualUnitPrice(ByVal pActualUnitPrice As System.Decimal) As Boolean
            ' pActualUnitPrice is not read. IsUnitPriceReadOnly and IsUnitPriceManuallyChanged are
            ' not touched.
            Throw New System.NotImplementedException(" SetActualUnitPrice is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function SetAgencyDiscountPercent(ByVal pAgencyDiscountPercent As System.Decimal) As Boolean
            ' pAgencyDiscountPercent is not read. AgencyDiscountPercent keeps its column value.
            Throw New System.NotImplementedException(" SetAgencyDiscountPercent is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function SetBinLocation(ByVal pBinLocation As System.String) As Boolean
            ' pBinLocation is not read, and ValidateBinLocation is not called.
            Throw New System.NotImplementedException(" SetBinLocation is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function SetBlockSalesTaxFlag(ByVal pBlockSalesTaxFlag As System.Boolean) As Boolean
            ' pBlockSalesTaxFlag is not read. BlockSalesTaxFlag stays as stored.
            Throw New System.NotImplementedException(" SetBlockSalesTaxFlag is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Names ignore case, so the parameter comments shadows the Comments column property inside
        ''' an override. Me.Comments reaches the column.
        ''' </summary>
        Public Overridable Function SetCommentsForAdjustment(ByVal comments As System.String) As Boolean
            Throw New System.NotImplementedException(" SetCommentsForAdjustment is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function SetConfirmationDate(ByVal pConfirmationDate As System.DateTime) As Boolean
            ' pConfirmationDate is not read before the throw.
            Throw New System.NotImplementedException(" SetConfirmationDate is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Assigning the CouponCode property stores the text only. ApplyCouponCode, SetCouponCode
        ''' and ValidateCouponCode are not called from it.
        ''' </summary>
        Public Overridable Function SetCouponCode(ByVal pCouponCode As System.String) As Boolean
            ' pCouponCode is not read. Neither ValidateCouponCode nor ApplyCouponCode is called.
            Throw New System.NotImplementedException(" SetCouponCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function SetCurrencyCode(ByVal pCurrencyCode As System.String) As Boolean
            ' pCurrencyCode is not read, and no pricing is redone.
            Throw New System.NotImplementedException(" SetCurrencyCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function SetCycleBeginDate(ByVal pCycleBeginDate As System.DateTime) As Boolean
            ' pCycleBeginDate is not read, and ValidateCycleBeginDate is not called.
            Throw New System.NotImplementedException(" SetCycleBeginDate is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function SetCycleEndDate(ByVal pCycleEndDate As System.DateTime) As Boolean
            ' pCycleEndDate is not read. No check against CycleBeginDate happens here.
            Throw New System.NotImplementedException(" SetCycleEndDate is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' A Sub, unlike most Set methods, which return Boolean, so a caller gets no success value
        ''' back. fulfillDate shadows the FulfillDate property.
        ''' </summary>
        Public Overridable Sub SetFulfillDate(ByVal fulfillDate As System.DateTime)
            ' fulfillDate is not read. The FulfillDate column stays as stored.
            Throw New System.NotImplementedException(" SetFulfillDate is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        Public Overridable Function SetFulfillStatusCode(ByVal pFulfillStatusCode As System.String) As Boolean
            ' pFulfillStatusCode is not read. IsFulfillStatusCodeChangeValid is not consulted.
            Throw New System.NotImplementedException(" SetFulfillStatusCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function SetKeyCode(ByVal pKeyCode As System.String) As Boolean
            ' pKeyCode is not read, and KeyCodeInfo is not refreshed.
            Throw New System.NotImplementedException(" SetKeyCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function SetLineStatusCode(ByVal pLineStatusCode As System.String) As Boolean
            ' pLineStatusCode is not read. LineStatusDate is not stamped.
            Throw New System.NotImplementedException(" SetLineStatusCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' statusDate names no property here, so unlike fulfillDate it shadows nothing inside an
        ''' override.
        ''' </summary>
        Public Overridable Sub SetLineStatusDate(ByVal statusDate As System.DateTime)
            Throw New System.NotImplementedException(" SetLineStatusDate is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        Public Overridable Function SetListCode(ByVal pListCode As System.String) As Boolean
            ' pListCode is not read before the throw.
            Throw New System.NotImplementedException(" SetListCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function SetManualAgencyDiscountFlag(ByVal pManualAgencyDiscountFlag As System.Boolean) As Boolean
            ' pManualAgencyDiscountFlag is not read. The ManualAgencyDiscountFlag column keeps its
            ' value.
            Throw New System.NotImplementedException(" SetManualAgencyDiscountFlag is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function SetManualShipFlag(ByVal pManualShipFlag As System.Boolean) As Boolean
            ' pManualShipFlag is not read, and no shipping amount is reset.
            Throw New System.NotImplementedException(" SetManualShipFlag is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function SetMarketCode(ByVal pMarketCode As System.String) As Boolean
            ' pMarketCode is not read, and ValidateMarketCode is not called.
            Throw New System.NotImplementedException(" SetMarketCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' The parameter OrderMaster shares its name with the type and with the OrderMaster
        ''' property. In an override's expressions the bare name is the parameter, and
        ''' Me.OrderMaster is the property.
        ''' </summary>
        Public Overridable Sub SetOrderMaster(ByVal OrderMaster As OrderMaster)
            ' OrderMaster is not read, and the OrderMaster related record is unchanged after the
            ' throw.
            Throw New System.NotImplementedException(" SetOrderMaster is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>
        ''' The OrderQuantity property setter stores any Long, including 0 or a negative number.
        ''' This method is a separate entry point.
        ''' </summary>
        Public Overridable Function SetOrderQuantity(ByVal pOrderQuantity As System.Int64) As Boolean
            ' pOrderQuantity is not read. OrderQuantity keeps its column value, and
            ' ValidateOrderQuantity is not called.
            Throw New System.NotImplementedException(" SetOrderQuantity is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' The parameter is named OrderDetail, like this class. In an override's expressions the
        ''' bare name is the argument, and Me.ParentDetail reads the current parent.
        ''' </summary>
        Public Overridable Sub SetParentDetail(ByVal OrderDetail As OrderDetail)
            ' The argument is not read, so ParentDetail keeps its current value.
            Throw New System.NotImplementedException(" SetParentDetail is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        Public Overridable Function SetPayFrequencyCode(ByVal pPayFrequencyCode As System.String) As Boolean
            ' pPayFrequencyCode is not read. DeterminePeriodsForSchedule is not called.
            Throw New System.NotImplementedException(" SetPayFrequencyCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function SetPricing() As Boolean
            ' Takes no arguments. CanRecalculatePrice is not checked before the throw.
            Throw New System.NotImplementedException(" SetPricing is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function SetProductDefaults() As Boolean
            ' Product is not read, and no column is filled before the throw.
            Throw New System.NotImplementedException(" SetProductDefaults is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function SetProductDiscountId(ByVal pProductDiscountId As System.String) As Boolean
            ' pProductDiscountId is not read. The ProductDiscount related record is unchanged.
            Throw New System.NotImplementedException(" SetProductDiscountId is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Sub SetQualifiedRateStructuresForCustomer()
            ' RateStructureQualificationMode is not written before the throw.
            Throw New System.NotImplementedException(" SetQualifiedRateStructuresForCustomer is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        Public Overridable Function SetRateCode(ByVal pRateCode As System.String) As Boolean
            ' pRateCode is not read. RateCodeItem and RateMethodCode stay as they were.
            Throw New System.NotImplementedException(" SetRateCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Sub SetRateCodeForAdvertising()
            ' A Sub with no arguments. The RateCode column is not touched.
            Throw New System.NotImplementedException(" SetRateCodeForAdvertising is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        Public Overridable Function SetRateStructure(ByVal pRateStructure As System.String) As Boolean
            ' pRateStructure is not read, and ValidateRateStructure is not called.
            Throw New System.NotImplementedException(" SetRateStructure is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Int64 is the same type as Long, so pShipAddressID takes the same range as the
        ''' ShipAddressId property.
        ''' </summary>
        Public Overridable Function SetShipAddress(ByVal pShipAddressID As System.Int64, ByVal pShipAddressTypeCode As System.String) As Boolean
            ' Neither argument is read. ShipAddressId and ShipAddressTypeCode keep their values.
            Throw New System.NotImplementedException(" SetShipAddress is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function SetShipAmount(ByVal pShipAmount As System.Decimal) As Boolean
            ' pShipAmount is not read. ActualShipAmount and BaseShipAmount keep their values.
            Throw New System.NotImplementedException(" SetShipAmount is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' Int32 is the same type as Integer, matching the ShipSubCustomerId property.
        ''' </summary>
        Public Overridable Function SetShipCustomer(ByVal pShipMasterCustomerID As System.String, ByVal pShipSubCustomerID As System.Int32) As Boolean
            ' Neither id is read, and ValidateShipCustomer is not called.
            Throw New System.NotImplementedException(" SetShipCustomer is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function SetShipViaCode(ByVal pShipViaCode As System.String) As Boolean
            ' pShipViaCode is not read, and IsFreeShipViaCode is not called.
            Throw New System.NotImplementedException(" SetShipViaCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function SetWarehouseId(ByVal pWarehouseId As System.String) As Boolean
            ' pWarehouseId is not read. ManualWarehouseFlag is not consulted.
            Throw New System.NotImplementedException(" SetWarehouseId is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Sub SynchProductClassQuestions()
            ' OrderQuestions is not read or changed before the throw.
            Throw New System.NotImplementedException(" SynchProductClassQuestions is not implemeted in the generated layer.  Please use the base layer method.")
        End Sub

        ''' <summary>
        ''' The property name is plain text, so a rename is not caught at compile time here either.
        ''' </summary>
        Public Overridable Function UpdateChangesToChildren(ByVal PropertyName As System.String) As Boolean
            ' PropertyName is not read. No child record receives any change.
            Throw New System.NotImplementedException(" UpdateChangesToChildren is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function ValidateAndUpdatePaymentSchedule() As Boolean
            ' Returns Boolean, but no schedule is validated or updated before the throw.
            Throw New System.NotImplementedException(" ValidateAndUpdatePaymentSchedule is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        ''' <summary>
        ''' The Validate methods take no arguments and return Boolean. No property setter in this
        ''' class calls them.
        ''' </summary>
        Public Overridable Function ValidateBaseUnitPrice() As Boolean
            ' BaseUnitPrice is not read. The column keeps whatever value its setter stored.
            Throw New System.NotImplementedException(" ValidateBaseUnitPrice is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function ValidateBinLocation() As Boolean
            ' Pairs with SetBinLocation by name. Both throw here, and the BinLocation setter calls
            ' neither.
            Throw New System.NotImplementedException(" ValidateBinLocation is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function ValidateCancellationDate() As Boolean
            ' No cancellation date is read. GetFractionOfServiceForCancellation is not called.
            Throw New System.NotImplementedException(" ValidateCancellationDate is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function ValidateCouponCode() As Boolean
            ' CouponCode is not read, so any stored text stays unvalidated in this class.
            Throw New System.NotImplementedException(" ValidateCouponCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function ValidateCurrencyCode() As Boolean
            ' CurrencyCode and PricingCurrencyCode are not compared here.
            Throw New System.NotImplementedException(" ValidateCurrencyCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function ValidateCycleBeginDate() As Boolean
            ' CycleBeginDate is not read before the throw.
            Throw New System.NotImplementedException(" ValidateCycleBeginDate is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function ValidateCycleEndDate() As Boolean
            ' CycleEndDate is not compared with CycleBeginDate in this body.
            Throw New System.NotImplementedException(" ValidateCycleEndDate is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function ValidateFulfillStatusCode() As Boolean
            ' IsFulfillStatusCodeChangeValid is neither read nor written here.
            Throw New System.NotImplementedException(" ValidateFulfillStatusCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function ValidateKeyCode() As Boolean
            ' KeyCode and KeyCodeInfo are not compared in this body.
            Throw New System.NotImplementedException(" ValidateKeyCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function ValidateLineStatusCode() As Boolean
            ' LineStatusCode is not read, and LineStatusReasonCode is not checked against it.
            Throw New System.NotImplementedException(" ValidateLineStatusCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function ValidateLineTotal() As Boolean
            ' ActualTotalAmount and its component columns are not summed or compared here.
            Throw New System.NotImplementedException(" ValidateLineTotal is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function ValidateListCode() As Boolean
            ' ListCode is not read before the throw.
            Throw New System.NotImplementedException(" ValidateListCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function ValidateMarketCode() As Boolean
            ' MarketCode is not checked against MarketCodeInfo here.
            Throw New System.NotImplementedException(" ValidateMarketCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function ValidateOrderQuantity() As Boolean
            ' OrderQuantity is not read. IsQuantityChangeValid stays as it was.
            Throw New System.NotImplementedException(" ValidateOrderQuantity is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function ValidateProductDiscountId() As Boolean
            ' ProductDiscountId is not checked against ProductDiscount in this body.
            Throw New System.NotImplementedException(" ValidateProductDiscountId is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function ValidateRateStructure() As Boolean
            ' RateStructure is not read. RateStructureQualificationMode is not consulted.
            Throw New System.NotImplementedException(" ValidateRateStructure is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function ValidateShipAddress() As Boolean
            ' ShipAddressId and ShipAddress are not compared here.
            Throw New System.NotImplementedException(" ValidateShipAddress is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function ValidateShipCustomer() As Boolean
            ' The ship customer columns are not read before the throw.
            Throw New System.NotImplementedException(" ValidateShipCustomer is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function ValidateShipViaCode() As Boolean
            ' ShipViaCode is not read, and IsFreeShipViaCode is not called.
            Throw New System.NotImplementedException(" ValidateShipViaCode is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

        Public Overridable Function ValidateWarehouseId() As Boolean
            ' WarehouseId is not read, and ManualWarehouseFlag is not consulted.
            Throw New System.NotImplementedException(" ValidateWarehouseId is not implemeted in the generated layer.  Please use the base layer method.")
        End Function

#End Region
End Class
End Namespace
