Imports Milerel.API.Core
Imports Milerel.Common.Core

Namespace CommunityInfo
    ''' <summary>
    ''' Every property passes its own name as the key string to Getter and Setter, and the same text
    ''' appears again in PropertyDescriptors. That string is the only link between the property, the
    ''' stored field and its place in the descriptor order, so a rename has to change all three.
    ''' SerializableAttribute is not inherited, so this class has to carry its own for its instances
    ''' to count as serializable.
    ''' </summary>
    <Global.System.Serializable(), Global.System.ComponentModel.Description("Cmt Y Preferences")> _
    Public Class DRATATIXPreferences
        Inherits BusinessObject

        ''' <summary>
        ''' Being Shared and ReadOnly, one logger serves every instance and is assigned once, before
        ''' the class is first used.
        ''' </summary>
        Private Shared ReadOnly _logger As Milerel.Logging.Logger = Milerel.Logging.LogManager.GetCurrentClassLogger

#Region "Contructors"
        ''' <summary>
        ''' Visual Basic drops the implicit parameterless constructor once any other constructor is
        ''' declared. This class declares four others, so this explicit one is what keeps New
        ''' DRATATIXPreferences() compiling. It also gives code that creates instances through a
        ''' parameterless constructor, such as Activator.CreateInstance on the type, a constructor
        ''' to find.
        ''' </summary>
        Public Sub New()
            ' MyBase.New() has to be the first statement of a Visual Basic constructor, and here
            ' it is the whole body. Whatever starting state a new record has comes from
            ' BusinessObject, since this class adds no instance fields of its own to set up.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Row is passed as Nothing; otherwise this matches the constructor that takes both a
        ''' container and a row.
        ''' </summary>
        Public Sub New(Container As BusinessObjectCollection)
            ' Constructors are not inherited in Visual Basic, so each base overload that callers
            ' should reach through this type has to be declared again here and forwarded. Deleting
            ' one of these forwarders would make the matching New call fail to compile, even
            ' though the base still has that constructor.
            MyBase.New(Container, Nothing)
        End Sub

        ''' <summary>
        ''' The given row is handed to the base unchanged.
        ''' </summary>
        Public Sub New(Container As BusinessObjectCollection, Row As System.Data.DataRow)
            ' Neither argument is checked here. A Nothing container or a Nothing row reaches the
            ' base exactly as passed, so what happens in those cases is decided by BusinessObject,
            ' not by this class.
            MyBase.New(Container, Row)
        End Sub

        ''' <summary>
        ''' The parameter type is written fully qualified, so it keeps binding to
        ''' Milerel.API.Core.Schema even if another imported namespace later brings in a type that
        ''' is also named Schema.
        ''' </summary>
        Public Sub New(Schema As Milerel.API.Core.Schema)
            ' This overload takes no container and no row. The record is built from the schema
            ' alone through the base constructor, so it is not attached to any
            ' BusinessObjectCollection here.
            MyBase.New(Schema)
        End Sub

        ''' <summary>
        ''' This is the deserialization constructor. The formatter finds it by its exact parameter
        ''' types, so the signature must stay as it is. Everything is passed straight to the base.
        ''' </summary>
        Public Sub New(info As System.Runtime.Serialization.SerializationInfo, context As System.Runtime.Serialization.StreamingContext)
            ' No field of this class is read from info. The class declares no instance fields,
            ' only the Shared logger, and every property value travels through Getter and Setter
            ' keys that the base holds. So there is nothing for this constructor to restore beyond
            ' what the base does.
            MyBase.New(info, context)
        End Sub
#End Region

        ''' <summary>
        ''' The type named here, DRATATIXPreferencees, is a different type from this record class,
        ''' DRATATIXPreferences. The two names differ by one letter, so they are easy to swap by
        ''' mistake.
        ''' </summary>
        Public Overrides ReadOnly Property ContainerType() As System.Type
            Get
                ' GetType is resolved at compile time. Renaming or removing DRATATIXPreferencees
                ' therefore breaks the build at this line instead of failing when the property is
                ' read at run time. Every call returns the same Type object, and nothing here
                ' depends on instance state.
                Return GetType(DRATATIXPreferencees)
            End Get
        End Property

#Region "Code Behind Implementation"
        ''' <summary>
        ''' The only work added here is the debug line; the base call does the rest. The log comes
        ''' first, so it is written even when the base throws.
        ''' </summary>
        Protected Overrides Sub AddTransientPropertiesForSerialization()
            ' The CType to IBusinessContext runs before Debug is called. If BusinessContext holds
            ' an object that does not implement that interface, InvalidCastException is thrown
            ' here and the base method on the next line never runs. A Nothing context converts to
            ' Nothing without throwing.
            _logger.Debug(CType(MyBase.BusinessContext, IBusinessContext), "Executing AddTransientPropertiesForSerialization()")
            ' Because the override adds nothing but logging, removing this call would leave the
            ' whole step doing nothing except writing a debug line.
            MyBase.AddTransientPropertiesForSerialization()
        End Sub

        ''' <summary>
        ''' This mirrors AddTransientPropertiesForSerialization. It logs first, then defers entirely
        ''' to the base.
        ''' </summary>
        Protected Overrides Sub DeserializeTransientProperties()
            ' The same cast as in AddTransientPropertiesForSerialization happens here. A context
            ' that does not implement IBusinessContext throws InvalidCastException before the base
            ' call is reached.
            _logger.Debug(CType(MyBase.BusinessContext, IBusinessContext), "Executing DeserializeTransientProperties()")
            ' Dropping this call would skip the base's handling entirely, since this override does
            ' nothing else besides the debug line above it.
            MyBase.DeserializeTransientProperties()
        End Sub
#End Region

#Region "Information Properties"

        ''' <summary>
        ''' OrderNumber and OrderLineNumber take indices 0 and 1 in PropertyDescriptors, so they
        ''' come first in any ordered walk of the descriptors. Every property here is Overridable. A
        ''' derived class can replace its getter or setter, and calls made through a
        ''' DRATATIXPreferences reference then run the override, with whatever key it chooses.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrderNumber As String
            Get
                ' CType to String turns a non-string Getter result into its text. If Getter
                ' returned the number 42, this would read as "42", not throw.
                Return CType(Getter("OrderNumber"), String)
            End Get
            Set
                ' value goes straight to Setter under the key "OrderNumber". There is no trimming,
                ' length check or change test in this class, so setting the same text twice calls
                ' Setter twice.
                Setter("OrderNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' CType of Nothing to Decimal gives 0, and CType of DBNull.Value to Decimal throws
        ''' InvalidCastException. So if Getter yields Nothing, a line number of 0 cannot be told
        ''' apart from an unset one.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property OrderLineNumber As Decimal
            Get
                ' CType to Decimal also accepts other numeric results from Getter. An Int32 3 or a
                ' Double 3.0 both read as 3. A non-numeric string throws InvalidCastException.
                Return CType(Getter("OrderLineNumber"), Decimal)
            End Get
            Set
                ' The full Decimal reaches Setter, so a fraction such as 2.5 is passed on
                ' unchanged. Nothing in this class limits line numbers to whole or positive
                ' values.
                Setter("OrderLineNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' This is stored and set separately from DRATATIXSchoolSid. Nothing in this class keeps the
        ''' two in step.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXSchoolMid As String
            Get
                Return CType(Getter("DRATATIXSchoolMid"), String)
            End Get
            Set
                Setter("DRATATIXSchoolMid", value)
            End Set
        End Property

        ''' <summary>
        ''' If Getter yields Nothing this reads 0. CType of DBNull.Value to Int32 throws
        ''' InvalidCastException.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXSchoolSid As Int32
            Get
                ' CType to Int32 rounds a fractional Getter result to the nearest even integer, so
                ' 2.5 reads as 2 and 3.5 reads as 4. A value above Int32.MaxValue, such as
                ' 3000000000, throws OverflowException instead of wrapping.
                Return CType(Getter("DRATATIXSchoolSid"), Int32)
            End Get
            Set
                Setter("DRATATIXSchoolSid", value)
            End Set
        End Property

        ''' <summary>
        ''' Pickup route and location, at 4 and 5, and dropoff route and location, at 6 and 7, are
        ''' four separate keys. This class does not check a route against its location, or one leg
        ''' against the other.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXPickupRoute As String
            Get
                Return CType(Getter("DRATATIXPickupRoute"), String)
            End Get
            Set
                Setter("DRATATIXPickupRoute", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXPickupLocation As String
            Get
                Return CType(Getter("DRATATIXPickupLocation"), String)
            End Get
            Set
                Setter("DRATATIXPickupLocation", value)
            End Set
        End Property

        ''' <summary>
        ''' The dropoff fields come right after the pickup fields both in the class and in
        ''' PropertyDescriptors, so for these four keys the declaration order and the descriptor
        ''' order agree.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDropoffRoute As String
            Get
                Return CType(Getter("DRATATIXDropoffRoute"), String)
            End Get
            Set
                Setter("DRATATIXDropoffRoute", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDropoffLocation As String
            Get
                Return CType(Getter("DRATATIXDropoffLocation"), String)
            End Get
            Set
                Setter("DRATATIXDropoffLocation", value)
            End Set
        End Property

        ''' <summary>
        ''' CType of Nothing to String stays Nothing, so an unset text field reads as Nothing rather
        ''' than an empty string. CType of DBNull.Value to String throws InvalidCastException.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXComments As String
            Get
                Return CType(Getter("DRATATIXComments"), String)
            End Get
            Set
                ' The text is passed to Setter as given. This class sets no maximum length and
                ' strips no line breaks, so a long multi-line comment reaches Setter intact.
                Setter("DRATATIXComments", value)
            End Set
        End Property

        ''' <summary>
        ''' The three sibling slots, at 9 to 11, are independent text keys. Filling DRATATIXSibling3
        ''' does not require DRATATIXSibling1 or DRATATIXSibling2 to be set first, and clearing one
        ''' leaves the others as they were.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXSibling1 As String
            Get
                Return CType(Getter("DRATATIXSibling1"), String)
            End Get
            Set
                Setter("DRATATIXSibling1", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXSibling2 As String
            Get
                Return CType(Getter("DRATATIXSibling2"), String)
            End Get
            Set
                Setter("DRATATIXSibling2", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXSibling3 As String
            Get
                Return CType(Getter("DRATATIXSibling3"), String)
            End Get
            Set
                Setter("DRATATIXSibling3", value)
            End Set
        End Property

        ''' <summary>
        ''' There is no Set, so callers cannot change AddedBy through this class. The same holds for
        ''' AddedOn, ChangedBy, ChangedOn and ConcurrencyId below.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedBy As String
            Get
                ' With no setter, this value changes through the base's handling of the "AddedBy"
                ' key or the row behind it, not through any member of this class.
                Return CType(Getter("AddedBy"), String)
            End Get
        End Property

        ''' <summary>
        ''' If Getter yields Nothing, CType gives Date.MinValue, which is 1/1/0001 at midnight, not
        ''' a null date.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property AddedOn As Date
            Get
                ' A stored Date is returned whole, time part included. Nothing here strips the
                ' time or converts between local time and UTC, so 2:30 PM comes back as 2:30 PM in
                ' whatever kind it was stored as.
                Return CType(Getter("AddedOn"), Date)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedBy As String
            Get
                Return CType(Getter("ChangedBy"), String)
            End Get
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ChangedOn As Date
            Get
                ' ChangedOn is not compared with AddedOn anywhere in this class. A ChangedOn
                ' earlier than AddedOn would be returned just as it is stored.
                Return CType(Getter("ChangedOn"), Date)
            End Get
        End Property

        ''' <summary>
        ''' This is read-only and typed Int64. If Getter yields Nothing it reads 0.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable ReadOnly Property ConcurrencyId As Int64
            Get
                ' An Int32 from Getter widens to Int64 without loss. A Decimal with a fraction is
                ' rounded to the nearest even value, so 7.5 would read as 8.
                Return CType(Getter("ConcurrencyId"), Int64)
            End Get
        End Property

        ''' <summary>
        ''' DRATATIXBuddyRequest and the numbered DRATATIXBuddyRequest1 to 4 below are five separate fields.
        ''' Setting one leaves the others untouched.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXBuddyRequest As String
            Get
                Return CType(Getter("DRATATIXBuddyRequest"), String)
            End Get
            Set
                Setter("DRATATIXBuddyRequest", value)
            End Set
        End Property

        ''' <summary>
        ''' DRATATIXBus and DRATATIXCoach, at 19 and 20, are free text. Neither is checked here
        ''' against the route, stop or time fields.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXBus As String
            Get
                Return CType(Getter("DRATATIXBus"), String)
            End Get
            Set
                Setter("DRATATIXBus", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXCoach As String
            Get
                Return CType(Getter("DRATATIXCoach"), String)
            End Get
            Set
                Setter("DRATATIXCoach", value)
            End Set
        End Property

        ''' <summary>
        ''' Times are kept as plain text with no parsing or range check here. "7:45" and "0745" are
        ''' both stored exactly as given. The same applies to every TimeOut, TimeIn and time field
        ''' below.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXPickupTime As String
            Get
                Return CType(Getter("DRATATIXPickupTime"), String)
            End Get
            Set
                ' Because the time is a string, sorting pickup times by this value compares text.
                ' "10:00" then comes before "9:00", since the character 1 sorts below 9.
                Setter("DRATATIXPickupTime", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDropoffTime As String
            Get
                Return CType(Getter("DRATATIXDropoffTime"), String)
            End Get
            Set
                Setter("DRATATIXDropoffTime", value)
            End Set
        End Property

        ''' <summary>
        ''' DRATATIXStop is text at 23, right after the pickup and dropoff times at 21 and 22. It
        ''' has no tie in this class to DRATATIXPickupLocation or DRATATIXDropoffLocation.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXStop As String
            Get
                Return CType(Getter("DRATATIXStop"), String)
            End Get
            Set
                Setter("DRATATIXStop", value)
            End Set
        End Property

        ''' <summary>
        ''' This is typed Int64 and reads 0 if Getter yields Nothing.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXProductId As Int64
            Get
                Return CType(Getter("DRATATIXProductId"), Int64)
            End Get
            Set
                ' Any Int64 is accepted, including negative values and 0. An unset value also
                ' reads as 0, so a product id deliberately set to 0 cannot be told apart from one
                ' that was never set.
                Setter("DRATATIXProductId", value)
            End Set
        End Property

        ''' <summary>
        ''' The numbered buddy requests sit together at 25 to 28, after DRATATIXProductId. The
        ''' unnumbered DRATATIXBuddyRequest is placed apart from them, at 18, right after
        ''' DRATATIXGrade.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXBuddyRequest1 As String
            Get
                Return CType(Getter("DRATATIXBuddyRequest1"), String)
            End Get
            Set
                Setter("DRATATIXBuddyRequest1", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXBuddyRequest2 As String
            Get
                Return CType(Getter("DRATATIXBuddyRequest2"), String)
            End Get
            Set
                Setter("DRATATIXBuddyRequest2", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXBuddyRequest3 As String
            Get
                Return CType(Getter("DRATATIXBuddyRequest3"), String)
            End Get
            Set
                Setter("DRATATIXBuddyRequest3", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXBuddyRequest4 As String
            Get
                Return CType(Getter("DRATATIXBuddyRequest4"), String)
            End Get
            Set
                Setter("DRATATIXBuddyRequest4", value)
            End Set
        End Property

        ''' <summary>
        ''' The 8TH to 10TH program areas sit at 29 to 31 in PropertyDescriptors. The 11TH and 12TH,
        ''' declared much later, sit at 152 and 153, so the five are not adjacent in descriptor
        ''' order.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIX8THProgramArea As String
            Get
                Return CType(Getter("DRATATIX8THProgramArea"), String)
            End Get
            Set
                Setter("DRATATIX8THProgramArea", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIX9THProgramArea As String
            Get
                Return CType(Getter("DRATATIX9THProgramArea"), String)
            End Get
            Set
                Setter("DRATATIX9THProgramArea", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIX10THProgramArea As String
            Get
                Return CType(Getter("DRATATIX10THProgramArea"), String)
            End Get
            Set
                Setter("DRATATIX10THProgramArea", value)
            End Set
        End Property

        ''' <summary>
        ''' The 1ST to 3RD choices sit at 32 to 34 in PropertyDescriptors. The 4TH and 5TH, declared
        ''' later, sit at 154 and 155.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIX1STChoice As String
            Get
                Return CType(Getter("DRATATIX1STChoice"), String)
            End Get
            Set
                Setter("DRATATIX1STChoice", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIX2NDChoice As String
            Get
                Return CType(Getter("DRATATIX2NDChoice"), String)
            End Get
            Set
                Setter("DRATATIX2NDChoice", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIX3RDChoice As String
            Get
                Return CType(Getter("DRATATIX3RDChoice"), String)
            End Get
            Set
                Setter("DRATATIX3RDChoice", value)
            End Set
        End Property

        ''' <summary>
        ''' The four program assignments at 35 to 38 are independent of the choices at 32 to 34 and
        ''' 154 to 155. Setting an assignment does not read or change any choice, and there is no
        ''' check that an assignment matches one.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXPrgAssign1 As String
            Get
                Return CType(Getter("DRATATIXPrgAssign1"), String)
            End Get
            Set
                Setter("DRATATIXPrgAssign1", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXPrgAssign2 As String
            Get
                Return CType(Getter("DRATATIXPrgAssign2"), String)
            End Get
            Set
                Setter("DRATATIXPrgAssign2", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXPrgAssign3 As String
            Get
                Return CType(Getter("DRATATIXPrgAssign3"), String)
            End Get
            Set
                Setter("DRATATIXPrgAssign3", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXPrgAssign4 As String
            Get
                Return CType(Getter("DRATATIXPrgAssign4"), String)
            End Get
            Set
                Setter("DRATATIXPrgAssign4", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDelegation As String
            Get
                Return CType(Getter("DRATATIXDelegation"), String)
            End Get
            Set
                Setter("DRATATIXDelegation", value)
            End Set
        End Property

        ''' <summary>
        ''' DRATATIXTshirtSize at 40 and DRATATIXCampTshirtsize at 151 are different keys. The
        ''' lowercase "size" in the second key is part of its name, so the two must not be treated
        ''' as one when keys are typed by hand.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXTshirtSize As String
            Get
                Return CType(Getter("DRATATIXTshirtSize"), String)
            End Get
            Set
                Setter("DRATATIXTshirtSize", value)
            End Set
        End Property

        ''' <summary>
        ''' The years are text, so "3" is not a number here. Adding or comparing them needs a parse
        ''' by the caller, and as text "10" sorts before "9".
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXYearsAtCamp As String
            Get
                Return CType(Getter("DRATATIXYearsAtCamp"), String)
            End Get
            Set
                Setter("DRATATIXYearsAtCamp", value)
            End Set
        End Property

        ''' <summary>
        ''' DRATATIXPassport, at 42, is followed in descriptor order by DRATATIXExpirationDate at
        ''' 43. Nothing in this class ties the two, so an expiration date can be set with no
        ''' passport text, or passport text with no date.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXPassport As String
            Get
                Return CType(Getter("DRATATIXPassport"), String)
            End Get
            Set
                Setter("DRATATIXPassport", value)
            End Set
        End Property

        ''' <summary>
        ''' If Getter yields Nothing this reads Date.MinValue. Any comparison against the current
        ''' date would then treat the value as long past.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXExpirationDate As Date
            Get
                Return CType(Getter("DRATATIXExpirationDate"), Date)
            End Get
            Set
                ' Date.MinValue is stored like any other date. When read back it cannot be told
                ' apart from a value that was never set, since both come back as Date.MinValue.
                Setter("DRATATIXExpirationDate", value)
            End Set
        End Property

        ''' <summary>
        ''' Phone, email and address for both referred friends come before the two name fields, in
        ''' the class and in PropertyDescriptors alike (44 to 49, then 50 and 51).
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXReferFriend1Phone As String
            Get
                Return CType(Getter("DRATATIXReferFriend1Phone"), String)
            End Get
            Set
                Setter("DRATATIXReferFriend1Phone", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXReferFriend1Email As String
            Get
                Return CType(Getter("DRATATIXReferFriend1Email"), String)
            End Get
            Set
                Setter("DRATATIXReferFriend1Email", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXReferFriend1Address As String
            Get
                Return CType(Getter("DRATATIXReferFriend1Address"), String)
            End Get
            Set
                Setter("DRATATIXReferFriend1Address", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXReferFriend2Phone As String
            Get
                Return CType(Getter("DRATATIXReferFriend2Phone"), String)
            End Get
            Set
                Setter("DRATATIXReferFriend2Phone", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXReferFriend2Email As String
            Get
                Return CType(Getter("DRATATIXReferFriend2Email"), String)
            End Get
            Set
                Setter("DRATATIXReferFriend2Email", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXReferFriend2Address As String
            Get
                Return CType(Getter("DRATATIXReferFriend2Address"), String)
            End Get
            Set
                Setter("DRATATIXReferFriend2Address", value)
            End Set
        End Property

        ''' <summary>
        ''' The two name fields are set separately from the phone, email and address of the same
        ''' friend. A name can be stored with no contact details, and contact details with no name.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXReferFriend1Name As String
            Get
                Return CType(Getter("DRATATIXReferFriend1Name"), String)
            End Get
            Set
                Setter("DRATATIXReferFriend1Name", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXReferFriend2Name As String
            Get
                Return CType(Getter("DRATATIXReferFriend2Name"), String)
            End Get
            Set
                Setter("DRATATIXReferFriend2Name", value)
            End Set
        End Property

        ''' <summary>
        ''' This is a Date, separate from DRATATIXExpirationDate above. Like it, this reads
        ''' Date.MinValue if Getter yields Nothing.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CMTYYPassportDate As Date
            Get
                Return CType(Getter("CMTYYPassportDate"), Date)
            End Get
            Set
                Setter("CMTYYPassportDate", value)
            End Set
        End Property

        ''' <summary>
        ''' This key carries the CMTYY prefix rather than DRATATIX, so a search for DRATATIX keys
        ''' will not find it or the other CMTYY properties. It is a separate text key from
        ''' DRATATIXHearProgram at 170.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CMTYYHearBravivia As String
            Get
                Return CType(Getter("CMTYYHearBravivia"), String)
            End Get
            Set
                Setter("CMTYYHearBravivia", value)
            End Set
        End Property

        ''' <summary>
        ''' DRATATIXSchoolFall is text at 54. This class gives it no link to DRATATIXSchool,
        ''' DRATATIXSchoolAttendingName or the school id fields.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXSchoolFall As String
            Get
                Return CType(Getter("DRATATIXSchoolFall"), String)
            End Get
            Set
                Setter("DRATATIXSchoolFall", value)
            End Set
        End Property

        ''' <summary>
        ''' Friend requests 1 to 4 each store a first name and a last name as two keys, at 55 to 62.
        ''' Requests 1 and 2 also have Master and Sub id pairs at 131 to 134. Requests 3 and 4 have
        ''' no id fields in this class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXFriendRequest1FirstName As String
            Get
                Return CType(Getter("DRATATIXFriendRequest1FirstName"), String)
            End Get
            Set
                Setter("DRATATIXFriendRequest1FirstName", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXFriendRequest1LastName As String
            Get
                Return CType(Getter("DRATATIXFriendRequest1LastName"), String)
            End Get
            Set
                Setter("DRATATIXFriendRequest1LastName", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXFriendRequest2FirstName As String
            Get
                Return CType(Getter("DRATATIXFriendRequest2FirstName"), String)
            End Get
            Set
                Setter("DRATATIXFriendRequest2FirstName", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXFriendRequest2LastName As String
            Get
                Return CType(Getter("DRATATIXFriendRequest2LastName"), String)
            End Get
            Set
                Setter("DRATATIXFriendRequest2LastName", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXFriendRequest3FirstName As String
            Get
                Return CType(Getter("DRATATIXFriendRequest3FirstName"), String)
            End Get
            Set
                Setter("DRATATIXFriendRequest3FirstName", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXFriendRequest3LastName As String
            Get
                Return CType(Getter("DRATATIXFriendRequest3LastName"), String)
            End Get
            Set
                Setter("DRATATIXFriendRequest3LastName", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXFriendRequest4FirstName As String
            Get
                Return CType(Getter("DRATATIXFriendRequest4FirstName"), String)
            End Get
            Set
                Setter("DRATATIXFriendRequest4FirstName", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXFriendRequest4LastName As String
            Get
                Return CType(Getter("DRATATIXFriendRequest4LastName"), String)
            End Get
            Set
                Setter("DRATATIXFriendRequest4LastName", value)
            End Set
        End Property

        ''' <summary>
        ''' The coach request names sit at 63 and 64 in descriptor order, far from
        ''' DRATATIXCoachRequestMasterCustomerId and DRATATIXCoachRequestSubCustomerId at 137 and
        ''' 138.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXCoachRequestFirstName As String
            Get
                Return CType(Getter("DRATATIXCoachRequestFirstName"), String)
            End Get
            Set
                Setter("DRATATIXCoachRequestFirstName", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXCoachRequestLastName As String
            Get
                Return CType(Getter("DRATATIXCoachRequestLastName"), String)
            End Get
            Set
                Setter("DRATATIXCoachRequestLastName", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXAtrack As String
            Get
                Return CType(Getter("DRATATIXAtrack"), String)
            End Get
            Set
                Setter("DRATATIXAtrack", value)
            End Set
        End Property

        ''' <summary>
        ''' If Getter yields Nothing, CType to Boolean gives False, so an unset flag reads the same
        ''' as a cleared one. This applies to every Boolean property here.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXShipLuggage As Boolean
            Get
                Return CType(Getter("DRATATIXShipLuggage"), Boolean)
            End Get
            Set
                Setter("DRATATIXShipLuggage", value)
            End Set
        End Property

        ''' <summary>
        ''' This count is text, not a number. No numeric check is made here, so any string is
        ''' accepted.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXShipLuggageCount As String
            Get
                Return CType(Getter("DRATATIXShipLuggageCount"), String)
            End Get
            Set
                Setter("DRATATIXShipLuggageCount", value)
            End Set
        End Property

        ''' <summary>
        ''' This flag and DRATATIXShipInsuranceAmount are independent keys. An amount can be stored
        ''' while the flag is False, and the flag can be True with no amount.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXShipInsurance As Boolean
            Get
                ' CType to Boolean gives True for a nonzero number or the string "True" from
                ' Getter. Text such as "yes" throws InvalidCastException.
                Return CType(Getter("DRATATIXShipInsurance"), Boolean)
            End Get
            Set
                Setter("DRATATIXShipInsurance", value)
            End Set
        End Property

        ''' <summary>
        ''' This amount is text too, with no currency or numeric parsing in this class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXShipInsuranceAmount As String
            Get
                Return CType(Getter("DRATATIXShipInsuranceAmount"), String)
            End Get
            Set
                Setter("DRATATIXShipInsuranceAmount", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXShipInsuranceComments As String
            Get
                Return CType(Getter("DRATATIXShipInsuranceComments"), String)
            End Get
            Set
                Setter("DRATATIXShipInsuranceComments", value)
            End Set
        End Property

        ''' <summary>
        ''' This is text, not a Boolean like the shipping flags just above it. A caller checking for
        ''' a decline has to compare strings.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXPracticeDecline As String
            Get
                Return CType(Getter("DRATATIXPracticeDecline"), String)
            End Get
            Set
                Setter("DRATATIXPracticeDecline", value)
            End Set
        End Property

        ''' <summary>
        ''' Feet and inches are two independent strings. For example, five feet eleven is stored as
        ''' "5" and "11". Nothing here limits inches to below 12 or checks that either is numeric.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXHeightFeet As String
            Get
                Return CType(Getter("DRATATIXHeightFeet"), String)
            End Get
            Set
                Setter("DRATATIXHeightFeet", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXHeightInches As String
            Get
                ' A value such as "13" or "5.5" is returned just as given. Converting to total
                ' inches is left to the caller, for example feet "5" and inches "11" giving 5 * 12
                ' + 11 = 71.
                Return CType(Getter("DRATATIXHeightInches"), String)
            End Get
            Set
                Setter("DRATATIXHeightInches", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXExperience As String
            Get
                Return CType(Getter("DRATATIXExperience"), String)
            End Get
            Set
                Setter("DRATATIXExperience", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXAbilityA As String
            Get
                Return CType(Getter("DRATATIXAbilityA"), String)
            End Get
            Set
                Setter("DRATATIXAbilityA", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXAbilityB As String
            Get
                Return CType(Getter("DRATATIXAbilityB"), String)
            End Get
            Set
                Setter("DRATATIXAbilityB", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXPantSize As String
            Get
                Return CType(Getter("DRATATIXPantSize"), String)
            End Get
            Set
                Setter("DRATATIXPantSize", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXNcWise As String
            Get
                Return CType(Getter("DRATATIXNcWise"), String)
            End Get
            Set
                Setter("DRATATIXNcWise", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXSchoolTrack As String
            Get
                Return CType(Getter("DRATATIXSchoolTrack"), String)
            End Get
            Set
                Setter("DRATATIXSchoolTrack", value)
            End Set
        End Property

        ''' <summary>
        ''' DRATATIXLicenseSignature, at 164, is a separate text key. Setting this flag neither
        ''' needs nor changes a signature.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXLicenseLetter As Boolean
            Get
                Return CType(Getter("DRATATIXLicenseLetter"), Boolean)
            End Get
            Set
                Setter("DRATATIXLicenseLetter", value)
            End Set
        End Property

        ''' <summary>
        ''' This flag is independent of DRATATIXTshirtSize and DRATATIXCampTshirtsize. True here
        ''' does not require either size to be set.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXTshirtReceived As Boolean
            Get
                Return CType(Getter("DRATATIXTshirtReceived"), Boolean)
            End Get
            Set
                Setter("DRATATIXTshirtReceived", value)
            End Set
        End Property

        ''' <summary>
        ''' Arrival and departure dates are Date values and read Date.MinValue if Getter yields
        ''' Nothing. Everything else about the trips is stored as text or Boolean.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrTravelDate As Date
            Get
                Return CType(Getter("DRATATIXArrTravelDate"), Date)
            End Get
            Set
                ' Nothing in this class checks that DRATATIXArrTravelDate falls before
                ' DRATATIXDepTravelDate. Both dates are written through their own keys.
                Setter("DRATATIXArrTravelDate", value)
            End Set
        End Property

        ''' <summary>
        ''' The arrival contact block at 83 to 86, with name, relationship and two phones, mirrors
        ''' the departure block at 108 to 111 under separate keys. Changing one side leaves the
        ''' other unchanged.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrContactName As String
            Get
                Return CType(Getter("DRATATIXArrContactName"), String)
            End Get
            Set
                Setter("DRATATIXArrContactName", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrContactRelationship As String
            Get
                Return CType(Getter("DRATATIXArrContactRelationship"), String)
            End Get
            Set
                Setter("DRATATIXArrContactRelationship", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrContactPhone1 As String
            Get
                Return CType(Getter("DRATATIXArrContactPhone1"), String)
            End Get
            Set
                Setter("DRATATIXArrContactPhone1", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrContactPhone2 As String
            Get
                Return CType(Getter("DRATATIXArrContactPhone2"), String)
            End Get
            Set
                Setter("DRATATIXArrContactPhone2", value)
            End Set
        End Property

        ''' <summary>
        ''' Charter bus, time out and time in, at 87 to 89, are text. The departure side repeats the
        ''' same three at 112 to 114 under their own keys.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrCharterBus As String
            Get
                Return CType(Getter("DRATATIXArrCharterBus"), String)
            End Get
            Set
                Setter("DRATATIXArrCharterBus", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrCharterTimeOut As String
            Get
                Return CType(Getter("DRATATIXArrCharterTimeOut"), String)
            End Get
            Set
                Setter("DRATATIXArrCharterTimeOut", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrCharterTimeIn As String
            Get
                Return CType(Getter("DRATATIXArrCharterTimeIn"), String)
            End Get
            Set
                Setter("DRATATIXArrCharterTimeIn", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrFlightConfirm As String
            Get
                Return CType(Getter("DRATATIXArrFlightConfirm"), String)
            End Get
            Set
                Setter("DRATATIXArrFlightConfirm", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrAirlineCode As String
            Get
                Return CType(Getter("DRATATIXArrAirlineCode"), String)
            End Get
            Set
                Setter("DRATATIXArrAirlineCode", value)
            End Set
        End Property

        ''' <summary>
        ''' This is a Boolean flag. DRATATIXArrNameOfUm just below is a separate text field, and nothing
        ''' here ties the two together.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrTravelingUm As Boolean
            Get
                Return CType(Getter("DRATATIXArrTravelingUm"), Boolean)
            End Get
            Set
                Setter("DRATATIXArrTravelingUm", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrNameOfUm As String
            Get
                Return CType(Getter("DRATATIXArrNameOfUm"), String)
            End Get
            Set
                Setter("DRATATIXArrNameOfUm", value)
            End Set
        End Property

        ''' <summary>
        ''' On the arrival side the main flight uses keys that begin DRATATIXArrDep (94 to 98), and
        ''' the connection uses DRATATIXArrConn (99 to 103). The departure side has the same shape
        ''' under DRATATIXDep and DRATATIXDepConn, at 121 to 130.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrDepFlightNumber As String
            Get
                Return CType(Getter("DRATATIXArrDepFlightNumber"), String)
            End Get
            Set
                Setter("DRATATIXArrDepFlightNumber", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrDepFlightFrom As String
            Get
                Return CType(Getter("DRATATIXArrDepFlightFrom"), String)
            End Get
            Set
                Setter("DRATATIXArrDepFlightFrom", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrDepFlightTo As String
            Get
                Return CType(Getter("DRATATIXArrDepFlightTo"), String)
            End Get
            Set
                Setter("DRATATIXArrDepFlightTo", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrDepTimeOut As String
            Get
                Return CType(Getter("DRATATIXArrDepTimeOut"), String)
            End Get
            Set
                Setter("DRATATIXArrDepTimeOut", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrDepTimeIn As String
            Get
                Return CType(Getter("DRATATIXArrDepTimeIn"), String)
            End Get
            Set
                Setter("DRATATIXArrDepTimeIn", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrConnFlightNumber As String
            Get
                Return CType(Getter("DRATATIXArrConnFlightNumber"), String)
            End Get
            Set
                Setter("DRATATIXArrConnFlightNumber", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrConnFlightFrom As String
            Get
                Return CType(Getter("DRATATIXArrConnFlightFrom"), String)
            End Get
            Set
                Setter("DRATATIXArrConnFlightFrom", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrConnFlightTo As String
            Get
                Return CType(Getter("DRATATIXArrConnFlightTo"), String)
            End Get
            Set
                Setter("DRATATIXArrConnFlightTo", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrConnTimeOut As String
            Get
                Return CType(Getter("DRATATIXArrConnTimeOut"), String)
            End Get
            Set
                Setter("DRATATIXArrConnTimeOut", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXArrConnTimeIn As String
            Get
                Return CType(Getter("DRATATIXArrConnTimeIn"), String)
            End Get
            Set
                Setter("DRATATIXArrConnTimeIn", value)
            End Set
        End Property

        ''' <summary>
        ''' This Date opens the departure block at 104, just as DRATATIXArrTravelDate opens the
        ''' arrival block at 82.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepTravelDate As Date
            Get
                ' CType to Date parses a string returned by Getter. Text that is not a date, such
                ' as "soon", throws InvalidCastException instead of reading as Date.MinValue.
                Return CType(Getter("DRATATIXDepTravelDate"), Date)
            End Get
            Set
                Setter("DRATATIXDepTravelDate", value)
            End Set
        End Property

        ''' <summary>
        ''' The run number is text, so a value such as "007" keeps its leading zeros.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepRunNumber As String
            Get
                Return CType(Getter("DRATATIXDepRunNumber"), String)
            End Get
            Set
                Setter("DRATATIXDepRunNumber", value)
            End Set
        End Property

        ''' <summary>
        ''' Pickup name and relationship, at 106 and 107, have no arrival counterpart in this class.
        ''' The arrival side has contact fields only.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepPickupName As String
            Get
                Return CType(Getter("DRATATIXDepPickupName"), String)
            End Get
            Set
                Setter("DRATATIXDepPickupName", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepPickupRelationship As String
            Get
                Return CType(Getter("DRATATIXDepPickupRelationship"), String)
            End Get
            Set
                Setter("DRATATIXDepPickupRelationship", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepContactName As String
            Get
                Return CType(Getter("DRATATIXDepContactName"), String)
            End Get
            Set
                Setter("DRATATIXDepContactName", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepContactRelationship As String
            Get
                Return CType(Getter("DRATATIXDepContactRelationship"), String)
            End Get
            Set
                Setter("DRATATIXDepContactRelationship", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepContactPhone1 As String
            Get
                Return CType(Getter("DRATATIXDepContactPhone1"), String)
            End Get
            Set
                Setter("DRATATIXDepContactPhone1", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepContactPhone2 As String
            Get
                Return CType(Getter("DRATATIXDepContactPhone2"), String)
            End Get
            Set
                Setter("DRATATIXDepContactPhone2", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepCharterBus As String
            Get
                Return CType(Getter("DRATATIXDepCharterBus"), String)
            End Get
            Set
                Setter("DRATATIXDepCharterBus", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepCharterTimeOut As String
            Get
                Return CType(Getter("DRATATIXDepCharterTimeOut"), String)
            End Get
            Set
                Setter("DRATATIXDepCharterTimeOut", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepCharterTimeIn As String
            Get
                Return CType(Getter("DRATATIXDepCharterTimeIn"), String)
            End Get
            Set
                Setter("DRATATIXDepCharterTimeIn", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepFlightConfirm As String
            Get
                Return CType(Getter("DRATATIXDepFlightConfirm"), String)
            End Get
            Set
                Setter("DRATATIXDepFlightConfirm", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepAirlineCode As String
            Get
                Return CType(Getter("DRATATIXDepAirlineCode"), String)
            End Get
            Set
                Setter("DRATATIXDepAirlineCode", value)
            End Set
        End Property

        ''' <summary>
        ''' There is a departure counterpart to DRATATIXArrTravelingUm. DRATATIXDepUmFeePaid is yet another
        ''' independent flag.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepTravelingUm As Boolean
            Get
                Return CType(Getter("DRATATIXDepTravelingUm"), Boolean)
            End Get
            Set
                Setter("DRATATIXDepTravelingUm", value)
            End Set
        End Property

        ''' <summary>
        ''' DRATATIXDepTerminal is text at 118. There is no arrival terminal key in this class.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepTerminal As String
            Get
                Return CType(Getter("DRATATIXDepTerminal"), String)
            End Get
            Set
                Setter("DRATATIXDepTerminal", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepUmFeePaid As Boolean
            Get
                Return CType(Getter("DRATATIXDepUmFeePaid"), Boolean)
            End Get
            Set
                Setter("DRATATIXDepUmFeePaid", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepIdCE As Boolean
            Get
                Return CType(Getter("DRATATIXDepIdCE"), Boolean)
            End Get
            Set
                Setter("DRATATIXDepIdCE", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepFlightNumber As String
            Get
                Return CType(Getter("DRATATIXDepFlightNumber"), String)
            End Get
            Set
                Setter("DRATATIXDepFlightNumber", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepFlightFrom As String
            Get
                Return CType(Getter("DRATATIXDepFlightFrom"), String)
            End Get
            Set
                Setter("DRATATIXDepFlightFrom", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepFlightTo As String
            Get
                Return CType(Getter("DRATATIXDepFlightTo"), String)
            End Get
            Set
                Setter("DRATATIXDepFlightTo", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepTimeOut As String
            Get
                Return CType(Getter("DRATATIXDepTimeOut"), String)
            End Get
            Set
                Setter("DRATATIXDepTimeOut", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepTimeIn As String
            Get
                Return CType(Getter("DRATATIXDepTimeIn"), String)
            End Get
            Set
                Setter("DRATATIXDepTimeIn", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepConnFlightNumber As String
            Get
                Return CType(Getter("DRATATIXDepConnFlightNumber"), String)
            End Get
            Set
                Setter("DRATATIXDepConnFlightNumber", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepConnFlightFrom As String
            Get
                Return CType(Getter("DRATATIXDepConnFlightFrom"), String)
            End Get
            Set
                Setter("DRATATIXDepConnFlightFrom", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepConnFlightTo As String
            Get
                Return CType(Getter("DRATATIXDepConnFlightTo"), String)
            End Get
            Set
                Setter("DRATATIXDepConnFlightTo", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepConnTimeOut As String
            Get
                Return CType(Getter("DRATATIXDepConnTimeOut"), String)
            End Get
            Set
                Setter("DRATATIXDepConnTimeOut", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXDepConnTimeIn As String
            Get
                Return CType(Getter("DRATATIXDepConnTimeIn"), String)
            End Get
            Set
                Setter("DRATATIXDepConnTimeIn", value)
            End Set
        End Property

        ''' <summary>
        ''' Each MasterCustomerId string is paired with a SubCustomerId Int32. The two are stored
        ''' and set separately, and the Int32 half reads 0 if Getter yields Nothing. The same shape
        ''' repeats for the second friend request, cabinmate decline, coach request, school, head
        ''' coach and assistant coach.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXFriendRequestMasterCustomerId1 As String
            Get
                Return CType(Getter("DRATATIXFriendRequestMasterCustomerId1"), String)
            End Get
            Set
                Setter("DRATATIXFriendRequestMasterCustomerId1", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXFriendRequestSubCustomerId1 As Int32
            Get
                ' CType to Int32 turns a numeric string from Getter, such as "12", into 12. Text
                ' such as "A1" throws InvalidCastException.
                Return CType(Getter("DRATATIXFriendRequestSubCustomerId1"), Int32)
            End Get
            Set
                ' Only the SubCustomerId key is written here. A caller changing the pair has to
                ' set DRATATIXFriendRequestMasterCustomerId1 as well, or the two halves will no
                ' longer match.
                Setter("DRATATIXFriendRequestSubCustomerId1", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXFriendRequestMasterCustomerId2 As String
            Get
                Return CType(Getter("DRATATIXFriendRequestMasterCustomerId2"), String)
            End Get
            Set
                Setter("DRATATIXFriendRequestMasterCustomerId2", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXFriendRequestSubCustomerId2 As Int32
            Get
                Return CType(Getter("DRATATIXFriendRequestSubCustomerId2"), Int32)
            End Get
            Set
                Setter("DRATATIXFriendRequestSubCustomerId2", value)
            End Set
        End Property

        ''' <summary>
        ''' This pairs with DRATATIXCabinmateDeclineSubCustomerId below. The first and last name fields
        ''' further down are stored apart from both.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXCabinmateDeclineMasterCustomerId As String
            Get
                Return CType(Getter("DRATATIXCabinmateDeclineMasterCustomerId"), String)
            End Get
            Set
                Setter("DRATATIXCabinmateDeclineMasterCustomerId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXCabinmateDeclineSubCustomerId As Int32
            Get
                Return CType(Getter("DRATATIXCabinmateDeclineSubCustomerId"), Int32)
            End Get
            Set
                Setter("DRATATIXCabinmateDeclineSubCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' This pairs with DRATATIXCoachRequestSubCustomerId. The first and last name fields for the
        ''' coach request are stored apart from it.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXCoachRequestMasterCustomerId As String
            Get
                Return CType(Getter("DRATATIXCoachRequestMasterCustomerId"), String)
            End Get
            Set
                Setter("DRATATIXCoachRequestMasterCustomerId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXCoachRequestSubCustomerId As Int32
            Get
                Return CType(Getter("DRATATIXCoachRequestSubCustomerId"), Int32)
            End Get
            Set
                Setter("DRATATIXCoachRequestSubCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' DRATATIXTransArr, DRATATIXTransDep and DRATATIXTransShortDay, at 139 to 141, are text
        ''' keys. They are kept apart from the detailed arrival and departure fields and are not
        ''' derived from them.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXTransArr As String
            Get
                Return CType(Getter("DRATATIXTransArr"), String)
            End Get
            Set
                Setter("DRATATIXTransArr", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXTransDep As String
            Get
                Return CType(Getter("DRATATIXTransDep"), String)
            End Get
            Set
                Setter("DRATATIXTransDep", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXTransShortDay As String
            Get
                Return CType(Getter("DRATATIXTransShortDay"), String)
            End Get
            Set
                Setter("DRATATIXTransShortDay", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXHospitalPref As String
            Get
                Return CType(Getter("DRATATIXHospitalPref"), String)
            End Get
            Set
                Setter("DRATATIXHospitalPref", value)
            End Set
        End Property

        ''' <summary>
        ''' This pairs with DRATATIXSchoolSubCustomerId. It is independent of DRATATIXSchoolMid,
        ''' DRATATIXSchoolSid, DRATATIXSchool and DRATATIXSchoolAttendingName, none of which this class keeps in
        ''' step.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXSchoolMasterCustomerId As String
            Get
                Return CType(Getter("DRATATIXSchoolMasterCustomerId"), String)
            End Get
            Set
                Setter("DRATATIXSchoolMasterCustomerId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXSchoolSubCustomerId As Int32
            Get
                Return CType(Getter("DRATATIXSchoolSubCustomerId"), Int32)
            End Get
            Set
                Setter("DRATATIXSchoolSubCustomerId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXCabinmateDeclineFirstName As String
            Get
                Return CType(Getter("DRATATIXCabinmateDeclineFirstName"), String)
            End Get
            Set
                Setter("DRATATIXCabinmateDeclineFirstName", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXCabinmateDeclineLastName As String
            Get
                Return CType(Getter("DRATATIXCabinmateDeclineLastName"), String)
            End Get
            Set
                Setter("DRATATIXCabinmateDeclineLastName", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXSchoolAttendingName As String
            Get
                Return CType(Getter("DRATATIXSchoolAttendingName"), String)
            End Get
            Set
                Setter("DRATATIXSchoolAttendingName", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXGroupName As String
            Get
                Return CType(Getter("DRATATIXGroupName"), String)
            End Get
            Set
                Setter("DRATATIXGroupName", value)
            End Set
        End Property

        ''' <summary>
        ''' The two practice day requests, at 149 and 150, are text only. A value such as "Monday"
        ''' is not checked against any list here.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXPracticeDayRequest1 As String
            Get
                Return CType(Getter("DRATATIXPracticeDayRequest1"), String)
            End Get
            Set
                Setter("DRATATIXPracticeDayRequest1", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXPracticeDayRequest2 As String
            Get
                Return CType(Getter("DRATATIXPracticeDayRequest2"), String)
            End Get
            Set
                Setter("DRATATIXPracticeDayRequest2", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXCampTshirtsize As String
            Get
                Return CType(Getter("DRATATIXCampTshirtsize"), String)
            End Get
            Set
                Setter("DRATATIXCampTshirtsize", value)
            End Set
        End Property

        ''' <summary>
        ''' These are declared after the 8TH to 10TH program areas but listed at 152 and 153, not
        ''' alongside them.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIX11THProgramArea As String
            Get
                Return CType(Getter("DRATATIX11THProgramArea"), String)
            End Get
            Set
                Setter("DRATATIX11THProgramArea", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIX12THProgramArea As String
            Get
                Return CType(Getter("DRATATIX12THProgramArea"), String)
            End Get
            Set
                Setter("DRATATIX12THProgramArea", value)
            End Set
        End Property

        ''' <summary>
        ''' These are listed at 154 and 155, apart from the 1ST to 3RD choices at 32 to 34.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIX4THChoice As String
            Get
                Return CType(Getter("DRATATIX4THChoice"), String)
            End Get
            Set
                Setter("DRATATIX4THChoice", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIX5THChoice As String
            Get
                Return CType(Getter("DRATATIX5THChoice"), String)
            End Get
            Set
                Setter("DRATATIX5THChoice", value)
            End Set
        End Property

        ''' <summary>
        ''' From 156 to 163 the CMTYY keys mix camper details with three referrer name pairs.
        ''' CMTYYCamperParents, at 159, sits between the first and second referrer.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CMTYYCamperResidence As String
            Get
                Return CType(Getter("CMTYYCamperResidence"), String)
            End Get
            Set
                Setter("CMTYYCamperResidence", value)
            End Set
        End Property

        ''' <summary>
        ''' These keys end in lowercase "Firstname" and "Lastname", unlike the "FirstName" and
        ''' "LastName" of the DRATATIX name keys. Copying a key from one family to the other
        ''' therefore changes it.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CMTYY1REFERFirstname As String
            Get
                Return CType(Getter("CMTYY1REFERFirstname"), String)
            End Get
            Set
                Setter("CMTYY1REFERFirstname", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CMTYY1REFERLastname As String
            Get
                Return CType(Getter("CMTYY1REFERLastname"), String)
            End Get
            Set
                Setter("CMTYY1REFERLastname", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CMTYYCamperParents As String
            Get
                Return CType(Getter("CMTYYCamperParents"), String)
            End Get
            Set
                Setter("CMTYYCamperParents", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CMTYY2REFERFirstname As String
            Get
                Return CType(Getter("CMTYY2REFERFirstname"), String)
            End Get
            Set
                Setter("CMTYY2REFERFirstname", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CMTYY2REFERLastname As String
            Get
                Return CType(Getter("CMTYY2REFERLastname"), String)
            End Get
            Set
                Setter("CMTYY2REFERLastname", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CMTYY3REFERFirstname As String
            Get
                Return CType(Getter("CMTYY3REFERFirstname"), String)
            End Get
            Set
                Setter("CMTYY3REFERFirstname", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property CMTYY3REFERLastname As String
            Get
                Return CType(Getter("CMTYY3REFERLastname"), String)
            End Get
            Set
                Setter("CMTYY3REFERLastname", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXLicenseSignature As String
            Get
                Return CType(Getter("DRATATIXLicenseSignature"), String)
            End Get
            Set
                Setter("DRATATIXLicenseSignature", value)
            End Set
        End Property

        ''' <summary>
        ''' DRATATIXSchool sits at 165, next to the license signature and far from DRATATIXSchoolMid
        ''' and DRATATIXSchoolSid at 2 and 3. The descriptor order does not group the school fields.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXSchool As String
            Get
                Return CType(Getter("DRATATIXSchool"), String)
            End Get
            Set
                Setter("DRATATIXSchool", value)
            End Set
        End Property

        ''' <summary>
        ''' The head coach and assistant coach each have their own Master and Sub pair. They are
        ''' unrelated in this class to the coach request fields.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXHeadCoachMasterCustomerId As String
            Get
                Return CType(Getter("DRATATIXHeadCoachMasterCustomerId"), String)
            End Get
            Set
                Setter("DRATATIXHeadCoachMasterCustomerId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXHeadCoachSubCustomerId As Int32
            Get
                Return CType(Getter("DRATATIXHeadCoachSubCustomerId"), Int32)
            End Get
            Set
                Setter("DRATATIXHeadCoachSubCustomerId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXAsstCoachMasterCustomerId As String
            Get
                Return CType(Getter("DRATATIXAsstCoachMasterCustomerId"), String)
            End Get
            Set
                Setter("DRATATIXAsstCoachMasterCustomerId", value)
            End Set
        End Property

        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXAsstCoachSubCustomerId As Int32
            Get
                Return CType(Getter("DRATATIXAsstCoachSubCustomerId"), Int32)
            End Get
            Set
                Setter("DRATATIXAsstCoachSubCustomerId", value)
            End Set
        End Property

        ''' <summary>
        ''' DRATATIXHearProgram takes index 170, the last one assigned in PropertyDescriptors. A
        ''' property appended after it would go to 171, which is the last slot the array allows.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXHearProgram As String
            Get
                Return CType(Getter("DRATATIXHearProgram"), String)
            End Get
            Set
                Setter("DRATATIXHearProgram", value)
            End Set
        End Property

        ''' <summary>
        ''' Although declared last, this sits at index 17 in PropertyDescriptors, between
        ''' ConcurrencyId and DRATATIXBuddyRequest.
        ''' </summary>
        <System.ComponentModel.Bindable(True)> _
        Public Overridable Property DRATATIXGrade As String
            Get
                Return CType(Getter("DRATATIXGrade"), String)
            End Get
            Set
                Setter("DRATATIXGrade", value)
            End Set
        End Property

        ''' <summary>
        ''' Shadows hides the base member instead of overriding it, and a Shared member is resolved
        ''' from the type named in the call. BusinessObject.PropertyDescriptors() and
        ''' DRATATIXPreferences.PropertyDescriptors() can therefore return different collections. Only a
        ''' call made through this class name reaches this ordering.
        ''' </summary>
        Public Shared Shadows Function PropertyDescriptors() As System.ComponentModel.PropertyDescriptorCollection
            ' Nothing is cached in this method. Each call declares pdcNames again, refills it and
            ' asks TypeCache for the properties, so the cost repeats on every call.
            Dim pdc As System.ComponentModel.PropertyDescriptorCollection
            ' In Visual Basic the number in a Dim is the upper bound, not the count, so this array
            ' has 172 slots, indices 0 through 171. If a name is added past index 171, an
            ' IndexOutOfRangeException is thrown unless this bound is raised too.
            Dim pdcNames(171) As String
            ' One slot, index 0, enough for the single Bindable attribute.
            Dim atts(0) As System.Attribute

            ' Each name's index sets its place in the returned collection, whatever order the
            ' properties are declared in. DRATATIXGrade, for example, is declared last in the class
            ' but sits at 17, right after ConcurrencyId, so anything that walks these descriptors
            ' in order meets it there.
            pdcNames(0) = "OrderNumber"
            ' Each index here matches the position in the returned collection only while every
            ' name here matches a property. A name with no match shifts every later entry up by
            ' one.
            pdcNames(1) = "OrderLineNumber"
            pdcNames(2) = "DRATATIXSchoolMid"
            pdcNames(3) = "DRATATIXSchoolSid"
            pdcNames(4) = "DRATATIXPickupRoute"
            pdcNames(5) = "DRATATIXPickupLocation"
            pdcNames(6) = "DRATATIXDropoffRoute"
            pdcNames(7) = "DRATATIXDropoffLocation"
            pdcNames(8) = "DRATATIXComments"
            pdcNames(9) = "DRATATIXSibling1"
            pdcNames(10) = "DRATATIXSibling2"
            pdcNames(11) = "DRATATIXSibling3"
            ' Indices 12 to 16 are the read-only audit and concurrency properties. They are named
            ' here so their position is fixed, even though this class gives them no setter.
            pdcNames(12) = "AddedBy"
            pdcNames(13) = "AddedOn"
            pdcNames(14) = "ChangedBy"
            pdcNames(15) = "ChangedOn"
            pdcNames(16) = "ConcurrencyId"
            pdcNames(17) = "DRATATIXGrade"
            ' From DRATATIXBuddyRequest on, the list mostly follows declaration order in the
            ' class. The split program areas and choices, at 29 to 34 and 152 to 155, are the main
            ' exceptions.
            pdcNames(18) = "DRATATIXBuddyRequest"
            ' If DRATATIXBus were removed from the class but left in this list, Sort would pass
            ' over the name. DRATATIXCoach would then come back at position 19 instead of 20, and
            ' every later entry would move up by one.
            pdcNames(19) = "DRATATIXBus"
            pdcNames(20) = "DRATATIXCoach"
            pdcNames(21) = "DRATATIXPickupTime"
            pdcNames(22) = "DRATATIXDropoffTime"
            pdcNames(23) = "DRATATIXStop"
            ' DRATATIXProductId and ConcurrencyId, at 24 and 16, are the two Int64 entries in this
            ' list.
            pdcNames(24) = "DRATATIXProductId"
            pdcNames(25) = "DRATATIXBuddyRequest1"
            pdcNames(26) = "DRATATIXBuddyRequest2"
            pdcNames(27) = "DRATATIXBuddyRequest3"
            pdcNames(28) = "DRATATIXBuddyRequest4"
            pdcNames(29) = "DRATATIX8THProgramArea"
            pdcNames(30) = "DRATATIX9THProgramArea"
            pdcNames(31) = "DRATATIX10THProgramArea"
            pdcNames(32) = "DRATATIX1STChoice"
            pdcNames(33) = "DRATATIX2NDChoice"
            pdcNames(34) = "DRATATIX3RDChoice"
            pdcNames(35) = "DRATATIXPrgAssign1"
            pdcNames(36) = "DRATATIXPrgAssign2"
            pdcNames(37) = "DRATATIXPrgAssign3"
            pdcNames(38) = "DRATATIXPrgAssign4"
            pdcNames(39) = "DRATATIXDelegation"
            pdcNames(40) = "DRATATIXTshirtSize"
            pdcNames(41) = "DRATATIXYearsAtCamp"
            pdcNames(42) = "DRATATIXPassport"
            pdcNames(43) = "DRATATIXExpirationDate"
            pdcNames(44) = "DRATATIXReferFriend1Phone"
            pdcNames(45) = "DRATATIXReferFriend1Email"
            pdcNames(46) = "DRATATIXReferFriend1Address"
            pdcNames(47) = "DRATATIXReferFriend2Phone"
            pdcNames(48) = "DRATATIXReferFriend2Email"
            pdcNames(49) = "DRATATIXReferFriend2Address"
            pdcNames(50) = "DRATATIXReferFriend1Name"
            pdcNames(51) = "DRATATIXReferFriend2Name"
            ' CMTYYPassportDate and CMTYYHearBravivia are the first CMTYY keys in the order. The
            ' rest of that prefix appears from 156 on.
            pdcNames(52) = "CMTYYPassportDate"
            pdcNames(53) = "CMTYYHearBravivia"
            pdcNames(54) = "DRATATIXSchoolFall"
            pdcNames(55) = "DRATATIXFriendRequest1FirstName"
            pdcNames(56) = "DRATATIXFriendRequest1LastName"
            pdcNames(57) = "DRATATIXFriendRequest2FirstName"
            pdcNames(58) = "DRATATIXFriendRequest2LastName"
            pdcNames(59) = "DRATATIXFriendRequest3FirstName"
            pdcNames(60) = "DRATATIXFriendRequest3LastName"
            pdcNames(61) = "DRATATIXFriendRequest4FirstName"
            pdcNames(62) = "DRATATIXFriendRequest4LastName"
            pdcNames(63) = "DRATATIXCoachRequestFirstName"
            pdcNames(64) = "DRATATIXCoachRequestLastName"
            pdcNames(65) = "DRATATIXAtrack"
            ' The Boolean entries are scattered at 66, 68, 80, 81, 92, 117, 119 and 120. Code that
            ' treats a range of indices as one type has to allow for this.
            pdcNames(66) = "DRATATIXShipLuggage"
            pdcNames(67) = "DRATATIXShipLuggageCount"
            pdcNames(68) = "DRATATIXShipInsurance"
            pdcNames(69) = "DRATATIXShipInsuranceAmount"
            pdcNames(70) = "DRATATIXShipInsuranceComments"
            pdcNames(71) = "DRATATIXPracticeDecline"
            pdcNames(72) = "DRATATIXHeightFeet"
            pdcNames(73) = "DRATATIXHeightInches"
            pdcNames(74) = "DRATATIXExperience"
            pdcNames(75) = "DRATATIXAbilityA"
            pdcNames(76) = "DRATATIXAbilityB"
            pdcNames(77) = "DRATATIXPantSize"
            pdcNames(78) = "DRATATIXNcWise"
            pdcNames(79) = "DRATATIXSchoolTrack"
            pdcNames(80) = "DRATATIXLicenseLetter"
            pdcNames(81) = "DRATATIXTshirtReceived"
            ' The arrival travel block runs from 82 to 103 and the departure block from 104 to
            ' 130. A walk of the descriptors in order meets every arrival field before any
            ' departure field.
            pdcNames(82) = "DRATATIXArrTravelDate"
            pdcNames(83) = "DRATATIXArrContactName"
            pdcNames(84) = "DRATATIXArrContactRelationship"
            pdcNames(85) = "DRATATIXArrContactPhone1"
            pdcNames(86) = "DRATATIXArrContactPhone2"
            pdcNames(87) = "DRATATIXArrCharterBus"
            pdcNames(88) = "DRATATIXArrCharterTimeOut"
            pdcNames(89) = "DRATATIXArrCharterTimeIn"
            pdcNames(90) = "DRATATIXArrFlightConfirm"
            pdcNames(91) = "DRATATIXArrAirlineCode"
            pdcNames(92) = "DRATATIXArrTravelingUm"
            pdcNames(93) = "DRATATIXArrNameOfUm"
            pdcNames(94) = "DRATATIXArrDepFlightNumber"
            pdcNames(95) = "DRATATIXArrDepFlightFrom"
            pdcNames(96) = "DRATATIXArrDepFlightTo"
            pdcNames(97) = "DRATATIXArrDepTimeOut"
            pdcNames(98) = "DRATATIXArrDepTimeIn"
            pdcNames(99) = "DRATATIXArrConnFlightNumber"
            pdcNames(100) = "DRATATIXArrConnFlightFrom"
            pdcNames(101) = "DRATATIXArrConnFlightTo"
            pdcNames(102) = "DRATATIXArrConnTimeOut"
            pdcNames(103) = "DRATATIXArrConnTimeIn"
            pdcNames(104) = "DRATATIXDepTravelDate"
            pdcNames(105) = "DRATATIXDepRunNumber"
            pdcNames(106) = "DRATATIXDepPickupName"
            pdcNames(107) = "DRATATIXDepPickupRelationship"
            pdcNames(108) = "DRATATIXDepContactName"
            pdcNames(109) = "DRATATIXDepContactRelationship"
            pdcNames(110) = "DRATATIXDepContactPhone1"
            pdcNames(111) = "DRATATIXDepContactPhone2"
            pdcNames(112) = "DRATATIXDepCharterBus"
            pdcNames(113) = "DRATATIXDepCharterTimeOut"
            pdcNames(114) = "DRATATIXDepCharterTimeIn"
            pdcNames(115) = "DRATATIXDepFlightConfirm"
            pdcNames(116) = "DRATATIXDepAirlineCode"
            pdcNames(117) = "DRATATIXDepTravelingUm"
            pdcNames(118) = "DRATATIXDepTerminal"
            pdcNames(119) = "DRATATIXDepUmFeePaid"
            pdcNames(120) = "DRATATIXDepIdCE"
            pdcNames(121) = "DRATATIXDepFlightNumber"
            pdcNames(122) = "DRATATIXDepFlightFrom"
            pdcNames(123) = "DRATATIXDepFlightTo"
            pdcNames(124) = "DRATATIXDepTimeOut"
            pdcNames(125) = "DRATATIXDepTimeIn"
            pdcNames(126) = "DRATATIXDepConnFlightNumber"
            pdcNames(127) = "DRATATIXDepConnFlightFrom"
            pdcNames(128) = "DRATATIXDepConnFlightTo"
            pdcNames(129) = "DRATATIXDepConnTimeOut"
            pdcNames(130) = "DRATATIXDepConnTimeIn"
            ' Indices 131 to 138 hold four Master and Sub id pairs, each string id directly
            ' followed by its Int32 partner. Inserting a name inside this range would separate a
            ' pair in descriptor order.
            pdcNames(131) = "DRATATIXFriendRequestMasterCustomerId1"
            ' The Int32 entries are at 3, 132, 134, 136, 138, 144, 167 and 169. Apart from
            ' DRATATIXSchoolSid at 3, they are all SubCustomerId halves.
            pdcNames(132) = "DRATATIXFriendRequestSubCustomerId1"
            pdcNames(133) = "DRATATIXFriendRequestMasterCustomerId2"
            pdcNames(134) = "DRATATIXFriendRequestSubCustomerId2"
            pdcNames(135) = "DRATATIXCabinmateDeclineMasterCustomerId"
            pdcNames(136) = "DRATATIXCabinmateDeclineSubCustomerId"
            pdcNames(137) = "DRATATIXCoachRequestMasterCustomerId"
            pdcNames(138) = "DRATATIXCoachRequestSubCustomerId"
            pdcNames(139) = "DRATATIXTransArr"
            pdcNames(140) = "DRATATIXTransDep"
            pdcNames(141) = "DRATATIXTransShortDay"
            pdcNames(142) = "DRATATIXHospitalPref"
            pdcNames(143) = "DRATATIXSchoolMasterCustomerId"
            pdcNames(144) = "DRATATIXSchoolSubCustomerId"
            pdcNames(145) = "DRATATIXCabinmateDeclineFirstName"
            pdcNames(146) = "DRATATIXCabinmateDeclineLastName"
            pdcNames(147) = "DRATATIXSchoolAttendingName"
            pdcNames(148) = "DRATATIXGroupName"
            pdcNames(149) = "DRATATIXPracticeDayRequest1"
            pdcNames(150) = "DRATATIXPracticeDayRequest2"
            pdcNames(151) = "DRATATIXCampTshirtsize"
            pdcNames(152) = "DRATATIX11THProgramArea"
            pdcNames(153) = "DRATATIX12THProgramArea"
            pdcNames(154) = "DRATATIX4THChoice"
            pdcNames(155) = "DRATATIX5THChoice"
            pdcNames(156) = "CMTYYCamperResidence"
            pdcNames(157) = "CMTYY1REFERFirstname"
            pdcNames(158) = "CMTYY1REFERLastname"
            pdcNames(159) = "CMTYYCamperParents"
            pdcNames(160) = "CMTYY2REFERFirstname"
            pdcNames(161) = "CMTYY2REFERLastname"
            pdcNames(162) = "CMTYY3REFERFirstname"
            pdcNames(163) = "CMTYY3REFERLastname"
            pdcNames(164) = "DRATATIXLicenseSignature"
            pdcNames(165) = "DRATATIXSchool"
            pdcNames(166) = "DRATATIXHeadCoachMasterCustomerId"
            pdcNames(167) = "DRATATIXHeadCoachSubCustomerId"
            pdcNames(168) = "DRATATIXAsstCoachMasterCustomerId"
            pdcNames(169) = "DRATATIXAsstCoachSubCustomerId"
            pdcNames(170) = "DRATATIXHearProgram"
            ' Bindable(True) is the same attribute every property in this class carries.
            atts(0) = New System.ComponentModel.BindableAttribute(True)
            ' The descriptors come from the type that GetAPITypeForInterface returns for
            ' DRATATIXPreferences, not from GetType(DRATATIXPreferences) directly. The single attribute in
            ' atts is passed alongside that type.
            pdc = [Global].App.TypeCache.GetProperties([Global].App.GetAPITypeForInterface(GetType(DRATATIXPreferences)), atts)
            ' PropertyDescriptorCollection.Sort(String()) puts the named properties first, in
            ' array order, then the rest in default order. It returns a new collection and leaves
            ' pdc as it was. A property left out of pdcNames still comes back, after the listed
            ' ones. A name that matches no property is passed over.
            Return pdc.Sort(pdcNames)
        End Function
#End Region
    End Class
End Namespace
