Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace AlviNixAPI
    
    ''' <summary>
    ''' Holds data types that XmlSerializer fills from SOAP responses and writes into SOAP requests.
    ''' Each public read/write property maps to one child element of the same name, and each getter
    ''' and setter only returns or stores its private field, with no checks. ToolLifeDataStruct is
    ''' the only type here whose property holds other classes: an array of ToolLifeResultPart. The
    ''' four CompletedEventArgs classes carry the outcome of asynchronous calls. They are built from
    ''' the raw result array plus error, cancellation and user state, and their Result property
    ''' checks for failure before converting the first element. Because no setter checks its input,
    ''' range and format rules apply only when XML is read, and objects built in code can hold any
    ''' value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class MachineStatus
        
        ''' <summary>
        ''' Serializable makes runtime serialization work on these private fields by name. Renaming
        ''' a field breaks data stored that way, even when the property stays the same.
        ''' </summary>
        Private nameField As String
        
        ''' <summary>
        ''' Batch is free text, and BatchQty is a separate Integer that nothing here ties to it. An
        ''' empty Batch element reads as an empty string while an absent one leaves Nothing, so
        ''' String.IsNullOrEmpty is needed when both cases should be handled alike.
        ''' </summary>
        Private batchField As String
        
        ''' <summary>
        ''' When the Status element is absent, this field keeps the zero value of RTCncStatusCode.
        ''' Nothing checks that zero names a member.
        ''' </summary>
        Private statusField As RTCncStatusCode
        
        ''' <summary>
        ''' CurrentTool reads as 0 both when 0 is sent and when the element is omitted. An element
        ''' that is present but empty fails the whole Deserialize call, because an empty string is
        ''' not a valid Integer.
        ''' </summary>
        Private currentToolField As Integer
        
        ''' <summary>
        ''' CurrentBlock is 64-bit. With Option Strict Off, assigning it to an Integer compiles, and
        ''' a value above 2,147,483,647 throws OverflowException only at run time.
        ''' </summary>
        Private currentBlockField As Long
        
        ''' <summary>
        ''' CurrentSequence is Long, the same type GetSequenceCompletedEventArgs.Result returns, so
        ''' the two compare or assign without any conversion.
        ''' </summary>
        Private currentSequenceField As Long
        
        ''' <summary>
        ''' Job and PartID are text, as are TimelineRecord.job and PartRejectionEntry.PartID.
        ''' Matching across these types is a string comparison, case-sensitive with = unless Option
        ''' Compare Text is in effect.
        ''' </summary>
        Private jobField As String
        
        Private partIDField As String
        
        ''' <summary>
        ''' PartCount is a String here but an Integer in PartRejectionEntry. Parse it before doing
        ''' arithmetic, and expect Nothing or non-numeric text.
        ''' </summary>
        Private partCountField As String
        
        ''' <summary>
        ''' The override and load values here are Decimal, while TimelineRecord carries feed, rapid
        ''' and spindle as Double. Convert explicitly before comparing the two.
        ''' </summary>
        Private feedOverrideField As Decimal
        
        ''' <summary>
        ''' RapidOverride shares the Decimal type of FeedOverride. XmlConvert reads Decimal text
        ''' without exponent notation, so a value sent as 1E2 fails the whole response instead of
        ''' reading as 100.
        ''' </summary>
        Private rapidOverrideField As Decimal
        
        ''' <summary>
        ''' With Option Strict Off, a Double can be assigned here without a cast, and the conversion
        ''' happens at run time. A NaN or infinite Double throws OverflowException at that point.
        ''' </summary>
        Private spindleOverrideField As Decimal
        
        ''' <summary>
        ''' SpindleLoad is Decimal while MaxObservedLoad is Integer. Comparing them widens the
        ''' Integer to Decimal, so SpindleLoad 87.5 against MaxObservedLoad 87 compares as 87.5 &gt;
        ''' 87.0 with no rounding.
        ''' </summary>
        Private spindleLoadField As Decimal
        
        ''' <summary>
        ''' A Date element missing from the response leaves its property at Date.MinValue, year 1.
        ''' Subtracting that from the current time gives a span of hundreds of thousands of days.
        ''' Check for MinValue before showing any elapsed time.
        ''' </summary>
        Private lastUpdateField As Date
        
        ''' <summary>
        ''' LinkURL, LinkText and PictureURL are stored as plain strings, with no check that the URL
        ''' text parses. Code that opens them has to parse the text itself, for example with
        ''' Uri.TryCreate, and handle failure.
        ''' </summary>
        Private linkURLField As String
        
        Private linkTextField As String
        
        Private pictureURLField As String
        
        ''' <summary>
        ''' OperatorName and OperatorEmpNum stay Nothing when their elements are absent.
        ''' OperatorEmpNum is text, so leading zeros such as 00417 are kept rather than dropped as a
        ''' number would drop them.
        ''' </summary>
        Private operatorNameField As String
        
        Private operatorEmpNumField As String
        
        ''' <summary>
        ''' OperatorLoginTime and the other Date fields are value types, so each one is always
        ''' written on serialize, an unset one as year 1. A Nothing string, by contrast, is left
        ''' out.
        ''' </summary>
        Private operatorLoginTimeField As Date
        
        ''' <summary>
        ''' MachineMode is text, not an enum, so an unexpected mode never fails deserialization. It
        ''' comes through as whatever string was sent.
        ''' </summary>
        Private machineModeField As String
        
        Private machineModeBeganField As Date
        
        ''' <summary>
        ''' IdleReason is text and shares a name stem with IdleReasonStarted. Neither field is
        ''' cleared when the other changes, since every setter stores only its own field.
        ''' </summary>
        Private idleReasonField As String
        
        Private statusLastChangedField As Date
        
        ''' <summary>
        ''' PartsPerCycle defaults to 0 when absent. Dividing a count by it with \ throws
        ''' DivideByZeroException, while / returns a Double; for example, 12 / 0 gives Infinity.
        ''' </summary>
        Private partsPerCycleField As Integer
        
        ''' <summary>
        ''' Alarms is one String. Any list of alarms inside it stays in the format it was sent in
        ''' and is not split here.
        ''' </summary>
        Private alarmsField As String
        
        ''' <summary>
        ''' Custom1 to Custom9 are nine independent text slots with separate fields. Nothing in this
        ''' class gives any of them a meaning.
        ''' </summary>
        Private custom1Field As String
        
        Private custom2Field As String
        
        Private custom3Field As String
        
        Private custom4Field As String
        
        Private custom5Field As String
        
        Private custom6Field As String
        
        Private custom7Field As String
        
        Private custom8Field As String
        
        Private custom9Field As String
        
        ''' <summary>
        ''' CustomDouble is read through XmlConvert, which accepts INF, -INF and NaN. Check
        ''' Double.IsNaN and Double.IsInfinity before formatting the value or converting it to
        ''' Decimal or Integer.
        ''' </summary>
        Private customDoubleField As Double
        
        ''' <summary>
        ''' CustomNumber is a 32-bit Integer. A value outside its range in the response fails the
        ''' entire Deserialize call rather than being clipped.
        ''' </summary>
        Private customNumberField As Integer
        
        ''' <summary>
        ''' WatchedValues is a single String, not a list. Any structure inside it is left to the
        ''' caller to parse.
        ''' </summary>
        Private watchedValuesField As String
        
        ''' <summary>
        ''' RuntimeMinutes and PowerOnMinutes are Integer while the Hours fields are Long.
        ''' RuntimeHours * 60 is computed as Long, but the same product on an Integer above
        ''' 35,791,394 overflows.
        ''' </summary>
        Private runtimeMinutesField As Integer
        
        Private runtimeHoursField As Long
        
        Private powerOnMinutesField As Integer
        
        Private powerOnHoursField As Long
        
        ''' <summary>
        ''' Diagnostics is free text and stays Nothing when absent from the response.
        ''' </summary>
        Private diagnosticsField As String
        
        ''' <summary>
        ''' OEE and its three parts are independent Doubles. Nothing here computes OEE from
        ''' OEE_Performance, OEE_Availability and OEE_Quality, or checks that the four agree.
        ''' </summary>
        Private oEEField As Double
        
        Private oEE_PerformanceField As Double
        
        Private oEE_AvailabilityField As Double
        
        Private oEE_QualityField As Double
        
        ''' <summary>
        ''' UnknownPercent and PercentComplete are stored as sent. No range such as 0 to 100 or 0 to
        ''' 1 is enforced, so check which scale arrives before display.
        ''' </summary>
        Private unknownPercentField As Double
        
        Private percentCompleteField As Double
        
        ''' <summary>
        ''' Booleans missing from the response stay False, so a False here does not show the element
        ''' was sent.
        ''' </summary>
        Private availableField As Boolean
        
        ''' <summary>
        ''' UnavailableReason is independent of Available. A reason string can be present while
        ''' Available is True, because neither setter touches the other field.
        ''' </summary>
        Private unavailableReasonField As String
        
        ''' <summary>
        ''' The Map fields are Integer values stored as sent. MapRotation is not limited to any
        ''' range, so 450 stays 450 and is not reduced to 90.
        ''' </summary>
        Private mapLeftField As Integer
        
        Private mapTopField As Integer
        
        Private mapWidthField As Integer
        
        Private mapHeightField As Integer
        
        Private mapPageField As Integer
        
        Private mapRotationField As Integer
        
        ''' <summary>
        ''' MachinePermPartCount and MachineResettablePartCount are Integers that read as 0 when
        ''' absent. PartCount, by contrast, is text and reads as Nothing.
        ''' </summary>
        Private machinePermPartCountField As Integer
        
        Private machineResettablePartCountField As Integer
        
        ''' <summary>
        ''' MaxObservedLoad is a whole number; the note on SpindleLoad shows how the two types
        ''' compare.
        ''' </summary>
        Private maxObservedLoadField As Integer
        
        ''' <summary>
        ''' Serial is numeric, so leading zeros in the XML are lost: 00123 reads as 123 and is
        ''' written back as 123.
        ''' </summary>
        Private serialField As Long
        
        ''' <summary>
        ''' EmailSent is read from the XML forms true, false, 1 or 0. Any other text, including True
        ''' with a capital T, fails the whole response.
        ''' </summary>
        Private emailSentField As Boolean
        
        ''' <summary>
        ''' BatchQty is an Integer with no link enforced to Batch, PartCount or either machine part
        ''' count; each is stored separately.
        ''' </summary>
        Private batchQtyField As Integer
        
        ''' <summary>
        ''' ProjectedRuntime is a Long whose unit the type does not state. Keep the unit the service
        ''' sends when converting it to a TimeSpan.
        ''' </summary>
        Private projectedRuntimeField As Long
        
        ''' <summary>
        ''' Message is free text and is Nothing when its element is absent.
        ''' </summary>
        Private messageField As String
        
        ''' <summary>
        ''' CycleStarted and CycleRunSecs are stored separately, and neither is derived from the
        ''' other here.
        ''' </summary>
        Private cycleStartedField As Date
        
        Private statusCategoryChangedField As Date
        
        ''' <summary>
        ''' ViewGroup, Department and Site are grouping text. Comparisons on them with = are
        ''' case-sensitive unless Option Compare Text applies.
        ''' </summary>
        Private viewGroupField As String
        
        ''' <summary>
        ''' The main and sub program fields come in matching name, comment and sequence sets. The
        ''' Sequence members are Integer, while CurrentSequence is Long.
        ''' </summary>
        Private mainProgNameField As String
        
        Private mainProgCommentField As String
        
        Private mainProgSequenceField As Integer
        
        Private subProgNameField As String
        
        Private subProgCommentField As String
        
        Private subProgSequenceField As Integer
        
        ''' <summary>
        ''' CycleRunSecs converts to a span with TimeSpan.FromSeconds: 3725 seconds becomes
        ''' 01:02:05, one hour, two minutes and five seconds.
        ''' </summary>
        Private cycleRunSecsField As Long
        
        ''' <summary>
        ''' ServerTime is MinValue when absent, like the other Dates. Subtracting two Date fields
        ''' that are both MinValue gives a zero span that looks valid, so check each field
        ''' separately.
        ''' </summary>
        Private serverTimeField As Date
        
        Private idleReasonStartedField As Date
        
        Private departmentField As String
        
        Private siteField As String
        
        ''' <summary>
        ''' HVCycles is an Integer count stored as sent. It is 0 when absent.
        ''' </summary>
        Private hVCyclesField As Integer
        
        Public Property Name() As String
            Get
                ' The getter returns the stored string reference. Strings are immutable, so a
                ' caller cannot change the stored value through it.
                Return Me.nameField
            End Get
            Set
                ' The setter keeps whatever it is given. A Nothing string is then left out on
                ' serialize instead of being written as an empty element.
                Me.nameField = value
            End Set
        End Property
        
        Public Property Batch() As String
            Get
                Return Me.batchField
            End Get
            Set
                Me.batchField = value
            End Set
        End Property
        
        Public Property Status() As RTCncStatusCode
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        Public Property CurrentTool() As Integer
            Get
                Return Me.currentToolField
            End Get
            Set
                Me.currentToolField = value
            End Set
        End Property
        
        Public Property CurrentBlock() As Long
            Get
                Return Me.currentBlockField
            End Get
            Set
                Me.currentBlockField = value
            End Set
        End Property
        
        Public Property CurrentSequence() As Long
            Get
                Return Me.currentSequenceField
            End Get
            Set
                Me.currentSequenceField = value
            End Set
        End Property
        
        Public Property Job() As String
            Get
                Return Me.jobField
            End Get
            Set
                Me.jobField = value
            End Set
        End Property
        
        Public Property PartID() As String
            Get
                Return Me.partIDField
            End Get
            Set
                Me.partIDField = value
            End Set
        End Property
        
        Public Property PartCount() As String
            Get
                Return Me.partCountField
            End Get
            Set
                Me.partCountField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Decimal keeps decimal fractions exactly, so 0.1 + 0.2 equals 0.3 here. The Double feed
        ''' in TimelineRecord does not.
        ''' </summary>
        Public Property FeedOverride() As Decimal
            Get
                Return Me.feedOverrideField
            End Get
            Set
                Me.feedOverrideField = value
            End Set
        End Property
        
        Public Property RapidOverride() As Decimal
            Get
                Return Me.rapidOverrideField
            End Get
            Set
                Me.rapidOverrideField = value
            End Set
        End Property
        
        Public Property SpindleOverride() As Decimal
            Get
                Return Me.spindleOverrideField
            End Get
            Set
                Me.spindleOverrideField = value
            End Set
        End Property
        
        Public Property SpindleLoad() As Decimal
            Get
                Return Me.spindleLoadField
            End Get
            Set
                Me.spindleLoadField = value
            End Set
        End Property
        
        Public Property LastUpdate() As Date
            Get
                Return Me.lastUpdateField
            End Get
            Set
                Me.lastUpdateField = value
            End Set
        End Property
        
        Public Property LinkURL() As String
            Get
                Return Me.linkURLField
            End Get
            Set
                Me.linkURLField = value
            End Set
        End Property
        
        Public Property LinkText() As String
            Get
                Return Me.linkTextField
            End Get
            Set
                Me.linkTextField = value
            End Set
        End Property
        
        Public Property PictureURL() As String
            Get
                Return Me.pictureURLField
            End Get
            Set
                Me.pictureURLField = value
            End Set
        End Property
        
        Public Property OperatorName() As String
            Get
                Return Me.operatorNameField
            End Get
            Set
                Me.operatorNameField = value
            End Set
        End Property
        
        Public Property OperatorEmpNum() As String
            Get
                Return Me.operatorEmpNumField
            End Get
            Set
                Me.operatorEmpNumField = value
            End Set
        End Property
        
        Public Property OperatorLoginTime() As Date
            Get
                Return Me.operatorLoginTimeField
            End Get
            Set
                Me.operatorLoginTimeField = value
            End Set
        End Property
        
        Public Property MachineMode() As String
            Get
                Return Me.machineModeField
            End Get
            Set
                Me.machineModeField = value
            End Set
        End Property
        
        Public Property MachineModeBegan() As Date
            Get
                Return Me.machineModeBeganField
            End Get
            Set
                Me.machineModeBeganField = value
            End Set
        End Property
        
        Public Property IdleReason() As String
            Get
                Return Me.idleReasonField
            End Get
            Set
                Me.idleReasonField = value
            End Set
        End Property
        
        Public Property StatusLastChanged() As Date
            Get
                Return Me.statusLastChangedField
            End Get
            Set
                Me.statusLastChangedField = value
            End Set
        End Property
        
        Public Property PartsPerCycle() As Integer
            Get
                Return Me.partsPerCycleField
            End Get
            Set
                Me.partsPerCycleField = value
            End Set
        End Property
        
        Public Property Alarms() As String
            Get
                Return Me.alarmsField
            End Get
            Set
                Me.alarmsField = value
            End Set
        End Property
        
        Public Property Custom1() As String
            Get
                Return Me.custom1Field
            End Get
            Set
                Me.custom1Field = value
            End Set
        End Property
        
        Public Property Custom2() As String
            Get
                Return Me.custom2Field
            End Get
            Set
                Me.custom2Field = value
            End Set
        End Property
        
        Public Property Custom3() As String
            Get
                Return Me.custom3Field
            End Get
            Set
                Me.custom3Field = value
            End Set
        End Property
        
        Public Property Custom4() As String
            Get
                Return Me.custom4Field
            End Get
            Set
                Me.custom4Field = value
            End Set
        End Property
        
        Public Property Custom5() As String
            Get
                Return Me.custom5Field
            End Get
            Set
                Me.custom5Field = value
            End Set
        End Property
        
        Public Property Custom6() As String
            Get
                Return Me.custom6Field
            End Get
            Set
                Me.custom6Field = value
            End Set
        End Property
        
        Public Property Custom7() As String
            Get
                Return Me.custom7Field
            End Get
            Set
                Me.custom7Field = value
            End Set
        End Property
        
        Public Property Custom8() As String
            Get
                Return Me.custom8Field
            End Get
            Set
                Me.custom8Field = value
            End Set
        End Property
        
        Public Property Custom9() As String
            Get
                Return Me.custom9Field
            End Get
            Set
                Me.custom9Field = value
            End Set
        End Property
        
        Public Property CustomDouble() As Double
            Get
                Return Me.customDoubleField
            End Get
            Set
                Me.customDoubleField = value
            End Set
        End Property
        
        Public Property CustomNumber() As Integer
            Get
                Return Me.customNumberField
            End Get
            Set
                Me.customNumberField = value
            End Set
        End Property
        
        Public Property WatchedValues() As String
            Get
                Return Me.watchedValuesField
            End Get
            Set
                Me.watchedValuesField = value
            End Set
        End Property
        
        Public Property RuntimeMinutes() As Integer
            Get
                Return Me.runtimeMinutesField
            End Get
            Set
                Me.runtimeMinutesField = value
            End Set
        End Property
        
        Public Property RuntimeHours() As Long
            Get
                Return Me.runtimeHoursField
            End Get
            Set
                Me.runtimeHoursField = value
            End Set
        End Property
        
        Public Property PowerOnMinutes() As Integer
            Get
                Return Me.powerOnMinutesField
            End Get
            Set
                Me.powerOnMinutesField = value
            End Set
        End Property
        
        Public Property PowerOnHours() As Long
            Get
                Return Me.powerOnHoursField
            End Get
            Set
                Me.powerOnHoursField = value
            End Set
        End Property
        
        Public Property Diagnostics() As String
            Get
                Return Me.diagnosticsField
            End Get
            Set
                Me.diagnosticsField = value
            End Set
        End Property
        
        Public Property OEE() As Double
            Get
                Return Me.oEEField
            End Get
            Set
                Me.oEEField = value
            End Set
        End Property
        
        Public Property OEE_Performance() As Double
            Get
                Return Me.oEE_PerformanceField
            End Get
            Set
                Me.oEE_PerformanceField = value
            End Set
        End Property
        
        Public Property OEE_Availability() As Double
            Get
                Return Me.oEE_AvailabilityField
            End Get
            Set
                Me.oEE_AvailabilityField = value
            End Set
        End Property
        
        Public Property OEE_Quality() As Double
            Get
                Return Me.oEE_QualityField
            End Get
            Set
                Me.oEE_QualityField = value
            End Set
        End Property
        
        Public Property UnknownPercent() As Double
            Get
                Return Me.unknownPercentField
            End Get
            Set
                Me.unknownPercentField = value
            End Set
        End Property
        
        Public Property PercentComplete() As Double
            Get
                Return Me.percentCompleteField
            End Get
            Set
                Me.percentCompleteField = value
            End Set
        End Property
        
        Public Property Available() As Boolean
            Get
                Return Me.availableField
            End Get
            Set
                Me.availableField = value
            End Set
        End Property
        
        Public Property UnavailableReason() As String
            Get
                Return Me.unavailableReasonField
            End Get
            Set
                Me.unavailableReasonField = value
            End Set
        End Property
        
        Public Property MapLeft() As Integer
            Get
                Return Me.mapLeftField
            End Get
            Set
                Me.mapLeftField = value
            End Set
        End Property
        
        Public Property MapTop() As Integer
            Get
                Return Me.mapTopField
            End Get
            Set
                Me.mapTopField = value
            End Set
        End Property
        
        Public Property MapWidth() As Integer
            Get
                Return Me.mapWidthField
            End Get
            Set
                Me.mapWidthField = value
            End Set
        End Property
        
        Public Property MapHeight() As Integer
            Get
                Return Me.mapHeightField
            End Get
            Set
                Me.mapHeightField = value
            End Set
        End Property
        
        Public Property MapPage() As Integer
            Get
                Return Me.mapPageField
            End Get
            Set
                Me.mapPageField = value
            End Set
        End Property
        
        Public Property MapRotation() As Integer
            Get
                Return Me.mapRotationField
            End Get
            Set
                Me.mapRotationField = value
            End Set
        End Property
        
        Public Property MachinePermPartCount() As Integer
            Get
                Return Me.machinePermPartCountField
            End Get
            Set
                Me.machinePermPartCountField = value
            End Set
        End Property
        
        Public Property MachineResettablePartCount() As Integer
            Get
                Return Me.machineResettablePartCountField
            End Get
            Set
                Me.machineResettablePartCountField = value
            End Set
        End Property
        
        Public Property MaxObservedLoad() As Integer
            Get
                Return Me.maxObservedLoadField
            End Get
            Set
                Me.maxObservedLoadField = value
            End Set
        End Property
        
        Public Property Serial() As Long
            Get
                Return Me.serialField
            End Get
            Set
                Me.serialField = value
            End Set
        End Property
        
        Public Property EmailSent() As Boolean
            Get
                Return Me.emailSentField
            End Get
            Set
                Me.emailSentField = value
            End Set
        End Property
        
        Public Property BatchQty() As Integer
            Get
                Return Me.batchQtyField
            End Get
            Set
                Me.batchQtyField = value
            End Set
        End Property
        
        Public Property ProjectedRuntime() As Long
            Get
                Return Me.projectedRuntimeField
            End Get
            Set
                Me.projectedRuntimeField = value
            End Set
        End Property
        
        Public Property Message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
            End Set
        End Property
        
        Public Property CycleStarted() As Date
            Get
                Return Me.cycleStartedField
            End Get
            Set
                Me.cycleStartedField = value
            End Set
        End Property
        
        Public Property StatusCategoryChanged() As Date
            Get
                Return Me.statusCategoryChangedField
            End Get
            Set
                Me.statusCategoryChangedField = value
            End Set
        End Property
        
        Public Property ViewGroup() As String
            Get
                Return Me.viewGroupField
            End Get
            Set
                Me.viewGroupField = value
            End Set
        End Property
        
        Public Property MainProgName() As String
            Get
                Return Me.mainProgNameField
            End Get
            Set
                Me.mainProgNameField = value
            End Set
        End Property
        
        Public Property MainProgComment() As String
            Get
                Return Me.mainProgCommentField
            End Get
            Set
                Me.mainProgCommentField = value
            End Set
        End Property
        
        Public Property MainProgSequence() As Integer
            Get
                Return Me.mainProgSequenceField
            End Get
            Set
                Me.mainProgSequenceField = value
            End Set
        End Property
        
        Public Property SubProgName() As String
            Get
                Return Me.subProgNameField
            End Get
            Set
                Me.subProgNameField = value
            End Set
        End Property
        
        Public Property SubProgComment() As String
            Get
                Return Me.subProgCommentField
            End Get
            Set
                Me.subProgCommentField = value
            End Set
        End Property
        
        Public Property SubProgSequence() As Integer
            Get
                Return Me.subProgSequenceField
            End Get
            Set
                Me.subProgSequenceField = value
            End Set
        End Property
        
        Public Property CycleRunSecs() As Long
            Get
                Return Me.cycleRunSecsField
            End Get
            Set
                Me.cycleRunSecsField = value
            End Set
        End Property
        
        Public Property ServerTime() As Date
            Get
                Return Me.serverTimeField
            End Get
            Set
                Me.serverTimeField = value
            End Set
        End Property
        
        Public Property IdleReasonStarted() As Date
            Get
                Return Me.idleReasonStartedField
            End Get
            Set
                Me.idleReasonStartedField = value
            End Set
        End Property
        
        Public Property Department() As String
            Get
                Return Me.departmentField
            End Get
            Set
                Me.departmentField = value
            End Set
        End Property
        
        Public Property Site() As String
            Get
                Return Me.siteField
            End Get
            Set
                Me.siteField = value
            End Set
        End Property
        
        Public Property HVCycles() As Integer
            Get
                Return Me.hVCyclesField
            End Get
            Set
                Me.hVCyclesField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Declares no members, so an instance serializes as an empty element. Any child elements in a
    ''' response are passed over without being stored.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class LinkStruct
        
    End Class
    
    ''' <summary>
    ''' One tool inside a tool-life group. Number, Life and Count are Integer and default to 0 when
    ''' absent, so a 0 cannot be told apart from a missing element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class ToolLifeResultPart
        
        ''' <summary>
        ''' Number is Integer while ToolOffsetListItem.Tool is a String. Matching the two needs a
        ''' conversion, such as CStr(Number) or Integer.TryParse on Tool.
        ''' </summary>
        Private numberField As Integer
        
        ''' <summary>
        ''' Status and LifeType are enums, and XmlSerializer reads them by member name. A name that
        ''' is not a member makes the whole Deserialize call fail with InvalidOperationException,
        ''' not just this property.
        ''' </summary>
        Private statusField As ToolLifeStatusEnum
        
        Private lifeField As Integer
        
        Private countField As Integer
        
        Private lifeTypeField As ToolLifeTypeEnum
        
        Public Property Number() As Integer
            Get
                Return Me.numberField
            End Get
            Set
                Me.numberField = value
            End Set
        End Property
        
        Public Property Status() As ToolLifeStatusEnum
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Count / Life with the / operator gives a Double: 30 / 120 is 0.25. Life 0 gives
        ''' Infinity, or NaN when Count is also 0, while Count \ Life throws DivideByZeroException.
        ''' </summary>
        Public Property Life() As Integer
            Get
                Return Me.lifeField
            End Get
            Set
                Me.lifeField = value
            End Set
        End Property
        
        Public Property Count() As Integer
            Get
                Return Me.countField
            End Get
            Set
                Me.countField = value
            End Set
        End Property
        
        Public Property LifeType() As ToolLifeTypeEnum
            Get
                Return Me.lifeTypeField
            End Get
            Set
                ' The setter stores any ToolLifeTypeEnum number, including one with no member
                ' name. XmlSerializer cannot write such a value, so Serialize then throws.
                Me.lifeTypeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One tool-life group with its tools. GroupStatus is an enum read by member name, and an
    ''' unknown name fails the whole response in the same way as in ToolLifeResultPart.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class ToolLifeDataStruct
        
        ''' <summary>
        ''' GroupName is text. Nothing here checks that it is unique among the groups in one
        ''' response.
        ''' </summary>
        Private groupNameField As String
        
        Private groupStatusField As GroupLifeStatusEnum
        
        ''' <summary>
        ''' Path is Integer here but Short in VariableListItem. Copying it there compiles under
        ''' Option Strict Off and throws OverflowException above 32,767.
        ''' </summary>
        Private pathField As Integer
        
        ''' <summary>
        ''' RefreshTime belongs to the group, so every tool in Tools shares this one time;
        ''' ToolLifeResultPart has no Date of its own.
        ''' </summary>
        Private refreshTimeField As Date
        
        ''' <summary>
        ''' A new ToolLifeDataStruct starts with this array as Nothing, not empty, until the
        ''' serializer or a caller sets it.
        ''' </summary>
        Private toolsField() As ToolLifeResultPart
        
        Public Property GroupName() As String
            Get
                Return Me.groupNameField
            End Get
            Set
                Me.groupNameField = value
            End Set
        End Property
        
        Public Property GroupStatus() As GroupLifeStatusEnum
            Get
                Return Me.groupStatusField
            End Get
            Set
                Me.groupStatusField = value
            End Set
        End Property
        
        Public Property Path() As Integer
            Get
                Return Me.pathField
            End Get
            Set
                Me.pathField = value
            End Set
        End Property
        
        Public Property RefreshTime() As Date
            Get
                Return Me.refreshTimeField
            End Get
            Set
                Me.refreshTimeField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Tools is written as a Tools wrapper element holding one ToolLifeResultPart element per
        ''' entry. With IsNullable false, a Nothing entry is left out rather than written as a nil
        ''' element. On read, Tools stays Nothing when the wrapper is absent and becomes an empty
        ''' array when the wrapper has no items. For Each over Nothing throws
        ''' NullReferenceException, so test for Nothing first.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)>  _
        Public Property Tools() As ToolLifeResultPart()
            Get
                ' The getter returns the stored array itself. Changing an element through the
                ' returned reference changes what this object holds.
                Return Me.toolsField
            End Get
            Set
                ' The setter stores the reference it is given without copying. Later changes to
                ' the caller's array show up here as well.
                Me.toolsField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One entry of a machine timeline. Property names are lowercase, and XML element names are
    ''' case-sensitive, so each name must match the service's element exactly. VB lets callers write
    ''' .Moment, which still compiles, but changing the case in this declaration changes the element
    ''' name. That element would then no longer bind and the property would stay at its default.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class TimelineRecord
        
        ''' <summary>
        ''' There is one moment per record. Nothing here sorts records by moment or checks them
        ''' against each other.
        ''' </summary>
        Private momentField As Date
        
        ''' <summary>
        ''' cyclefinish - cyclestart gives the cycle span: 10:00:00 to 10:12:30 is 00:12:30, or 750
        ''' seconds. If cyclefinish is absent and stays MinValue, the span is a huge negative value.
        ''' </summary>
        Private cyclestartField As Date
        
        Private cyclefinishField As Date
        
        ''' <summary>
        ''' The lowercase name binds this to an element named status, so XML written for
        ''' MachineStatus, whose element is Status, does not fill it.
        ''' </summary>
        Private statusField As RTCncStatusCode
        
        Private idlereasonField As String
        
        ''' <summary>
        ''' mode here and MachineMode in MachineStatus bind to different element names. Each is
        ''' plain text, so no mode value fails deserialization.
        ''' </summary>
        Private modeField As String
        
        Private jobField As String
        
        ''' <summary>
        ''' feed, rapid and spindle are Double, unlike the Decimal overrides in MachineStatus.
        ''' </summary>
        Private feedField As Double
        
        ''' <summary>
        ''' rapid and spindle are Double like feed, so the XML values INF and NaN are accepted and
        ''' stored without error.
        ''' </summary>
        Private rapidField As Double
        
        Private spindleField As Double
        
        ''' <summary>
        ''' operatorname and partid are Nothing when their elements are absent.
        ''' </summary>
        Private operatornameField As String
        
        Private partidField As String
        
        ''' <summary>
        ''' slicestart/slicefinish and statusstart/statusfinish are separate Date pairs. Nothing
        ''' here keeps start before finish or one pair inside the other.
        ''' </summary>
        Private slicestartField As Date
        
        Private slicefinishField As Date
        
        Private statusstartField As Date
        
        Private statusfinishField As Date
        
        Public Property moment() As Date
            Get
                Return Me.momentField
            End Get
            Set
                Me.momentField = value
            End Set
        End Property
        
        Public Property cyclestart() As Date
            Get
                Return Me.cyclestartField
            End Get
            Set
                Me.cyclestartField = value
            End Set
        End Property
        
        Public Property cyclefinish() As Date
            Get
                Return Me.cyclefinishField
            End Get
            Set
                Me.cyclefinishField = value
            End Set
        End Property
        
        Public Property status() As RTCncStatusCode
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        Public Property idlereason() As String
            Get
                Return Me.idlereasonField
            End Get
            Set
                Me.idlereasonField = value
            End Set
        End Property
        
        Public Property mode() As String
            Get
                Return Me.modeField
            End Get
            Set
                Me.modeField = value
            End Set
        End Property
        
        Public Property job() As String
            Get
                Return Me.jobField
            End Get
            Set
                Me.jobField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Double arithmetic is binary: 0.1 + 0.2 gives 0.30000000000000004. Compare feed values
        ''' against a tolerance rather than with =.
        ''' </summary>
        Public Property feed() As Double
            Get
                Return Me.feedField
            End Get
            Set
                Me.feedField = value
            End Set
        End Property
        
        Public Property rapid() As Double
            Get
                Return Me.rapidField
            End Get
            Set
                Me.rapidField = value
            End Set
        End Property
        
        Public Property spindle() As Double
            Get
                Return Me.spindleField
            End Get
            Set
                Me.spindleField = value
            End Set
        End Property
        
        Public Property operatorname() As String
            Get
                Return Me.operatornameField
            End Get
            Set
                Me.operatornameField = value
            End Set
        End Property
        
        Public Property partid() As String
            Get
                Return Me.partidField
            End Get
            Set
                Me.partidField = value
            End Set
        End Property
        
        Public Property slicestart() As Date
            Get
                Return Me.slicestartField
            End Get
            Set
                Me.slicestartField = value
            End Set
        End Property
        
        Public Property slicefinish() As Date
            Get
                Return Me.slicefinishField
            End Get
            Set
                Me.slicefinishField = value
            End Set
        End Property
        
        Public Property statusstart() As Date
            Get
                Return Me.statusstartField
            End Get
            Set
                Me.statusstartField = value
            End Set
        End Property
        
        Public Property statusfinish() As Date
            Get
                Return Me.statusfinishField
            End Get
            Set
                Me.statusfinishField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One part-rejection record. Unlike MachineStatus, PartCount is an Integer here. StartDate and
    ''' FinishDate stay Date.MinValue when absent from the response.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class PartRejectionEntry
        
        ''' <summary>
        ''' CNC is text. Nothing in this class links it to a MachineStatus.Name value.
        ''' </summary>
        Private cNCField As String
        
        Private partIDField As String
        
        ''' <summary>
        ''' CDID is Long. Assigning it to an Integer compiles under Option Strict Off but throws
        ''' OverflowException above 2,147,483,647.
        ''' </summary>
        Private cDIDField As Long
        
        Private partCountField As Integer
        
        ''' <summary>
        ''' RejectedCount / PartCount with / gives a Double fraction: 3 / 120 is 0.025. PartCount 0
        ''' yields Infinity, or NaN when both counts are 0.
        ''' </summary>
        Private rejectedCountField As Integer
        
        ''' <summary>
        ''' RejectedReason is free text and is Nothing when absent.
        ''' </summary>
        Private rejectedReasonField As String
        
        ''' <summary>
        ''' Nothing requires StartDate to come before FinishDate. A reversed pair subtracts to a
        ''' negative TimeSpan.
        ''' </summary>
        Private startDateField As Date
        
        Private finishDateField As Date
        
        Public Property CNC() As String
            Get
                Return Me.cNCField
            End Get
            Set
                Me.cNCField = value
            End Set
        End Property
        
        Public Property PartID() As String
            Get
                Return Me.partIDField
            End Get
            Set
                Me.partIDField = value
            End Set
        End Property
        
        Public Property CDID() As Long
            Get
                Return Me.cDIDField
            End Get
            Set
                Me.cDIDField = value
            End Set
        End Property
        
        Public Property PartCount() As Integer
            Get
                Return Me.partCountField
            End Get
            Set
                Me.partCountField = value
            End Set
        End Property
        
        Public Property RejectedCount() As Integer
            Get
                Return Me.rejectedCountField
            End Get
            Set
                Me.rejectedCountField = value
            End Set
        End Property
        
        Public Property RejectedReason() As String
            Get
                Return Me.rejectedReasonField
            End Get
            Set
                Me.rejectedReasonField = value
            End Set
        End Property
        
        Public Property StartDate() As Date
            Get
                Return Me.startDateField
            End Get
            Set
                Me.startDateField = value
            End Set
        End Property
        
        Public Property FinishDate() As Date
            Get
                Return Me.finishDateField
            End Get
            Set
                Me.finishDateField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One parameter read from a machine. Value is plain text, and any numeric meaning is left to
    ''' the caller.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class ParameterListItem
        
        ''' <summary>
        ''' Address is text, so number-like addresses sort as strings: with an ordinal sort, "10"
        ''' comes before "9".
        ''' </summary>
        Private addressField As String
        
        ''' <summary>
        ''' Value is text. Double.TryParse with CultureInfo.InvariantCulture avoids reading "1.5" as
        ''' 15 under a culture that uses the period as a group separator.
        ''' </summary>
        Private valueField As String
        
        ''' <summary>
        ''' Path defaults to 0 when absent, so an absent Path cannot be told apart from a sent 0.
        ''' </summary>
        Private pathField As Integer
        
        Public Property Address() As String
            Get
                Return Me.addressField
            End Get
            Set
                Me.addressField = value
            End Set
        End Property
        
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
        
        Public Property Path() As Integer
            Get
                Return Me.pathField
            End Get
            Set
                Me.pathField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries the Address, Value and Path of SettingListItem plus CncName, ValueUpdated,
    ''' WatchAction and Description. It is a separate class, not a subclass, so neither type can be
    ''' used where the other is expected.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class SettingListItem2
        
        ''' <summary>
        ''' Among the ListItem classes here, only SettingListItem2 and PmcBitListItem carry CncName.
        ''' Items of the other types hold no machine name of their own.
        ''' </summary>
        Private cncNameField As String
        
        Private addressField As String
        
        Private valueField As String
        
        ''' <summary>
        ''' Value and ValueUpdated have separate setters, so changing Value in code leaves
        ''' ValueUpdated as it was. ValueUpdated is MinValue when absent.
        ''' </summary>
        Private valueUpdatedField As Date
        
        ''' <summary>
        ''' The field accepts any EventActions number in code. A number with no matching member name
        ''' cannot be written by XmlSerializer, so Serialize throws InvalidOperationException.
        ''' </summary>
        Private watchActionField As EventActions
        
        ''' <summary>
        ''' Description is free text and is Nothing when absent.
        ''' </summary>
        Private descriptionField As String
        
        ''' <summary>
        ''' Path is Integer, like ParameterListItem.Path, and reads as 0 when absent.
        ''' </summary>
        Private pathField As Integer
        
        Public Property CncName() As String
            Get
                Return Me.cncNameField
            End Get
            Set
                Me.cncNameField = value
            End Set
        End Property
        
        Public Property Address() As String
            Get
                Return Me.addressField
            End Get
            Set
                Me.addressField = value
            End Set
        End Property
        
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
        
        Public Property ValueUpdated() As Date
            Get
                Return Me.valueUpdatedField
            End Get
            Set
                Me.valueUpdatedField = value
            End Set
        End Property
        
        Public Property WatchAction() As EventActions
            Get
                Return Me.watchActionField
            End Get
            Set
                Me.watchActionField = value
            End Set
        End Property
        
        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        Public Property Path() As Integer
            Get
                Return Me.pathField
            End Get
            Set
                Me.pathField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Same members as ParameterListItem, but a distinct type; an instance of one cannot be passed
    ''' where the other is expected.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class SettingListItem
        
        ''' <summary>
        ''' Turning a SettingListItem into a SettingListItem2 means copying Address, Value and Path
        ''' one by one. CncName, ValueUpdated, WatchAction and Description then keep their defaults.
        ''' </summary>
        Private addressField As String
        
        Private valueField As String
        
        Private pathField As Integer
        
        Public Property Address() As String
            Get
                Return Me.addressField
            End Get
            Set
                Me.addressField = value
            End Set
        End Property
        
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
        
        Public Property Path() As Integer
            Get
                Return Me.pathField
            End Get
            Set
                Me.pathField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One tool offset. Tool is a String, not a number. Updated stays Date.MinValue when absent
    ''' from the response.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class ToolOffsetListItem
        
        ''' <summary>
        ''' Type is text stored exactly as sent. Case or spacing differences are not normalized, so
        ''' exact matching is left to the caller.
        ''' </summary>
        Private typeField As String
        
        Private toolField As String
        
        ''' <summary>
        ''' Value is Double here but String in ParameterListItem and SettingListItem. Offsets
        ''' therefore arrive already parsed by XmlConvert, independent of the local culture.
        ''' </summary>
        Private valueField As Double
        
        Private updatedField As Date
        
        ''' <summary>
        ''' Path reads as 0 when absent, the same as in the other list items.
        ''' </summary>
        Private pathField As Integer
        
        Public Property Type() As String
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        Public Property Tool() As String
            Get
                Return Me.toolField
            End Get
            Set
                Me.toolField = value
            End Set
        End Property
        
        Public Property Value() As Double
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
        
        Public Property Updated() As Date
            Get
                Return Me.updatedField
            End Get
            Set
                Me.updatedField = value
            End Set
        End Property
        
        Public Property Path() As Integer
            Get
                Return Me.pathField
            End Get
            Set
                Me.pathField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Same shape as ToolOffsetListItem, with Axis in place of Tool. The two are separate types and
    ''' cannot be used for each other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class WorkpieceOffsetListItem
        
        Private typeField As String
        
        ''' <summary>
        ''' Axis is text here but Short in VariableListItem. Moving a value between them needs a
        ''' parse, which fails on text such as X.
        ''' </summary>
        Private axisField As String
        
        ''' <summary>
        ''' Value is a Double offset. Summing or comparing offsets carries binary rounding, so allow
        ''' a tolerance rather than testing with =.
        ''' </summary>
        Private valueField As Double
        
        Private updatedField As Date
        
        Private pathField As Integer
        
        Public Property Type() As String
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        
        Public Property Axis() As String
            Get
                Return Me.axisField
            End Get
            Set
                Me.axisField = value
            End Set
        End Property
        
        Public Property Value() As Double
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
        
        Public Property Updated() As Date
            Get
                Return Me.updatedField
            End Get
            Set
                Me.updatedField = value
            End Set
        End Property
        
        Public Property Path() As Integer
            Get
                Return Me.pathField
            End Get
            Set
                Me.pathField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One watched variable. Address is an Integer here, while ParameterListItem, SettingListItem,
    ''' SettingListItem2 and PmcBitListItem carry Address as a String. Code that handles several of
    ''' these lists cannot share one address type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class VariableListItem
        
        ''' <summary>
        ''' Instance is Integer, and PmcBitListItem carries the same Integer Instance. An absent
        ''' element reads as 0.
        ''' </summary>
        Private instanceField As Integer
        
        ''' <summary>
        ''' The Integer Address is parsed strictly: text such as 100 reads as 100, but 100.0 fails
        ''' the whole response.
        ''' </summary>
        Private addressField As Integer
        
        ''' <summary>
        ''' Value is Double and accepts INF and NaN from XML, so range checks against WatchMin and
        ''' WatchMax are false for NaN.
        ''' </summary>
        Private valueField As Double
        
        Private valueUpdatedField As Date
        
        Private descriptionField As String
        
        ''' <summary>
        ''' WatchType and WatchAction are enums read by member name. A name that is not a member
        ''' fails the whole response.
        ''' </summary>
        Private watchTypeField As VariableWatchType
        
        Private watchActionField As EventActions
        
        ''' <summary>
        ''' WatchMin and WatchMax are stored independently, and nothing requires WatchMin &lt;=
        ''' WatchMax. A test like Value &gt;= WatchMin AndAlso Value &lt;= WatchMax is never true
        ''' when they are reversed, for example Min 10 and Max 5.
        ''' </summary>
        Private watchMinField As Double
        
        Private watchMaxField As Double
        
        ''' <summary>
        ''' ConditionMet and ActionPerformed stay False when absent from the response.
        ''' </summary>
        Private conditionMetField As Boolean
        
        Private actionPerformedField As Boolean
        
        ''' <summary>
        ''' ThresholdMinutes converts with TimeSpan.FromMinutes: 90 gives 01:30:00. An absent
        ''' element gives 0, which cannot be told apart from a sent 0.
        ''' </summary>
        Private thresholdMinutesField As Integer
        
        ''' <summary>
        ''' Path and Axis are Short here, while Path is Integer in the other list items. A value
        ''' outside -32,768 to 32,767 cannot be stored and makes deserialization fail.
        ''' </summary>
        Private pathField As Short
        
        ''' <summary>
        ''' Assigning an Integer to Axis or Path in code compiles under Option Strict Off and throws
        ''' OverflowException at run time for a value such as 40,000.
        ''' </summary>
        Private axisField As Short
        
        ''' <summary>
        ''' VarType keeps the zero value of VariableTypes when its element is absent.
        ''' </summary>
        Private varTypeField As VariableTypes
        
        Public Property Instance() As Integer
            Get
                Return Me.instanceField
            End Get
            Set
                Me.instanceField = value
            End Set
        End Property
        
        Public Property Address() As Integer
            Get
                Return Me.addressField
            End Get
            Set
                Me.addressField = value
            End Set
        End Property
        
        Public Property Value() As Double
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
            End Set
        End Property
        
        Public Property ValueUpdated() As Date
            Get
                Return Me.valueUpdatedField
            End Get
            Set
                Me.valueUpdatedField = value
            End Set
        End Property
        
        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        Public Property WatchType() As VariableWatchType
            Get
                Return Me.watchTypeField
            End Get
            Set
                Me.watchTypeField = value
            End Set
        End Property
        
        Public Property WatchAction() As EventActions
            Get
                Return Me.watchActionField
            End Get
            Set
                Me.watchActionField = value
            End Set
        End Property
        
        Public Property WatchMin() As Double
            Get
                Return Me.watchMinField
            End Get
            Set
                Me.watchMinField = value
            End Set
        End Property
        
        Public Property WatchMax() As Double
            Get
                Return Me.watchMaxField
            End Get
            Set
                Me.watchMaxField = value
            End Set
        End Property
        
        Public Property ConditionMet() As Boolean
            Get
                Return Me.conditionMetField
            End Get
            Set
                Me.conditionMetField = value
            End Set
        End Property
        
        Public Property ActionPerformed() As Boolean
            Get
                Return Me.actionPerformedField
            End Get
            Set
                Me.actionPerformedField = value
            End Set
        End Property
        
        Public Property ThresholdMinutes() As Integer
            Get
                Return Me.thresholdMinutesField
            End Get
            Set
                Me.thresholdMinutesField = value
            End Set
        End Property
        
        Public Property Path() As Short
            Get
                Return Me.pathField
            End Get
            Set
                Me.pathField = value
            End Set
        End Property
        
        Public Property Axis() As Short
            Get
                Return Me.axisField
            End Get
            Set
                Me.axisField = value
            End Set
        End Property
        
        Public Property VarType() As VariableTypes
            Get
                Return Me.varTypeField
            End Get
            Set
                Me.varTypeField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One watched PMC bit. Address is text, not a number. WatchType and WatchAction are enums read
    ''' by member name, with the same failure on unknown names as in VariableListItem.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public Class PmcBitListItem
        
        Private cncNameField As String
        
        ''' <summary>
        ''' Address is text, so bit-style forms with letters or dots are stored as sent. Any parsing
        ''' is left to the caller.
        ''' </summary>
        Private addressField As String
        
        ''' <summary>
        ''' BitOn reads False both for a bit sent as false and for a missing element.
        ''' </summary>
        Private bitOnField As Boolean
        
        Private descriptionField As String
        
        Private bitOnUpdatedField As Date
        
        ''' <summary>
        ''' PmcBitWatchType is a different enum from VariableWatchType. Under Option Strict Off,
        ''' assigning one to the other compiles and converts by number, not by member name.
        ''' </summary>
        Private watchTypeField As PmcBitWatchType
        
        Private watchActionField As EventActions
        
        Private conditionMetField As Boolean
        
        Private actionPerformedField As Boolean
        
        ''' <summary>
        ''' ThresholdMinutes is Integer as in VariableListItem and reads 0 when absent.
        ''' </summary>
        Private thresholdMinutesField As Integer
        
        ''' <summary>
        ''' Instance reads as 0 when absent, the same as VariableListItem.Instance.
        ''' </summary>
        Private instanceField As Integer
        
        Public Property CncName() As String
            Get
                Return Me.cncNameField
            End Get
            Set
                Me.cncNameField = value
            End Set
        End Property
        
        Public Property Address() As String
            Get
                Return Me.addressField
            End Get
            Set
                Me.addressField = value
            End Set
        End Property
        
        Public Property BitOn() As Boolean
            Get
                Return Me.bitOnField
            End Get
            Set
                Me.bitOnField = value
            End Set
        End Property
        
        Public Property Description() As String
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
            End Set
        End Property
        
        Public Property BitOnUpdated() As Date
            Get
                Return Me.bitOnUpdatedField
            End Get
            Set
                Me.bitOnUpdatedField = value
            End Set
        End Property
        
        Public Property WatchType() As PmcBitWatchType
            Get
                Return Me.watchTypeField
            End Get
            Set
                Me.watchTypeField = value
            End Set
        End Property
        
        Public Property WatchAction() As EventActions
            Get
                Return Me.watchActionField
            End Get
            Set
                Me.watchActionField = value
            End Set
        End Property
        
        Public Property ConditionMet() As Boolean
            Get
                Return Me.conditionMetField
            End Get
            Set
                Me.conditionMetField = value
            End Set
        End Property
        
        Public Property ActionPerformed() As Boolean
            Get
                Return Me.actionPerformedField
            End Get
            Set
                Me.actionPerformedField = value
            End Set
        End Property
        
        Public Property ThresholdMinutes() As Integer
            Get
                Return Me.thresholdMinutesField
            End Get
            Set
                Me.thresholdMinutesField = value
            End Set
        End Property
        
        Public Property Instance() As Integer
            Get
                Return Me.instanceField
            End Get
            Set
                Me.instanceField = value
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for the completed event of the asynchronous GetRuntimeHours call. The result is
    ''' Integer, while MachineStatus.RuntimeHours is Long.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetRuntimeHoursCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw return values of the call; only index 0 is read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly builds these arguments. The results array is
        ''' stored as passed, not copied.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps exception, cancelled and userState. userState is the object
            ' passed when the call was started, which lets one handler tell apart several calls in
            ' flight at once.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Each read repeats the check and the conversion, and nothing is cached. After a failure,
        ''' every read of Result throws again.
        ''' </summary>
        Public ReadOnly Property Result() As Integer
            Get
                ' Throws before any result is read. If the call failed, it throws
                ' TargetInvocationException with Error as the inner exception. If the call was
                ' cancelled, it throws InvalidOperationException. Check Error and Cancelled in the
                ' handler first, so results(0) is only read after a call that completed normally.
                Me.RaiseExceptionIfNecessary
                ' results(0) holds the single return value. Option Strict is Off, so CType does a
                ' runtime conversion: a boxed Long or Double is converted, not rejected. A value
                ' above 2,147,483,647 or below -2,147,483,648 throws OverflowException here.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for the completed event of the asynchronous GetSequence call. The result is Long.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSequenceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Like the other completed-event arguments, this array holds the raw return values, and
        ''' Result reads only results(0).
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Nothing is accepted for results. Result then throws NullReferenceException, but only
        ''' when read after a normal completion.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Long
            Get
                Me.RaiseExceptionIfNecessary
                ' Read through the same Error and Cancelled check as the other results. A boxed
                ' Integer or Long converts to Long without loss.
                Return CType(Me.results(0),Long)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for the completed event of the asynchronous GetSpindleOverride call. The result is
    ''' Double.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetSpindleOverrideCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' An exception passed here is what Error returns. Result then throws instead of reading
        ''' results.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' An Integer or Long boxed in results(0) converts too, but Long values above
        ''' 9,007,199,254,740,992 lose precision as Double.
        ''' </summary>
        Public ReadOnly Property Result() As Double
            Get
                Me.RaiseExceptionIfNecessary
                ' The result is Double, while MachineStatus.SpindleOverride is Decimal. CDec on a
                ' Double rounds to 15 significant digits, so CDec(1.1) gives exactly 1.1 rather
                ' than the binary value 1.10000000000000008882.
                Return CType(Me.results(0),Double)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Arguments for the completed event of the asynchronous GetStatus call. The result is an
    ''' RTCncStatusCode.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' The stored results array is only read, never changed, by this class.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' [Enum].IsDefined(GetType(RTCncStatusCode), e.Result) tells a handler whether the
        ''' returned code is a named member before it branches on it.
        ''' </summary>
        Public ReadOnly Property Result() As RTCncStatusCode
            Get
                Me.RaiseExceptionIfNecessary
                ' CType to an enum never checks that the number is a defined RTCncStatusCode
                ' member. An undefined code passes through and shows as a bare number when
                ' printed.
                Return CType(Me.results(0),RTCncStatusCode)
            End Get
        End Property
    End Class
End Namespace
