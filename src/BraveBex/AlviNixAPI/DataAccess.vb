' Declares the per-instance state of a SOAP client class built on SoapHttpClientProtocol, the base
' type that turns calls into SOAP messages sent over HTTP to the instance's Url. The
' DataAccessSoap binding attribute ties the class to one service binding, and its namespace has to
' match the service's for messages to be accepted. For each operation name the class keeps a
' private SendOrPostCallback field and a public Completed event, and both lists follow the same
' order. With Option Strict Off, implicit narrowing compiles: assigning 2.5 to an Integer yields 2
' under banker's rounding, and out-of-range values throw OverflowException only at run time.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace AlviNixAPI
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="DataAccessSoap", [Namespace]:="http://tempuri.org/")>  _
    Partial Public Class DataAccess
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' A field with no initializer is Nothing until assigned, and invoking a Nothing delegate
        ''' throws NullReferenceException, so it must be set before anything posts to it.
        ''' SendOrPostCallback takes one Object state argument, which the target has to cast back to
        ''' its real type.
        ''' </summary>
        Private SetResettablePartCountOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Private members are visible to every Partial declaration of DataAccess but not to
        ''' subclasses or callers, so outside code that wants to know when SetPermPartCount finishes
        ''' subscribes to SetPermPartCountCompleted instead.
        ''' </summary>
        Private SetPermPartCountOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetSpindleLoadOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' These are instance fields, so two DataAccess objects pointed at different Url values
        ''' each keep their own callbacks and their own event subscribers, with nothing shared
        ''' between them.
        ''' </summary>
        Private GetRuntimeHoursOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetRuntimeHoursOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Because Option Strict is Off, a method wired to this callback can use its Object
        ''' argument as a specific type without CType; if the state is some other type, the mistake
        ''' shows up only at run time as InvalidCastException.
        ''' </summary>
        Private GetSequenceOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetSequenceOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSpindleOverrideOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetSpindleOverrideOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' GetStatus, GetStatusLastChanged, GetAllStatuses, GetFilteredStatuses and GetSingleStatus
        ''' each have a separate field and event, so a handler attached to one status event is not
        ''' called for the others.
        ''' </summary>
        Private GetStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The fields are not ReadOnly, so they can be assigned on first use instead of in a
        ''' constructor; a later assignment simply replaces the earlier delegate.
        ''' </summary>
        Private GetStatusLastChangedOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetToolOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetToolOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetUnavailableReasonOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetUnavailableReasonOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetWatchedValuesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetWatchedValuesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Every field name is the operation name plus OperationCompleted, the event name is the
        ''' operation name plus Completed, and the handler type adds CompletedEventHandler; for
        ''' example VerifyCncExists gives VerifyCncExistsOperationCompleted,
        ''' VerifyCncExistsCompleted and VerifyCncExistsCompletedEventHandler, so a search on the
        ''' operation name finds all three.
        ''' </summary>
        Private VerifyCncExistsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' SetAlarms, GetAlarms and AlarmSweep form one group, and AlarmSweep breaks the Get/Set
        ''' naming, as do PmcBitSweep and VariableSweep below, so a search on a Get or Set prefix
        ''' misses the sweep entries.
        ''' </summary>
        Private SetAlarmsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAlarmsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AlarmSweepOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' GetPmcBits and GetPmcBit differ by a single letter, as do the Set pair and the
        ''' Variables/Variable entries further on; each is its own field and event, so wiring code
        ''' has to pick the plural or singular name deliberately.
        ''' </summary>
        Private GetPmcBitsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetPmcBitsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetPmcBitOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetPmcBitOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PmcBitSweepOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetVariablesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetVariablesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetVariableOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetVariableOperationCompleted As System.Threading.SendOrPostCallback
        
        Private VariableSweepOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetWorkpieceOffsetsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetWorkpieceOffsetsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetToolOffsetsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetToolOffsetsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' SettingGetlastvalue keeps its mixed casing. VB identifiers are case-insensitive, so
        ''' SettingGetLastValue in other VB code binds to the same member, but reflection and any
        ''' string-based lookup see the exact spelling declared here.
        ''' </summary>
        Private SetSettingsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SettingGetlastvalueOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSettingWatchlistOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetParametersOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SerialNumberManualIncrementOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSerialNumberOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CycleBreakOperationCompleted As System.Threading.SendOrPostCallback
        
        Private IdleBreakOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UpdateIncompletesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PartRejectionGetLastCycleOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PartRejectionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PartRejectionBatchOperationCompleted As System.Threading.SendOrPostCallback
        
        Private PartRejectionBatchByJobOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EmailAddByProfileOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EmailAddManualOperationCompleted As System.Threading.SendOrPostCallback
        
        Private EmailCancelAllOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Field order has no effect on behavior, so GetToolLifeData and SetToolLifeData sitting
        ''' between GetTimelineDay and the GetTimelinePeriod entries changes nothing, and a new
        ''' field could go anywhere in the list.
        ''' </summary>
        Private GetTimelineDayOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetToolLifeDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetToolLifeDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetTimelinePeriodOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetTimelinePeriodSecsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private OeeCalcOperationCompleted As System.Threading.SendOrPostCallback
        
        Private OeeCalc1MachOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RegisterSupportedPartEndSignalOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RegisterManualPartEndSignalOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCncOperatorLoginTimeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ConnectedOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCustomDoubleOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetCustomDoubleOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCustomNumberOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetCustomNumberOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Custom text slots 1 and 2 interleave their Get and Set fields, while slots 3 to 9 list
        ''' every getter first and then every setter; the setter for slot 3 therefore sits seven
        ''' entries below its getter.
        ''' </summary>
        Private GetCustomText1OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetCustomText1OperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCustomText2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetCustomText2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCustomText3OperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCustomText4OperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCustomText5OperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCustomText6OperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCustomText7OperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCustomText8OperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCustomText9OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetCustomText3OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetCustomText4OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetCustomText5OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetCustomText6OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetCustomText7OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetCustomText8OperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetCustomText9OperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCycleStartedOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetDiagsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetDiagsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetFeedrateOverrideOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetFeedrateOverrideOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetFinalSegmentOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetFinalSegmentOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetIdleReasonOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetIdleReasonOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetJobOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetJobOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetLastUpdatedOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetLinkOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetLinkOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMessageOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetMessageOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetModeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetModeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetOperationModeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetOperationModeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetModeStartTimeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RenameOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetPartCountOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetPermPartCountOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The resettable count names do not match: the getter is GetResettableCount, but the
        ''' setter near the top of the list is SetResettablePartCount, so a search for one spelling
        ''' misses the other.
        ''' </summary>
        Private GetResettableCountOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSpindleLoadOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetPartCountOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetPartIdOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetPartIdOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetPartsPerCycleOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetPartsPerCycleOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetPercentCompleteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetPercentCompleteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetPowerOnHoursOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetPowerOnHoursOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetProjectedRuntimeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetProjectedRuntimeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetProbeValueOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetRapidOverrideOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetRapidOverrideOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' GetServerTime and ServerTime are two distinct operation names, each with its own field
        ''' and event, so a handler written for one is not called when the other completes.
        ''' </summary>
        Private GetServerTimeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RTGetCurrentShiftOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ServerTimeOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAllStatusesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetOkumaThiNCNameOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetFilteredStatusesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetSingleStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCustom1ValuesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCustom2ValuesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCustom3ValuesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private IsShiftConfiguredOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMachineCountOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetShiftStartOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetCurrentShiftProfileOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMachineGroupsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ValidateLicenseOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMachinesInGroupOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMachineListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMapPageOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMapLeftOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMapTopOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMapHeightOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetMapWidthOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The RT prefix is part of the operation names as they stand; RTGetCurrentShift and
        ''' GetShiftStart, for example, are separate entries with separate events.
        ''' </summary>
        Private RTGetPartIDListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RTGetFilteredPartIDListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RTGetFilteredPartIDListLimitedOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RTGetPermissableMachineModesOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RTGetPermissableIdleReasonsOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetAvailableOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' This is a plain Boolean with no initializer, so it starts False on each new instance and
        ''' stays False until some member of the class assigns it.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Declaring an event with an explicit delegate type makes VB add a hidden backing field,
        ''' here SetResettablePartCountCompletedEvent, that code inside the class can test against
        ''' Nothing; RaiseEvent does nothing when no handler is attached, so subscribing is optional
        ''' for callers.
        ''' </summary>
        Public Event SetResettablePartCountCompleted As SetResettablePartCountCompletedEventHandler
        
        ''' <summary>
        ''' Handlers attach either with AddHandler or through a WithEvents variable and a Handles
        ''' clause; Handles binds by event name at compile time, so renaming any event here breaks
        ''' every Handles clause that names it.
        ''' </summary>
        Public Event SetPermPartCountCompleted As SetPermPartCountCompletedEventHandler
        
        Public Event SetSpindleLoadCompleted As SetSpindleLoadCompletedEventHandler
        
        ''' <summary>
        ''' Adding the same handler twice makes it run twice for each raise, and RemoveHandler takes
        ''' away only one occurrence, so a form that subscribes again on every load should remove
        ''' its handler first.
        ''' </summary>
        Public Event GetRuntimeHoursCompleted As GetRuntimeHoursCompletedEventHandler
        
        Public Event SetRuntimeHoursCompleted As SetRuntimeHoursCompletedEventHandler
        
        Public Event GetSequenceCompleted As GetSequenceCompletedEventHandler
        
        Public Event SetSequenceCompleted As SetSequenceCompletedEventHandler
        
        Public Event GetSpindleOverrideCompleted As GetSpindleOverrideCompletedEventHandler
        
        Public Event SetSpindleOverrideCompleted As SetSpindleOverrideCompletedEventHandler
        
        ''' <summary>
        ''' Attached handlers run one after another in the order they were added; an exception
        ''' thrown by one skips the remaining handlers and passes up to whatever code raised the
        ''' event.
        ''' </summary>
        Public Event GetStatusCompleted As GetStatusCompletedEventHandler
        
        Public Event SetStatusCompleted As SetStatusCompletedEventHandler
        
        Public Event GetStatusLastChangedCompleted As GetStatusLastChangedCompletedEventHandler
        
        Public Event GetToolCompleted As GetToolCompletedEventHandler
        
        Public Event SetToolCompleted As SetToolCompletedEventHandler
        
        Public Event GetUnavailableReasonCompleted As GetUnavailableReasonCompletedEventHandler
        
        Public Event SetUnavailableReasonCompleted As SetUnavailableReasonCompletedEventHandler
        
        ''' <summary>
        ''' The event holds a strong reference to each subscriber's delegate target, so a
        ''' short-lived form that subscribes to a long-lived DataAccess stays in memory until it
        ''' calls RemoveHandler.
        ''' </summary>
        Public Event GetWatchedValuesCompleted As GetWatchedValuesCompletedEventHandler
        
        Public Event SetWatchedValuesCompleted As SetWatchedValuesCompletedEventHandler
        
        ''' <summary>
        ''' VB relaxed delegate conversion lets AddHandler accept a handler that declares none of
        ''' the delegate's parameters, such as a parameterless Sub; such a handler then has no
        ''' access to the sender or the event arguments.
        ''' </summary>
        Public Event VerifyCncExistsCompleted As VerifyCncExistsCompletedEventHandler
        
        Public Event SetAlarmsCompleted As SetAlarmsCompletedEventHandler
        
        Public Event GetAlarmsCompleted As GetAlarmsCompletedEventHandler
        
        Public Event AlarmSweepCompleted As AlarmSweepCompletedEventHandler
        
        Public Event GetPmcBitsCompleted As GetPmcBitsCompletedEventHandler
        
        Public Event SetPmcBitsCompleted As SetPmcBitsCompletedEventHandler
        
        Public Event SetPmcBitCompleted As SetPmcBitCompletedEventHandler
        
        Public Event GetPmcBitCompleted As GetPmcBitCompletedEventHandler
        
        Public Event PmcBitSweepCompleted As PmcBitSweepCompletedEventHandler
        
        Public Event GetVariablesCompleted As GetVariablesCompletedEventHandler
        
        Public Event SetVariablesCompleted As SetVariablesCompletedEventHandler
        
        Public Event GetVariableCompleted As GetVariableCompletedEventHandler
        
        Public Event SetVariableCompleted As SetVariableCompletedEventHandler
        
        Public Event VariableSweepCompleted As VariableSweepCompletedEventHandler
        
        Public Event GetWorkpieceOffsetsCompleted As GetWorkpieceOffsetsCompletedEventHandler
        
        Public Event SetWorkpieceOffsetsCompleted As SetWorkpieceOffsetsCompletedEventHandler
        
        Public Event GetToolOffsetsCompleted As GetToolOffsetsCompletedEventHandler
        
        Public Event SetToolOffsetsCompleted As SetToolOffsetsCompletedEventHandler
        
        Public Event SetSettingsCompleted As SetSettingsCompletedEventHandler
        
        Public Event SettingGetlastvalueCompleted As SettingGetlastvalueCompletedEventHandler
        
        Public Event GetSettingWatchlistCompleted As GetSettingWatchlistCompletedEventHandler
        
        Public Event SetParametersCompleted As SetParametersCompletedEventHandler
        
        ''' <summary>
        ''' Events are declared in the same order as the callback fields above, from
        ''' SetResettablePartCount down to GetAvailable, which makes it easy to check that every
        ''' field has its matching event.
        ''' </summary>
        Public Event SerialNumberManualIncrementCompleted As SerialNumberManualIncrementCompletedEventHandler
        
        Public Event GetSerialNumberCompleted As GetSerialNumberCompletedEventHandler
        
        Public Event CycleBreakCompleted As CycleBreakCompletedEventHandler
        
        Public Event IdleBreakCompleted As IdleBreakCompletedEventHandler
        
        Public Event UpdateIncompletesCompleted As UpdateIncompletesCompletedEventHandler
        
        Public Event PartRejectionGetLastCycleCompleted As PartRejectionGetLastCycleCompletedEventHandler
        
        Public Event PartRejectionCompleted As PartRejectionCompletedEventHandler
        
        Public Event PartRejectionBatchCompleted As PartRejectionBatchCompletedEventHandler
        
        Public Event PartRejectionBatchByJobCompleted As PartRejectionBatchByJobCompletedEventHandler
        
        Public Event EmailAddByProfileCompleted As EmailAddByProfileCompletedEventHandler
        
        Public Event EmailAddManualCompleted As EmailAddManualCompletedEventHandler
        
        Public Event EmailCancelAllCompleted As EmailCancelAllCompletedEventHandler
        
        Public Event GetTimelineDayCompleted As GetTimelineDayCompletedEventHandler
        
        Public Event GetToolLifeDataCompleted As GetToolLifeDataCompletedEventHandler
        
        Public Event SetToolLifeDataCompleted As SetToolLifeDataCompletedEventHandler
        
        Public Event GetTimelinePeriodCompleted As GetTimelinePeriodCompletedEventHandler
        
        Public Event GetTimelinePeriodSecsCompleted As GetTimelinePeriodSecsCompletedEventHandler
        
        Public Event OeeCalcCompleted As OeeCalcCompletedEventHandler
        
        Public Event OeeCalc1MachCompleted As OeeCalc1MachCompletedEventHandler
        
        Public Event RegisterSupportedPartEndSignalCompleted As RegisterSupportedPartEndSignalCompletedEventHandler
        
        Public Event RegisterManualPartEndSignalCompleted As RegisterManualPartEndSignalCompletedEventHandler
        
        Public Event GetCncOperatorLoginTimeCompleted As GetCncOperatorLoginTimeCompletedEventHandler
        
        ''' <summary>
        ''' Handlers run on whatever thread raises the event; if the raise happens inside a
        ''' SendOrPostCallback posted through a SynchronizationContext, they run on that context's
        ''' thread, which is how UI code can touch controls directly.
        ''' </summary>
        Public Event ConnectedCompleted As ConnectedCompletedEventHandler
        
        Public Event GetCustomDoubleCompleted As GetCustomDoubleCompletedEventHandler
        
        Public Event SetCustomDoubleCompleted As SetCustomDoubleCompletedEventHandler
        
        Public Event GetCustomNumberCompleted As GetCustomNumberCompletedEventHandler
        
        Public Event SetCustomNumberCompleted As SetCustomNumberCompletedEventHandler
        
        ''' <summary>
        ''' Each CompletedEventHandler type named in these declarations has to resolve in the
        ''' AlviNixAPI namespace or through the imports, so renaming an event without renaming its
        ''' handler type leaves the two names out of step.
        ''' </summary>
        Public Event GetCustomText1Completed As GetCustomText1CompletedEventHandler
        
        Public Event SetCustomText1Completed As SetCustomText1CompletedEventHandler
        
        Public Event GetCustomText2Completed As GetCustomText2CompletedEventHandler
        
        Public Event SetCustomText2Completed As SetCustomText2CompletedEventHandler
        
        Public Event GetCustomText3Completed As GetCustomText3CompletedEventHandler
        
        Public Event GetCustomText4Completed As GetCustomText4CompletedEventHandler
        
        Public Event GetCustomText5Completed As GetCustomText5CompletedEventHandler
        
        Public Event GetCustomText6Completed As GetCustomText6CompletedEventHandler
        
        Public Event GetCustomText7Completed As GetCustomText7CompletedEventHandler
        
        Public Event GetCustomText8Completed As GetCustomText8CompletedEventHandler
        
        Public Event GetCustomText9Completed As GetCustomText9CompletedEventHandler
        
        Public Event SetCustomText3Completed As SetCustomText3CompletedEventHandler
        
        Public Event SetCustomText4Completed As SetCustomText4CompletedEventHandler
        
        Public Event SetCustomText5Completed As SetCustomText5CompletedEventHandler
        
        Public Event SetCustomText6Completed As SetCustomText6CompletedEventHandler
        
        Public Event SetCustomText7Completed As SetCustomText7CompletedEventHandler
        
        Public Event SetCustomText8Completed As SetCustomText8CompletedEventHandler
        
        Public Event SetCustomText9Completed As SetCustomText9CompletedEventHandler
        
        Public Event GetCycleStartedCompleted As GetCycleStartedCompletedEventHandler
        
        Public Event GetDiagsCompleted As GetDiagsCompletedEventHandler
        
        Public Event SetDiagsCompleted As SetDiagsCompletedEventHandler
        
        Public Event GetFeedrateOverrideCompleted As GetFeedrateOverrideCompletedEventHandler
        
        Public Event SetFeedrateOverrideCompleted As SetFeedrateOverrideCompletedEventHandler
        
        Public Event GetFinalSegmentCompleted As GetFinalSegmentCompletedEventHandler
        
        Public Event SetFinalSegmentCompleted As SetFinalSegmentCompletedEventHandler
        
        Public Event GetIdleReasonCompleted As GetIdleReasonCompletedEventHandler
        
        Public Event SetIdleReasonCompleted As SetIdleReasonCompletedEventHandler
        
        Public Event GetJobCompleted As GetJobCompletedEventHandler
        
        Public Event SetJobCompleted As SetJobCompletedEventHandler
        
        Public Event GetLastUpdatedCompleted As GetLastUpdatedCompletedEventHandler
        
        Public Event GetLinkCompleted As GetLinkCompletedEventHandler
        
        Public Event SetLinkCompleted As SetLinkCompletedEventHandler
        
        Public Event GetMessageCompleted As GetMessageCompletedEventHandler
        
        Public Event SetMessageCompleted As SetMessageCompletedEventHandler
        
        Public Event GetModeCompleted As GetModeCompletedEventHandler
        
        Public Event SetModeCompleted As SetModeCompletedEventHandler
        
        Public Event GetOperationModeCompleted As GetOperationModeCompletedEventHandler
        
        Public Event SetOperationModeCompleted As SetOperationModeCompletedEventHandler
        
        Public Event GetModeStartTimeCompleted As GetModeStartTimeCompletedEventHandler
        
        Public Event RenameCompleted As RenameCompletedEventHandler
        
        Public Event GetPartCountCompleted As GetPartCountCompletedEventHandler
        
        Public Event GetPermPartCountCompleted As GetPermPartCountCompletedEventHandler
        
        ''' <summary>
        ''' GetPartCountCompleted, GetPermPartCountCompleted and GetResettableCountCompleted are
        ''' three separate events; code that shows all three counts has to subscribe to each one.
        ''' </summary>
        Public Event GetResettableCountCompleted As GetResettableCountCompletedEventHandler
        
        Public Event GetSpindleLoadCompleted As GetSpindleLoadCompletedEventHandler
        
        Public Event SetPartCountCompleted As SetPartCountCompletedEventHandler
        
        Public Event GetPartIdCompleted As GetPartIdCompletedEventHandler
        
        Public Event SetPartIdCompleted As SetPartIdCompletedEventHandler
        
        Public Event GetPartsPerCycleCompleted As GetPartsPerCycleCompletedEventHandler
        
        Public Event SetPartsPerCycleCompleted As SetPartsPerCycleCompletedEventHandler
        
        Public Event GetPercentCompleteCompleted As GetPercentCompleteCompletedEventHandler
        
        Public Event SetPercentCompleteCompleted As SetPercentCompleteCompletedEventHandler
        
        Public Event GetPowerOnHoursCompleted As GetPowerOnHoursCompletedEventHandler
        
        Public Event SetPowerOnHoursCompleted As SetPowerOnHoursCompletedEventHandler
        
        Public Event GetProjectedRuntimeCompleted As GetProjectedRuntimeCompletedEventHandler
        
        Public Event SetProjectedRuntimeCompleted As SetProjectedRuntimeCompletedEventHandler
        
        Public Event SetProbeValueCompleted As SetProbeValueCompletedEventHandler
        
        Public Event GetRapidOverrideCompleted As GetRapidOverrideCompletedEventHandler
        
        Public Event SetRapidOverrideCompleted As SetRapidOverrideCompletedEventHandler
        
        ''' <summary>
        ''' GetServerTimeCompleted and the later ServerTimeCompleted are separate events, so a
        ''' subscriber attached to one receives nothing when the other operation completes.
        ''' </summary>
        Public Event GetServerTimeCompleted As GetServerTimeCompletedEventHandler
        
        Public Event RTGetCurrentShiftCompleted As RTGetCurrentShiftCompletedEventHandler
        
        Public Event TestCompleted As TestCompletedEventHandler
        
        Public Event ServerTimeCompleted As ServerTimeCompletedEventHandler
        
        Public Event GetAllStatusesCompleted As GetAllStatusesCompletedEventHandler
        
        Public Event GetOkumaThiNCNameCompleted As GetOkumaThiNCNameCompletedEventHandler
        
        Public Event GetFilteredStatusesCompleted As GetFilteredStatusesCompletedEventHandler
        
        ''' <summary>
        ''' There is no combined status event, so code that reacts to any status result has to
        ''' attach to GetStatusCompleted, GetAllStatusesCompleted, GetFilteredStatusesCompleted and
        ''' this event separately.
        ''' </summary>
        Public Event GetSingleStatusCompleted As GetSingleStatusCompletedEventHandler
        
        Public Event GetCustom1ValuesCompleted As GetCustom1ValuesCompletedEventHandler
        
        Public Event GetCustom2ValuesCompleted As GetCustom2ValuesCompletedEventHandler
        
        Public Event GetCustom3ValuesCompleted As GetCustom3ValuesCompletedEventHandler
        
        Public Event IsShiftConfiguredCompleted As IsShiftConfiguredCompletedEventHandler
        
        Public Event GetMachineCountCompleted As GetMachineCountCompletedEventHandler
        
        Public Event GetShiftStartCompleted As GetShiftStartCompletedEventHandler
        
        Public Event GetCurrentShiftProfileCompleted As GetCurrentShiftProfileCompletedEventHandler
        
        Public Event GetMachineGroupsCompleted As GetMachineGroupsCompletedEventHandler
        
        Public Event ValidateLicenseCompleted As ValidateLicenseCompletedEventHandler
        
        Public Event GetMachinesInGroupCompleted As GetMachinesInGroupCompletedEventHandler
        
        Public Event GetMachineListCompleted As GetMachineListCompletedEventHandler
        
        ''' <summary>
        ''' GetMapPage, GetMapLeft, GetMapTop, GetMapHeight and GetMapWidth each complete through
        ''' their own event, so code that needs all five values has to track which of these events
        ''' have fired before using them together.
        ''' </summary>
        Public Event GetMapPageCompleted As GetMapPageCompletedEventHandler
        
        Public Event GetMapLeftCompleted As GetMapLeftCompletedEventHandler
        
        Public Event GetMapTopCompleted As GetMapTopCompletedEventHandler
        
        Public Event GetMapHeightCompleted As GetMapHeightCompletedEventHandler
        
        Public Event GetMapWidthCompleted As GetMapWidthCompletedEventHandler
        
        Public Event RTGetPartIDListCompleted As RTGetPartIDListCompletedEventHandler
        
        Public Event RTGetFilteredPartIDListCompleted As RTGetFilteredPartIDListCompletedEventHandler
        
        Public Event RTGetFilteredPartIDListLimitedCompleted As RTGetFilteredPartIDListLimitedCompletedEventHandler
        
        Public Event RTGetPermissableMachineModesCompleted As RTGetPermissableMachineModesCompletedEventHandler
        
        Public Event RTGetPermissableIdleReasonsCompleted As RTGetPermissableIdleReasonsCompletedEventHandler
        
        ''' <summary>
        ''' GetAvailable is the last entry in both lists; a new operation added after it needs a
        ''' field and an event, so that the two lists stay in the same order.
        ''' </summary>
        Public Event GetAvailableCompleted As GetAvailableCompletedEventHandler
        
    End Class
    
End Namespace
