Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace AlviNixAPIConfigs
    
    ''' <summary>
    ''' Client for the "ConfigurationsSoap" binding in the tempuri.org namespace. Each service
    ''' operation has a blocking method, two Async overloads and a matching Completed event. Action
    ''' URIs, element names and parameter order must stay exactly as the service declares them, or
    ''' the server will not match the request. An instance holds URL and credential state, so reuse
    ''' one instance rather than building one per call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="ConfigurationsSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class Configurations
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callbacks, one per operation, start as Nothing and are created on the first
        ''' Async call. The same delegate is then reused for every later call of that operation.
        ''' </summary>
        Private TestOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnGetEZSocketProgramIdSourceOperationCompleted, stored by the
        ''' userState overload of GetEZSocketProgramIdSourceAsync on its first run.
        ''' </summary>
        Private GetEZSocketProgramIdSourceOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnGetEZSocketProgramIdSourceAddressOperationCompleted, stored on the
        ''' first GetEZSocketProgramIdSourceAddressAsync call.
        ''' </summary>
        Private GetEZSocketProgramIdSourceAddressOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnGetFidiaPollFilenameOperationCompleted, stored on the first
        ''' GetFidiaPollFilenameAsync call.
        ''' </summary>
        Private GetFidiaPollFilenameOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnGetVariableConfigOperationCompleted, stored on the first
        ''' GetVariableConfigAsync call.
        ''' </summary>
        Private GetVariableConfigOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnGetPmcConfigOperationCompleted, stored on the first
        ''' GetPmcConfigAsync call.
        ''' </summary>
        Private GetPmcConfigOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnGetPartCounterSourceOperationCompleted, stored on the first
        ''' GetPartCounterSourceAsync call.
        ''' </summary>
        Private GetPartCounterSourceOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnGetPartCounterSourceAddressOperationCompleted, stored on the first
        ''' GetPartCounterSourceAddressAsync call.
        ''' </summary>
        Private GetPartCounterSourceAddressOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnGetPartCounterSetsPPCOperationCompleted, stored on the first
        ''' GetPartCounterSetsPPCAsync call.
        ''' </summary>
        Private GetPartCounterSetsPPCOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnGetCycleTimeVariableOperationCompleted, stored on the first
        ''' GetCycleTimeVariableAsync call.
        ''' </summary>
        Private GetCycleTimeVariableOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnGetIncrementSnTriggerOperationCompleted, stored on the first
        ''' GetIncrementSnTriggerAsync call.
        ''' </summary>
        Private GetIncrementSnTriggerOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnGetIncrementSnTriggerAddressOperationCompleted, stored on the first
        ''' GetIncrementSnTriggerAddressAsync call.
        ''' </summary>
        Private GetIncrementSnTriggerAddressOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnValidateMobileUserOperationCompleted, stored on the first
        ''' ValidateMobileUserAsync call.
        ''' </summary>
        Private ValidateMobileUserOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnGetDncLicenseOperationCompleted, stored on the first
        ''' GetDncLicenseAsync call.
        ''' </summary>
        Private GetDncLicenseOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnValidateLicenseOperationCompleted, stored on the first
        ''' ValidateLicenseAsync call.
        ''' </summary>
        Private ValidateLicenseOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnGetNameOperationCompleted, stored on the first GetNameAsync call.
        ''' </summary>
        Private GetNameOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnGetCustomSettingOperationCompleted, stored on the first
        ''' GetCustomSettingAsync call.
        ''' </summary>
        Private GetCustomSettingOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnGetCustomLargeSettingOperationCompleted, stored on the first
        ''' GetCustomLargeSettingAsync call.
        ''' </summary>
        Private GetCustomLargeSettingOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnSetCustomLargeSettingOperationCompleted, stored on the first
        ''' SetCustomLargeSettingAsync call.
        ''' </summary>
        Private SetCustomLargeSettingOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnSetCustomSettingOperationCompleted, stored on the first
        ''' SetCustomSettingAsync call.
        ''' </summary>
        Private SetCustomSettingOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnGetNoMovementPausedThresholdOperationCompleted, stored on the first
        ''' GetNoMovementPausedThresholdAsync call.
        ''' </summary>
        Private GetNoMovementPausedThresholdOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnGetPollIntervalOperationCompleted, stored on the first
        ''' GetPollIntervalAsync call.
        ''' </summary>
        Private GetPollIntervalOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnGetIdleReasonReminderThresholdOperationCompleted, stored on the
        ''' first GetIdleReasonReminderThresholdAsync call.
        ''' </summary>
        Private GetIdleReasonReminderThresholdOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnGetMachineListOperationCompleted, stored on the first
        ''' GetMachineListAsync call.
        ''' </summary>
        Private GetMachineListOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnGetMachineByIdentifierOperationCompleted, stored on the first
        ''' GetMachineByIdentifierAsync call.
        ''' </summary>
        Private GetMachineByIdentifierOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached delegate to OnGetIdentifierOperationCompleted, stored on the first
        ''' GetIdentifierAsync call.
        ''' </summary>
        Private GetIdentifierOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once the caller has chosen UseDefaultCredentials, or the URL was non-local at
        ''' construction. While it stays False, moving the URL off the local host switches default
        ''' credentials back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Reads the endpoint from application settings and turns on default credentials only for a
        ''' local endpoint.
        ''' </summary>
        Public Sub New()
            ' The base constructor must finish before the settings read below, because both
            ' shadowed setters write straight through to MyBase properties.
            MyBase.New
            ' This assignment goes through the shadowed Url setter. The base URL is still empty at
            ' this point, so the setter's credential reset cannot fire here.
            Me.Url = My.MySettings.Default.BraveBex_AlviNixAPIConfigs_Configurations
            ' Local means host "localhost" on port 1024 or above; see IsLocalFileSystemWebService.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowed setter, which marks the choice as explicit. The
                ' next line must run after it to clear that mark.
                Me.UseDefaultCredentials = true
                ' Leaving the flag False lets a later move to a non-local URL switch default
                ' credentials off again.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint, later Url changes never touch UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows, not Overrides. A caller holding this object as SoapHttpClientProtocol or a base
        ''' type sets the base Url directly and skips the credential logic below.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' Returns the base value unchanged. The shadowing only matters on the set side,
                ' where the credential rule runs.
                Return MyBase.Url
            End Get
            Set
                ' AndAlso short-circuits left to right, so the new value is parsed as a Uri only
                ' when the current URL is local and the flag is still False. Example: the instance
                ' was built for host localhost on port 8080 and nobody set credentials. Assigning
                ' a remote host on port 80 gives True, True and then non-local, so default
                ' credentials go off. Moving back to localhost later does not turn them on again.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the explicit flag stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The base URL is written only after the check above, so the check sees the old
                ' URL. Swapping these two steps would make the first test look at the new value
                ' instead.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows, so only callers typed as this class record the choice. Setting it through a
        ''' base-class reference leaves the flag unchanged.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' Reads the base value, so it also reflects the reset the Url setter makes without
                ' touching the flag.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' Any assignment, even to the current value, marks the choice as explicit. After
                ' that, Url changes no longer alter it.
                MyBase.UseDefaultCredentials = value
                ' The flag is raised after the base write. Once it is True, nothing in this class
                ' sets it back to False.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each Completed event is raised only if a handler is attached when the call finishes. A
        ''' call that completes with no handler is dropped, and so is any error it carried.
        ''' </summary>
        Public Event TestCompleted As TestCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnGetEZSocketProgramIdSourceOperationCompleted; the blocking
        ''' GetEZSocketProgramIdSource returns its value directly and never raises it.
        ''' </summary>
        Public Event GetEZSocketProgramIdSourceCompleted As GetEZSocketProgramIdSourceCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnGetEZSocketProgramIdSourceAddressOperationCompleted, after a
        ''' GetEZSocketProgramIdSourceAddressAsync call finishes.
        ''' </summary>
        Public Event GetEZSocketProgramIdSourceAddressCompleted As GetEZSocketProgramIdSourceAddressCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnGetFidiaPollFilenameOperationCompleted, after a
        ''' GetFidiaPollFilenameAsync call finishes.
        ''' </summary>
        Public Event GetFidiaPollFilenameCompleted As GetFidiaPollFilenameCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnGetVariableConfigOperationCompleted. Its args carry the raw Results
        ''' array, not the cast VariableListItem array.
        ''' </summary>
        Public Event GetVariableConfigCompleted As GetVariableConfigCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnGetPmcConfigOperationCompleted, after a GetPmcConfigAsync call
        ''' finishes.
        ''' </summary>
        Public Event GetPmcConfigCompleted As GetPmcConfigCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnGetPartCounterSourceOperationCompleted, after a
        ''' GetPartCounterSourceAsync call finishes.
        ''' </summary>
        Public Event GetPartCounterSourceCompleted As GetPartCounterSourceCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnGetPartCounterSourceAddressOperationCompleted, after a
        ''' GetPartCounterSourceAddressAsync call finishes.
        ''' </summary>
        Public Event GetPartCounterSourceAddressCompleted As GetPartCounterSourceAddressCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnGetPartCounterSetsPPCOperationCompleted, after a
        ''' GetPartCounterSetsPPCAsync call finishes.
        ''' </summary>
        Public Event GetPartCounterSetsPPCCompleted As GetPartCounterSetsPPCCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnGetCycleTimeVariableOperationCompleted, after a
        ''' GetCycleTimeVariableAsync call finishes.
        ''' </summary>
        Public Event GetCycleTimeVariableCompleted As GetCycleTimeVariableCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnGetIncrementSnTriggerOperationCompleted, after a
        ''' GetIncrementSnTriggerAsync call finishes.
        ''' </summary>
        Public Event GetIncrementSnTriggerCompleted As GetIncrementSnTriggerCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnGetIncrementSnTriggerAddressOperationCompleted, after a
        ''' GetIncrementSnTriggerAddressAsync call finishes.
        ''' </summary>
        Public Event GetIncrementSnTriggerAddressCompleted As GetIncrementSnTriggerAddressCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnValidateMobileUserOperationCompleted. A transport or SOAP failure
        ''' arrives in Error here instead of being thrown.
        ''' </summary>
        Public Event ValidateMobileUserCompleted As ValidateMobileUserCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnGetDncLicenseOperationCompleted, after a GetDncLicenseAsync call
        ''' finishes.
        ''' </summary>
        Public Event GetDncLicenseCompleted As GetDncLicenseCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnValidateLicenseOperationCompleted, after a ValidateLicenseAsync call
        ''' finishes.
        ''' </summary>
        Public Event ValidateLicenseCompleted As ValidateLicenseCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnGetNameOperationCompleted, after a GetNameAsync call finishes.
        ''' </summary>
        Public Event GetNameCompleted As GetNameCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnGetCustomSettingOperationCompleted, after a GetCustomSettingAsync
        ''' call finishes.
        ''' </summary>
        Public Event GetCustomSettingCompleted As GetCustomSettingCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnGetCustomLargeSettingOperationCompleted, after a
        ''' GetCustomLargeSettingAsync call finishes.
        ''' </summary>
        Public Event GetCustomLargeSettingCompleted As GetCustomLargeSettingCompletedEventHandler
        
        ''' <summary>
        ''' Raised from OnSetCustomLargeSettingOperationCompleted with a plain
        ''' AsyncCompletedEventArgs, since the operation returns no value.
        ''' </summary>
        Public Event SetCustomLargeSettingCompleted As SetCustomLargeSettingCompletedEventHandler
        
        ''' <summary>
        ''' Raised from OnSetCustomSettingOperationCompleted with a plain AsyncCompletedEventArgs,
        ''' since the operation returns no value.
        ''' </summary>
        Public Event SetCustomSettingCompleted As SetCustomSettingCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnGetNoMovementPausedThresholdOperationCompleted, after a
        ''' GetNoMovementPausedThresholdAsync call finishes.
        ''' </summary>
        Public Event GetNoMovementPausedThresholdCompleted As GetNoMovementPausedThresholdCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnGetPollIntervalOperationCompleted, after a GetPollIntervalAsync call
        ''' finishes.
        ''' </summary>
        Public Event GetPollIntervalCompleted As GetPollIntervalCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnGetIdleReasonReminderThresholdOperationCompleted, after a
        ''' GetIdleReasonReminderThresholdAsync call finishes.
        ''' </summary>
        Public Event GetIdleReasonReminderThresholdCompleted As GetIdleReasonReminderThresholdCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnGetMachineListOperationCompleted, after a GetMachineListAsync call
        ''' finishes.
        ''' </summary>
        Public Event GetMachineListCompleted As GetMachineListCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnGetMachineByIdentifierOperationCompleted, after a
        ''' GetMachineByIdentifierAsync call finishes.
        ''' </summary>
        Public Event GetMachineByIdentifierCompleted As GetMachineByIdentifierCompletedEventHandler
        
        ''' <summary>
        ''' Raised only from OnGetIdentifierOperationCompleted, after a GetIdentifierAsync call
        ''' finishes.
        ''' </summary>
        Public Event GetIdentifierCompleted As GetIdentifierCompletedEventHandler
        
        ''' <summary>
        ''' Service reachability check with no arguments; returns the string the service sends.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Test", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Test() As String
            ' New Object(-1) {} is a zero-length argument array, because VB array bounds are upper
            ' bounds. The operation takes no parameters.
            Dim results() As Object = Me.Invoke("Test", New Object(-1) {})
            ' With the Wrapped parameter style, results(0) holds the single return value.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Same as the overload below with a Nothing user state.
        ''' </summary>
        Public Overloads Sub TestAsync()
            ' Returns before the service answers. The string the service sends is available only
            ' through TestCompleted.
            Me.TestAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' The completion is posted through an AsyncOperation created when this call is made. In a
        ''' UI application, the Completed event therefore runs on the context of the thread that
        ''' started the call.
        ''' </summary>
        Public Overloads Sub TestAsync(ByVal userState As Object)
            ' The callback is created once and cached, so repeated calls do not allocate a new
            ' delegate.
            If (Me.TestOperationCompleted Is Nothing) Then
                ' AddressOf binds to this instance, so the cached delegate keeps routing
                ' completions to this object's handler.
                Me.TestOperationCompleted = AddressOf Me.OnTestOperationCompleted
            End If
            ' userState identifies the call for CancelAsync and is echoed in the event args. A
            ' non-Nothing state already in use by a pending call is rejected by the base class.
            Me.InvokeAsync("Test", New Object(-1) {}, Me.TestOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The base class passes its InvokeCompletedEventArgs as a plain Object, which is why the
        ''' parameter is untyped.
        ''' </summary>
        Private Sub OnTestOperationCompleted(ByVal arg As Object)
            ' VB exposes the delegate behind an event as the hidden field named <Event>Event. A
            ' Nothing field means no handler is attached.
            If (Not (Me.TestCompletedEvent) Is Nothing) Then
                ' The cast would throw InvalidCastException for any other argument type. Only the
                ' InvokeAsync call above hands this method its argument.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState pass through unchanged. When Error is
                ' set, Results is not a usable value.
                RaiseEvent TestCompleted(Me, New TestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The response element is deserialized into ProgramIdSourceTypes by name. Text the enum
        ''' does not define makes deserialization throw instead of returning a value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetEZSocketProgramIdSource", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetEZSocketProgramIdSource(ByVal inCncName As String) As ProgramIdSourceTypes
            ' The machine name is the only argument.
            Dim results() As Object = Me.Invoke("GetEZSocketProgramIdSource", New Object() {inCncName})
            ' results(0) already holds an enum value from the serializer. If it were Nothing,
            ' CType would give the enum's zero value rather than an error.
            Return CType(results(0),ProgramIdSourceTypes)
        End Function
        
        ''' <summary>
        ''' Single-argument form. It is the same as passing Nothing as userState, so several of
        ''' these calls can be pending together.
        ''' </summary>
        Public Overloads Sub GetEZSocketProgramIdSourceAsync(ByVal inCncName As String)
            ' Forwards to the overload below, which is the only one that creates the cached
            ' callback.
            Me.GetEZSocketProgramIdSourceAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' InvokeAsync returns at once, and the request runs in the background. Failures never
        ''' throw here; they come back in the Error of GetEZSocketProgramIdSourceCompleted.
        ''' </summary>
        Public Overloads Sub GetEZSocketProgramIdSourceAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetEZSocketProgramIdSourceOperationCompleted Is Nothing) Then
                Me.GetEZSocketProgramIdSourceOperationCompleted = AddressOf Me.OnGetEZSocketProgramIdSourceOperationCompleted
            End If
            ' The argument array must match the blocking call's array in count and order.
            Me.InvokeAsync("GetEZSocketProgramIdSource", New Object() {inCncName}, Me.GetEZSocketProgramIdSourceOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs on the posted context when the background request ends, whether it succeeded,
        ''' failed or was cancelled.
        ''' </summary>
        Private Sub OnGetEZSocketProgramIdSourceOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetEZSocketProgramIdSourceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The whole Results array goes into the args, not just results(0). Any exception a
                ' handler throws is not caught in this method.
                RaiseEvent GetEZSocketProgramIdSourceCompleted(Me, New GetEZSocketProgramIdSourceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns the address as the service sends it, with no parsing or checks here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetEZSocketProgramIdSourceAddress", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetEZSocketProgramIdSourceAddress(ByVal inCncName As String) As String
            ' The first argument must equal this method's name. Invoke uses it to find this
            ' method's SOAP action and element names, so renaming one without the other makes the
            ' call fail.
            Dim results() As Object = Me.Invoke("GetEZSocketProgramIdSourceAddress", New Object() {inCncName})
            ' CType from Object to String passes Nothing through, so an absent value reaches the
            ' caller as Nothing, not as an empty string.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Nothing-state form of the overload below; the address string arrives in the Completed
        ''' event.
        ''' </summary>
        Public Overloads Sub GetEZSocketProgramIdSourceAddressAsync(ByVal inCncName As String)
            Me.GetEZSocketProgramIdSourceAddressAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same pattern as GetEZSocketProgramIdSourceAsync: the callback is cached once, then the
        ''' request starts without blocking.
        ''' </summary>
        Public Overloads Sub GetEZSocketProgramIdSourceAddressAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetEZSocketProgramIdSourceAddressOperationCompleted Is Nothing) Then
                Me.GetEZSocketProgramIdSourceAddressOperationCompleted = AddressOf Me.OnGetEZSocketProgramIdSourceAddressOperationCompleted
            End If
            ' The operation name and the one-element array must stay identical to the blocking
            ' call's.
            Me.InvokeAsync("GetEZSocketProgramIdSourceAddress", New Object() {inCncName}, Me.GetEZSocketProgramIdSourceAddressOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for GetEZSocketProgramIdSourceAddressAsync. Nothing happens here unless
        ''' a handler is attached.
        ''' </summary>
        Private Sub OnGetEZSocketProgramIdSourceAddressOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetEZSocketProgramIdSourceAddressCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error, Cancelled and UserState are copied as they are, so the handler can match
                ' the result to its call through UserState.
                RaiseEvent GetEZSocketProgramIdSourceAddressCompleted(Me, New GetEZSocketProgramIdSourceAddressCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns a Boolean for the named machine.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetFidiaPollFilename", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFidiaPollFilename(ByVal inCncName As String) As Boolean
            ' A SOAP fault from the service surfaces here as a SoapException, and a transport
            ' failure as a WebException. This class catches neither, so both reach the caller.
            Dim results() As Object = Me.Invoke("GetFidiaPollFilename", New Object() {inCncName})
            ' CType(Nothing, Boolean) is False, so a missing value reads the same as a False
            ' answer.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Nothing-state form; the Boolean comes back through GetFidiaPollFilenameCompleted.
        ''' </summary>
        Public Overloads Sub GetFidiaPollFilenameAsync(ByVal inCncName As String)
            Me.GetFidiaPollFilenameAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback is cached on first use, then the same machine name is sent without
        ''' blocking.
        ''' </summary>
        Public Overloads Sub GetFidiaPollFilenameAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetFidiaPollFilenameOperationCompleted Is Nothing) Then
                Me.GetFidiaPollFilenameOperationCompleted = AddressOf Me.OnGetFidiaPollFilenameOperationCompleted
            End If
            ' The operation name here must match the blocking method's name for the same reason as
            ' in the blocking call.
            Me.InvokeAsync("GetFidiaPollFilename", New Object() {inCncName}, Me.GetFidiaPollFilenameOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for GetFidiaPollFilenameAsync.
        ''' </summary>
        Private Sub OnGetFidiaPollFilenameOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFidiaPollFilenameCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A cancelled call still raises the event, with Cancelled set, as long as a
                ' handler is attached.
                RaiseEvent GetFidiaPollFilenameCompleted(Me, New GetFidiaPollFilenameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' IsNullable:=false means array items are read without xsi:nil support. The result array
        ''' therefore holds no Nothing entries from nil elements.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetVariableConfig", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetVariableConfig(ByVal inCncName As String) As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> VariableListItem()
            ' The whole list for one machine comes back in one response.
            Dim results() As Object = Me.Invoke("GetVariableConfig", New Object() {inCncName})
            ' CType does not turn Nothing into an empty array. A Nothing results(0) reaches the
            ' caller as Nothing, so a caller must check for Nothing as well as for a zero-length
            ' array.
            Return CType(results(0),VariableListItem())
        End Function
        
        ''' <summary>
        ''' Nothing-state form; the list arrives in GetVariableConfigCompleted.
        ''' </summary>
        Public Overloads Sub GetVariableConfigAsync(ByVal inCncName As String)
            Me.GetVariableConfigAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback is cached on first use; the whole list then comes back in one background
        ''' response.
        ''' </summary>
        Public Overloads Sub GetVariableConfigAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetVariableConfigOperationCompleted Is Nothing) Then
                Me.GetVariableConfigOperationCompleted = AddressOf Me.OnGetVariableConfigOperationCompleted
            End If
            ' One-element argument array, the same as the blocking GetVariableConfig sends.
            Me.InvokeAsync("GetVariableConfig", New Object() {inCncName}, Me.GetVariableConfigOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for GetVariableConfigAsync.
        ''' </summary>
        Private Sub OnGetVariableConfigOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetVariableConfigCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The args receive the raw Results array. The VariableListItem array, if any, sits
                ' at index 0 of it.
                RaiseEvent GetVariableConfigCompleted(Me, New GetVariableConfigCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same array handling as GetVariableConfig, with PmcBitListItem elements.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetPmcConfig", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPmcConfig(ByVal inCncName As String) As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> PmcBitListItem()
            ' The machine name is the only argument, as in GetVariableConfig.
            Dim results() As Object = Me.Invoke("GetPmcConfig", New Object() {inCncName})
            ' The same Nothing pass-through as GetVariableConfig applies to this array cast.
            Return CType(results(0),PmcBitListItem())
        End Function
        
        ''' <summary>
        ''' Nothing-state form; the PmcBitListItem array comes back through GetPmcConfigCompleted.
        ''' </summary>
        Public Overloads Sub GetPmcConfigAsync(ByVal inCncName As String)
            Me.GetPmcConfigAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback is cached on first use, then the request starts without blocking.
        ''' </summary>
        Public Overloads Sub GetPmcConfigAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetPmcConfigOperationCompleted Is Nothing) Then
                Me.GetPmcConfigOperationCompleted = AddressOf Me.OnGetPmcConfigOperationCompleted
            End If
            ' The name and argument array must match the blocking GetPmcConfig call.
            Me.InvokeAsync("GetPmcConfig", New Object() {inCncName}, Me.GetPmcConfigOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for GetPmcConfigAsync.
        ''' </summary>
        Private Sub OnGetPmcConfigOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetPmcConfigCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array is passed on, with the array at index 0.
                RaiseEvent GetPmcConfigCompleted(Me, New GetPmcConfigCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Enum result, so the same rule for unknown text as GetEZSocketProgramIdSource applies.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetPartCounterSource", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPartCounterSource(ByVal inCncName As String) As PartCounterSourceTypes
            ' The name string ties this call to this method's SOAP metadata, as in the other
            ' operations.
            Dim results() As Object = Me.Invoke("GetPartCounterSource", New Object() {inCncName})
            ' A Nothing results(0) becomes the zero value of PartCounterSourceTypes instead of
            ' throwing.
            Return CType(results(0),PartCounterSourceTypes)
        End Function
        
        ''' <summary>
        ''' Nothing-state form; the enum result arrives in GetPartCounterSourceCompleted.
        ''' </summary>
        Public Overloads Sub GetPartCounterSourceAsync(ByVal inCncName As String)
            Me.GetPartCounterSourceAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback is cached on first use, then the request starts without blocking.
        ''' </summary>
        Public Overloads Sub GetPartCounterSourceAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetPartCounterSourceOperationCompleted Is Nothing) Then
                Me.GetPartCounterSourceOperationCompleted = AddressOf Me.OnGetPartCounterSourceOperationCompleted
            End If
            ' One-element array carrying the machine name, the same as the blocking call.
            Me.InvokeAsync("GetPartCounterSource", New Object() {inCncName}, Me.GetPartCounterSourceOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for GetPartCounterSourceAsync.
        ''' </summary>
        Private Sub OnGetPartCounterSourceOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetPartCounterSourceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The enum value sits at index 0 of the Results array passed to the args.
                RaiseEvent GetPartCounterSourceCompleted(Me, New GetPartCounterSourceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' String counterpart to GetPartCounterSource for the same machine.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetPartCounterSourceAddress", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPartCounterSourceAddress(ByVal inCncName As String) As String
            ' Send the same machine name as for GetPartCounterSource to get the matching address.
            Dim results() As Object = Me.Invoke("GetPartCounterSourceAddress", New Object() {inCncName})
            ' Nothing passes through the String cast unchanged.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Nothing-state form; the address string arrives in GetPartCounterSourceAddressCompleted.
        ''' </summary>
        Public Overloads Sub GetPartCounterSourceAddressAsync(ByVal inCncName As String)
            Me.GetPartCounterSourceAddressAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback is cached on first use, then the request starts without blocking.
        ''' </summary>
        Public Overloads Sub GetPartCounterSourceAddressAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetPartCounterSourceAddressOperationCompleted Is Nothing) Then
                Me.GetPartCounterSourceAddressOperationCompleted = AddressOf Me.OnGetPartCounterSourceAddressOperationCompleted
            End If
            ' The name and argument array must match the blocking call.
            Me.InvokeAsync("GetPartCounterSourceAddress", New Object() {inCncName}, Me.GetPartCounterSourceAddressOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for GetPartCounterSourceAddressAsync.
        ''' </summary>
        Private Sub OnGetPartCounterSourceAddressOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetPartCounterSourceAddressCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array is passed on, with the string at index 0.
                RaiseEvent GetPartCounterSourceAddressCompleted(Me, New GetPartCounterSourceAddressCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Boolean result for the named machine.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetPartCounterSetsPPC", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPartCounterSetsPPC(ByVal inCncName As String) As Boolean
            ' The machine name is the only argument.
            Dim results() As Object = Me.Invoke("GetPartCounterSetsPPC", New Object() {inCncName})
            ' As with the other Boolean reads, Nothing converts to False.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Nothing-state form; the Boolean arrives in GetPartCounterSetsPPCCompleted.
        ''' </summary>
        Public Overloads Sub GetPartCounterSetsPPCAsync(ByVal inCncName As String)
            Me.GetPartCounterSetsPPCAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback is cached on first use, then the request starts without blocking.
        ''' </summary>
        Public Overloads Sub GetPartCounterSetsPPCAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetPartCounterSetsPPCOperationCompleted Is Nothing) Then
                Me.GetPartCounterSetsPPCOperationCompleted = AddressOf Me.OnGetPartCounterSetsPPCOperationCompleted
            End If
            ' The name and argument array must match the blocking GetPartCounterSetsPPC call.
            Me.InvokeAsync("GetPartCounterSetsPPC", New Object() {inCncName}, Me.GetPartCounterSetsPPCOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for GetPartCounterSetsPPCAsync.
        ''' </summary>
        Private Sub OnGetPartCounterSetsPPCOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetPartCounterSetsPPCCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A failed call still raises the event, with Error set, when a handler is
                ' attached.
                RaiseEvent GetPartCounterSetsPPCCompleted(Me, New GetPartCounterSetsPPCCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Integer result. In VB, CType(Nothing, Integer) yields 0, so a missing value reads as 0,
        ''' not as an error.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetCycleTimeVariable", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCycleTimeVariable(ByVal inCncName As String) As Integer
            ' The machine name is the only argument.
            Dim results() As Object = Me.Invoke("GetCycleTimeVariable", New Object() {inCncName})
            ' If the service's value is 0, the caller cannot tell it apart from a missing value,
            ' since both read as 0.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Nothing-state form; the Integer arrives in GetCycleTimeVariableCompleted.
        ''' </summary>
        Public Overloads Sub GetCycleTimeVariableAsync(ByVal inCncName As String)
            Me.GetCycleTimeVariableAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback is cached on first use, then the request starts without blocking.
        ''' </summary>
        Public Overloads Sub GetCycleTimeVariableAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetCycleTimeVariableOperationCompleted Is Nothing) Then
                Me.GetCycleTimeVariableOperationCompleted = AddressOf Me.OnGetCycleTimeVariableOperationCompleted
            End If
            ' The name and argument array must match the blocking GetCycleTimeVariable call.
            Me.InvokeAsync("GetCycleTimeVariable", New Object() {inCncName}, Me.GetCycleTimeVariableOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for GetCycleTimeVariableAsync.
        ''' </summary>
        Private Sub OnGetCycleTimeVariableOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCycleTimeVariableCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Integer is not unwrapped here; it stays at index 0 of the Results array in
                ' the args.
                RaiseEvent GetCycleTimeVariableCompleted(Me, New GetCycleTimeVariableCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Enum result, so the same rule for unknown text as GetEZSocketProgramIdSource applies.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetIncrementSnTrigger", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetIncrementSnTrigger(ByVal inCncName As String) As IncrementSnTriggerTypes
            ' The machine name is the only argument.
            Dim results() As Object = Me.Invoke("GetIncrementSnTrigger", New Object() {inCncName})
            ' A Nothing results(0) becomes the zero value of IncrementSnTriggerTypes.
            Return CType(results(0),IncrementSnTriggerTypes)
        End Function
        
        ''' <summary>
        ''' Nothing-state form; the enum arrives in GetIncrementSnTriggerCompleted.
        ''' </summary>
        Public Overloads Sub GetIncrementSnTriggerAsync(ByVal inCncName As String)
            Me.GetIncrementSnTriggerAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback is cached on first use, then the request starts without blocking.
        ''' </summary>
        Public Overloads Sub GetIncrementSnTriggerAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetIncrementSnTriggerOperationCompleted Is Nothing) Then
                Me.GetIncrementSnTriggerOperationCompleted = AddressOf Me.OnGetIncrementSnTriggerOperationCompleted
            End If
            ' The name and argument array must match the blocking GetIncrementSnTrigger call.
            Me.InvokeAsync("GetIncrementSnTrigger", New Object() {inCncName}, Me.GetIncrementSnTriggerOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for GetIncrementSnTriggerAsync.
        ''' </summary>
        Private Sub OnGetIncrementSnTriggerOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetIncrementSnTriggerCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array is passed on, with the enum value at index 0.
                RaiseEvent GetIncrementSnTriggerCompleted(Me, New GetIncrementSnTriggerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' String counterpart to GetIncrementSnTrigger.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetIncrementSnTriggerAddress", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetIncrementSnTriggerAddress(ByVal inCncName As String) As String
            ' Send the same machine name as for GetIncrementSnTrigger to get the matching address.
            Dim results() As Object = Me.Invoke("GetIncrementSnTriggerAddress", New Object() {inCncName})
            ' Nothing passes through the String cast unchanged.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Nothing-state form; the string arrives in GetIncrementSnTriggerAddressCompleted.
        ''' </summary>
        Public Overloads Sub GetIncrementSnTriggerAddressAsync(ByVal inCncName As String)
            Me.GetIncrementSnTriggerAddressAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback is cached on first use, then the request starts without blocking.
        ''' </summary>
        Public Overloads Sub GetIncrementSnTriggerAddressAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetIncrementSnTriggerAddressOperationCompleted Is Nothing) Then
                Me.GetIncrementSnTriggerAddressOperationCompleted = AddressOf Me.OnGetIncrementSnTriggerAddressOperationCompleted
            End If
            ' The name and argument array must match the blocking call.
            Me.InvokeAsync("GetIncrementSnTriggerAddress", New Object() {inCncName}, Me.GetIncrementSnTriggerAddressOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for GetIncrementSnTriggerAddressAsync.
        ''' </summary>
        Private Sub OnGetIncrementSnTriggerAddressOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetIncrementSnTriggerAddressCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array is passed on, with the string at index 0.
                RaiseEvent GetIncrementSnTriggerAddressCompleted(Me, New GetIncrementSnTriggerAddressCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The three strings go in the order module, user, password. All are strings, so swapping
        ''' two of them still compiles but sends the wrong fields.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ValidateMobileUser", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ValidateMobileUser(ByVal inModuleName As String, ByVal inUserName As String, ByVal inPassword As String) As Boolean
            ' The password is placed in the SOAP body as given.
            Dim results() As Object = Me.Invoke("ValidateMobileUser", New Object() {inModuleName, inUserName, inPassword})
            ' A False answer and a missing value look the same here. Transport and SOAP failures
            ' throw instead of returning False.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Nothing-state form. It takes the same three strings in the same order as the blocking
        ''' call.
        ''' </summary>
        Public Overloads Sub ValidateMobileUserAsync(ByVal inModuleName As String, ByVal inUserName As String, ByVal inPassword As String)
            Me.ValidateMobileUserAsync(inModuleName, inUserName, inPassword, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState comes after the three strings. This four-argument overload is the only one
        ''' that caches the callback.
        ''' </summary>
        Public Overloads Sub ValidateMobileUserAsync(ByVal inModuleName As String, ByVal inUserName As String, ByVal inPassword As String, ByVal userState As Object)
            If (Me.ValidateMobileUserOperationCompleted Is Nothing) Then
                Me.ValidateMobileUserOperationCompleted = AddressOf Me.OnValidateMobileUserOperationCompleted
            End If
            ' The array order must match ValidateMobileUser: module, user, password. A mismatch
            ' sends the values under the wrong element names.
            Me.InvokeAsync("ValidateMobileUser", New Object() {inModuleName, inUserName, inPassword}, Me.ValidateMobileUserOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for ValidateMobileUserAsync.
        ''' </summary>
        Private Sub OnValidateMobileUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.ValidateMobileUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Boolean stays at index 0 of the Results array given to the args.
                RaiseEvent ValidateMobileUserCompleted(Me, New ValidateMobileUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes no arguments, so the result applies to the whole service, not to a single machine.
        ''' The value is a Short.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetDncLicense", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDncLicense() As Short
            ' Zero-length argument array, as in Test.
            Dim results() As Object = Me.Invoke("GetDncLicense", New Object(-1) {})
            ' A Nothing results(0) becomes 0 under CType to Short.
            Return CType(results(0),Short)
        End Function
        
        ''' <summary>
        ''' Nothing-state form of an operation that takes no service arguments.
        ''' </summary>
        Public Overloads Sub GetDncLicenseAsync()
            Me.GetDncLicenseAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is the only parameter, because the operation itself takes none.
        ''' </summary>
        Public Overloads Sub GetDncLicenseAsync(ByVal userState As Object)
            If (Me.GetDncLicenseOperationCompleted Is Nothing) Then
                Me.GetDncLicenseOperationCompleted = AddressOf Me.OnGetDncLicenseOperationCompleted
            End If
            ' The same zero-length argument array as the blocking GetDncLicense.
            Me.InvokeAsync("GetDncLicense", New Object(-1) {}, Me.GetDncLicenseOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for GetDncLicenseAsync.
        ''' </summary>
        Private Sub OnGetDncLicenseOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetDncLicenseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Short stays at index 0 of the Results array given to the args.
                RaiseEvent GetDncLicenseCompleted(Me, New GetDncLicenseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ModuleType is serialized by its member name. The service must know the same names.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ValidateLicense", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ValidateLicense(ByVal inCncName As String, ByVal inCncType As ModuleType) As Boolean
            ' Name comes before type, in the order the service declares.
            Dim results() As Object = Me.Invoke("ValidateLicense", New Object() {inCncName, inCncType})
            ' CType(Nothing, Boolean) gives False, the same reading as a negative answer.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Nothing-state form; it keeps the name-then-type order.
        ''' </summary>
        Public Overloads Sub ValidateLicenseAsync(ByVal inCncName As String, ByVal inCncType As ModuleType)
            Me.ValidateLicenseAsync(inCncName, inCncType, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState comes after the name and the ModuleType; the callback is cached on first use.
        ''' </summary>
        Public Overloads Sub ValidateLicenseAsync(ByVal inCncName As String, ByVal inCncType As ModuleType, ByVal userState As Object)
            If (Me.ValidateLicenseOperationCompleted Is Nothing) Then
                Me.ValidateLicenseOperationCompleted = AddressOf Me.OnValidateLicenseOperationCompleted
            End If
            ' The ModuleType is boxed into the Object array alongside the name, in the same order
            ' as the blocking call.
            Me.InvokeAsync("ValidateLicense", New Object() {inCncName, inCncType}, Me.ValidateLicenseOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for ValidateLicenseAsync.
        ''' </summary>
        Private Sub OnValidateLicenseOperationCompleted(ByVal arg As Object)
            If (Not (Me.ValidateLicenseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Boolean stays at index 0 of the Results array given to the args.
                RaiseEvent ValidateLicenseCompleted(Me, New ValidateLicenseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes only a ModuleType, no machine name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetName", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetName(ByVal inCncType As ModuleType) As String
            ' The ModuleType is the only argument; it goes out as its member name.
            Dim results() As Object = Me.Invoke("GetName", New Object() {inCncType})
            ' Nothing passes through the String cast unchanged.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Nothing-state form; the string arrives in GetNameCompleted.
        ''' </summary>
        Public Overloads Sub GetNameAsync(ByVal inCncType As ModuleType)
            Me.GetNameAsync(inCncType, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback is cached on first use, then the request starts without blocking.
        ''' </summary>
        Public Overloads Sub GetNameAsync(ByVal inCncType As ModuleType, ByVal userState As Object)
            If (Me.GetNameOperationCompleted Is Nothing) Then
                Me.GetNameOperationCompleted = AddressOf Me.OnGetNameOperationCompleted
            End If
            ' The name and argument array must match the blocking GetName call.
            Me.InvokeAsync("GetName", New Object() {inCncType}, Me.GetNameOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for GetNameAsync.
        ''' </summary>
        Private Sub OnGetNameOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetNameCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The string stays at index 0 of the Results array given to the args.
                RaiseEvent GetNameCompleted(Me, New GetNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Settings are keyed by machine name and feature name together.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetCustomSetting", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCustomSetting(ByVal inCncName As String, ByVal inFeatureName As String) As String
            ' Both keys are strings, so swapping them still compiles but asks the service for a
            ' different key pair.
            Dim results() As Object = Me.Invoke("GetCustomSetting", New Object() {inCncName, inFeatureName})
            ' Nothing passes through the String cast unchanged, so a missing setting can reach the
            ' caller as Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Nothing-state form, with the same machine-then-feature order.
        ''' </summary>
        Public Overloads Sub GetCustomSettingAsync(ByVal inCncName As String, ByVal inFeatureName As String)
            Me.GetCustomSettingAsync(inCncName, inFeatureName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback is cached on first use, then the request starts without blocking.
        ''' </summary>
        Public Overloads Sub GetCustomSettingAsync(ByVal inCncName As String, ByVal inFeatureName As String, ByVal userState As Object)
            If (Me.GetCustomSettingOperationCompleted Is Nothing) Then
                Me.GetCustomSettingOperationCompleted = AddressOf Me.OnGetCustomSettingOperationCompleted
            End If
            ' The two-element array keeps the blocking call's order of machine name, then feature
            ' name.
            Me.InvokeAsync("GetCustomSetting", New Object() {inCncName, inFeatureName}, Me.GetCustomSettingOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for GetCustomSettingAsync.
        ''' </summary>
        Private Sub OnGetCustomSettingOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCustomSettingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The setting string stays at index 0 of the Results array given to the args.
                RaiseEvent GetCustomSettingCompleted(Me, New GetCustomSettingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' A separate operation from GetCustomSetting. A value written with SetCustomLargeSetting
        ''' is read back here, not through GetCustomSetting.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetCustomLargeSetting", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCustomLargeSetting(ByVal inCncName As String, ByVal inFeatureName As String) As String
            ' Same two-key order as GetCustomSetting; only the operation name differs.
            Dim results() As Object = Me.Invoke("GetCustomLargeSetting", New Object() {inCncName, inFeatureName})
            ' Nothing passes through the String cast unchanged.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Nothing-state form; the value arrives in GetCustomLargeSettingCompleted.
        ''' </summary>
        Public Overloads Sub GetCustomLargeSettingAsync(ByVal inCncName As String, ByVal inFeatureName As String)
            Me.GetCustomLargeSettingAsync(inCncName, inFeatureName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback is cached on first use, then the request starts without blocking.
        ''' </summary>
        Public Overloads Sub GetCustomLargeSettingAsync(ByVal inCncName As String, ByVal inFeatureName As String, ByVal userState As Object)
            If (Me.GetCustomLargeSettingOperationCompleted Is Nothing) Then
                Me.GetCustomLargeSettingOperationCompleted = AddressOf Me.OnGetCustomLargeSettingOperationCompleted
            End If
            ' The name and argument array must match the blocking GetCustomLargeSetting call.
            Me.InvokeAsync("GetCustomLargeSetting", New Object() {inCncName, inFeatureName}, Me.GetCustomLargeSettingOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for GetCustomLargeSettingAsync.
        ''' </summary>
        Private Sub OnGetCustomLargeSettingOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetCustomLargeSettingCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The string stays at index 0 of the Results array given to the args.
                RaiseEvent GetCustomLargeSettingCompleted(Me, New GetCustomLargeSettingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns nothing. Failure shows only as an exception from Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetCustomLargeSetting", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetCustomLargeSetting(ByVal inCncName As String, ByVal inFeatureName As String, ByVal inValue As String)
            ' The result array is ignored because the operation has no return value.
            Me.Invoke("SetCustomLargeSetting", New Object() {inCncName, inFeatureName, inValue})
        End Sub
        
        ''' <summary>
        ''' Nothing-state form. Completion is reported only through SetCustomLargeSettingCompleted,
        ''' which carries no value.
        ''' </summary>
        Public Overloads Sub SetCustomLargeSettingAsync(ByVal inCncName As String, ByVal inFeatureName As String, ByVal inValue As String)
            Me.SetCustomLargeSettingAsync(inCncName, inFeatureName, inValue, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback is cached on first use; the three strings then go out without blocking.
        ''' </summary>
        Public Overloads Sub SetCustomLargeSettingAsync(ByVal inCncName As String, ByVal inFeatureName As String, ByVal inValue As String, ByVal userState As Object)
            If (Me.SetCustomLargeSettingOperationCompleted Is Nothing) Then
                Me.SetCustomLargeSettingOperationCompleted = AddressOf Me.OnSetCustomLargeSettingOperationCompleted
            End If
            ' The array order of machine, feature and value must match the blocking call.
            Me.InvokeAsync("SetCustomLargeSetting", New Object() {inCncName, inFeatureName, inValue}, Me.SetCustomLargeSettingOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for SetCustomLargeSettingAsync.
        ''' </summary>
        Private Sub OnSetCustomLargeSettingOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetCustomLargeSettingCompletedEvent) Is Nothing) Then
                ' invokeArgs.Results is not read here; only Error, Cancelled and UserState reach
                ' the handler.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' No result to carry, so the plain AsyncCompletedEventArgs is used.
                RaiseEvent SetCustomLargeSettingCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Pairs with GetCustomSetting; same key order of machine name, then feature name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetCustomSetting", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetCustomSetting(ByVal inCncName As String, ByVal inFeatureName As String, ByVal inValue As String)
            ' The array Invoke returns is discarded. Success means only that no exception was
            ' thrown.
            Me.Invoke("SetCustomSetting", New Object() {inCncName, inFeatureName, inValue})
        End Sub
        
        ''' <summary>
        ''' Nothing-state form; success or failure is reported through SetCustomSettingCompleted.
        ''' </summary>
        Public Overloads Sub SetCustomSettingAsync(ByVal inCncName As String, ByVal inFeatureName As String, ByVal inValue As String)
            Me.SetCustomSettingAsync(inCncName, inFeatureName, inValue, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback is cached on first use; the three strings then go out without blocking.
        ''' </summary>
        Public Overloads Sub SetCustomSettingAsync(ByVal inCncName As String, ByVal inFeatureName As String, ByVal inValue As String, ByVal userState As Object)
            If (Me.SetCustomSettingOperationCompleted Is Nothing) Then
                Me.SetCustomSettingOperationCompleted = AddressOf Me.OnSetCustomSettingOperationCompleted
            End If
            ' The order of machine, feature and value must match the blocking SetCustomSetting.
            Me.InvokeAsync("SetCustomSetting", New Object() {inCncName, inFeatureName, inValue}, Me.SetCustomSettingOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for SetCustomSettingAsync.
        ''' </summary>
        Private Sub OnSetCustomSettingOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetCustomSettingCompletedEvent) Is Nothing) Then
                ' Only Error, Cancelled and UserState are passed on; the result array is not read.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' No result to carry, so the plain AsyncCompletedEventArgs is used.
                RaiseEvent SetCustomSettingCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Integer result for the named machine. The unit is whatever the service returns; nothing
        ''' is converted here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetNoMovementPausedThreshold", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetNoMovementPausedThreshold(ByVal inCncName As String) As Integer
            ' The machine name is the only argument.
            Dim results() As Object = Me.Invoke("GetNoMovementPausedThreshold", New Object() {inCncName})
            ' A Nothing results(0) becomes 0, which reads the same as a threshold of 0.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Nothing-state form; the Integer arrives in GetNoMovementPausedThresholdCompleted.
        ''' </summary>
        Public Overloads Sub GetNoMovementPausedThresholdAsync(ByVal inCncName As String)
            Me.GetNoMovementPausedThresholdAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback is cached on first use, then the request starts without blocking.
        ''' </summary>
        Public Overloads Sub GetNoMovementPausedThresholdAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetNoMovementPausedThresholdOperationCompleted Is Nothing) Then
                Me.GetNoMovementPausedThresholdOperationCompleted = AddressOf Me.OnGetNoMovementPausedThresholdOperationCompleted
            End If
            ' The name and argument array must match the blocking call.
            Me.InvokeAsync("GetNoMovementPausedThreshold", New Object() {inCncName}, Me.GetNoMovementPausedThresholdOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for GetNoMovementPausedThresholdAsync.
        ''' </summary>
        Private Sub OnGetNoMovementPausedThresholdOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetNoMovementPausedThresholdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Integer stays at index 0 of the Results array given to the args.
                RaiseEvent GetNoMovementPausedThresholdCompleted(Me, New GetNoMovementPausedThresholdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike the other per-machine reads, this one also takes the ModuleType. Both go in the
        ''' order name, then type.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetPollInterval", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPollInterval(ByVal inCncName As String, ByVal inCncType As ModuleType) As Integer
            ' The ModuleType is boxed next to the name; its member name is what the service
            ' receives.
            Dim results() As Object = Me.Invoke("GetPollInterval", New Object() {inCncName, inCncType})
            ' A Nothing results(0) becomes 0 under CType to Integer.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Nothing-state form, keeping the name-then-type order.
        ''' </summary>
        Public Overloads Sub GetPollIntervalAsync(ByVal inCncName As String, ByVal inCncType As ModuleType)
            Me.GetPollIntervalAsync(inCncName, inCncType, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState comes last; the callback is cached on first use.
        ''' </summary>
        Public Overloads Sub GetPollIntervalAsync(ByVal inCncName As String, ByVal inCncType As ModuleType, ByVal userState As Object)
            If (Me.GetPollIntervalOperationCompleted Is Nothing) Then
                Me.GetPollIntervalOperationCompleted = AddressOf Me.OnGetPollIntervalOperationCompleted
            End If
            ' The array order must match GetPollInterval: name first, type second.
            Me.InvokeAsync("GetPollInterval", New Object() {inCncName, inCncType}, Me.GetPollIntervalOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for GetPollIntervalAsync.
        ''' </summary>
        Private Sub OnGetPollIntervalOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetPollIntervalCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Integer stays at index 0 of the Results array given to the args.
                RaiseEvent GetPollIntervalCompleted(Me, New GetPollIntervalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Integer result for the named machine, passed through unconverted.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetIdleReasonReminderThreshold", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetIdleReasonReminderThreshold(ByVal inCncName As String) As Integer
            ' The machine name is the only argument.
            Dim results() As Object = Me.Invoke("GetIdleReasonReminderThreshold", New Object() {inCncName})
            ' A Nothing results(0) becomes 0 under CType to Integer.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Nothing-state form; the Integer arrives in GetIdleReasonReminderThresholdCompleted.
        ''' </summary>
        Public Overloads Sub GetIdleReasonReminderThresholdAsync(ByVal inCncName As String)
            Me.GetIdleReasonReminderThresholdAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback is cached on first use, then the request starts without blocking.
        ''' </summary>
        Public Overloads Sub GetIdleReasonReminderThresholdAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetIdleReasonReminderThresholdOperationCompleted Is Nothing) Then
                Me.GetIdleReasonReminderThresholdOperationCompleted = AddressOf Me.OnGetIdleReasonReminderThresholdOperationCompleted
            End If
            ' The name and argument array must match the blocking call.
            Me.InvokeAsync("GetIdleReasonReminderThreshold", New Object() {inCncName}, Me.GetIdleReasonReminderThresholdOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for GetIdleReasonReminderThresholdAsync.
        ''' </summary>
        Private Sub OnGetIdleReasonReminderThresholdOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetIdleReasonReminderThresholdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Integer stays at index 0 of the Results array given to the args.
                RaiseEvent GetIdleReasonReminderThresholdCompleted(Me, New GetIdleReasonReminderThresholdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns the names for one ModuleType as a string array.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMachineList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMachineList(ByVal inModule As ModuleType) As String()
            ' The ModuleType is the only argument, so the list spans every machine of that type.
            Dim results() As Object = Me.Invoke("GetMachineList", New Object() {inModule})
            ' CType passes Nothing through for arrays, so an absent list arrives as Nothing, not
            ' as a zero-length array.
            Return CType(results(0),String())
        End Function
        
        ''' <summary>
        ''' Nothing-state form; the array arrives in GetMachineListCompleted.
        ''' </summary>
        Public Overloads Sub GetMachineListAsync(ByVal inModule As ModuleType)
            Me.GetMachineListAsync(inModule, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback is cached on first use, then the request starts without blocking.
        ''' </summary>
        Public Overloads Sub GetMachineListAsync(ByVal inModule As ModuleType, ByVal userState As Object)
            If (Me.GetMachineListOperationCompleted Is Nothing) Then
                Me.GetMachineListOperationCompleted = AddressOf Me.OnGetMachineListOperationCompleted
            End If
            ' The name and argument array must match the blocking GetMachineList call.
            Me.InvokeAsync("GetMachineList", New Object() {inModule}, Me.GetMachineListOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for GetMachineListAsync.
        ''' </summary>
        Private Sub OnGetMachineListOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMachineListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The string array stays at index 0 of the Results array given to the args.
                RaiseEvent GetMachineListCompleted(Me, New GetMachineListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Looks up a name from a ModuleType and numeric identifier. GetIdentifier below maps the
        ''' other way.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMachineByIdentifier", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMachineByIdentifier(ByVal inModule As ModuleType, ByVal inIdentifier As Integer) As String
            ' Module comes first, then the identifier, matching the service's parameter order.
            Dim results() As Object = Me.Invoke("GetMachineByIdentifier", New Object() {inModule, inIdentifier})
            ' Nothing passes through the String cast, so an identifier with no match can reach the
            ' caller as Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Nothing-state form, keeping module first, then identifier.
        ''' </summary>
        Public Overloads Sub GetMachineByIdentifierAsync(ByVal inModule As ModuleType, ByVal inIdentifier As Integer)
            Me.GetMachineByIdentifierAsync(inModule, inIdentifier, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState comes after both keys; the callback is cached on first use.
        ''' </summary>
        Public Overloads Sub GetMachineByIdentifierAsync(ByVal inModule As ModuleType, ByVal inIdentifier As Integer, ByVal userState As Object)
            If (Me.GetMachineByIdentifierOperationCompleted Is Nothing) Then
                Me.GetMachineByIdentifierOperationCompleted = AddressOf Me.OnGetMachineByIdentifierOperationCompleted
            End If
            ' Module first, then identifier, the same as the blocking call.
            Me.InvokeAsync("GetMachineByIdentifier", New Object() {inModule, inIdentifier}, Me.GetMachineByIdentifierOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for GetMachineByIdentifierAsync.
        ''' </summary>
        Private Sub OnGetMachineByIdentifierOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMachineByIdentifierCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The name stays at index 0 of the Results array given to the args.
                RaiseEvent GetMachineByIdentifierCompleted(Me, New GetMachineByIdentifierCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Reverse of GetMachineByIdentifier. Module comes first here too, then the name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetIdentifier", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetIdentifier(ByVal inModule As ModuleType, ByVal inCncName As String) As Integer
            ' The argument order is reversed from the per-machine reads above: module first, then
            ' name.
            Dim results() As Object = Me.Invoke("GetIdentifier", New Object() {inModule, inCncName})
            ' A Nothing results(0) becomes 0, which a caller cannot tell apart from a real
            ' identifier of 0.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Nothing-state form, keeping module first, then name.
        ''' </summary>
        Public Overloads Sub GetIdentifierAsync(ByVal inModule As ModuleType, ByVal inCncName As String)
            Me.GetIdentifierAsync(inModule, inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState comes after both keys; the callback is cached on first use.
        ''' </summary>
        Public Overloads Sub GetIdentifierAsync(ByVal inModule As ModuleType, ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetIdentifierOperationCompleted Is Nothing) Then
                Me.GetIdentifierOperationCompleted = AddressOf Me.OnGetIdentifierOperationCompleted
            End If
            ' Module first, then name, the same as the blocking GetIdentifier.
            Me.InvokeAsync("GetIdentifier", New Object() {inModule, inCncName}, Me.GetIdentifierOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for GetIdentifierAsync.
        ''' </summary>
        Private Sub OnGetIdentifierOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetIdentifierCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Integer stays at index 0 of the Results array given to the args.
                RaiseEvent GetIdentifierCompleted(Me, New GetIdentifierCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending call started with this userState. The event for that call then
        ''' reports Cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards unchanged. The Shadows declaration changes only which member a caller typed
            ' as this class binds to, not what happens.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Called only from the constructor and the Url setter. Example: host localhost on port
        ''' 8080 gives True. The same host with no port uses the default 80 and gives False. A
        ''' loopback IP address also gives False, because only the host name is compared.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing counts as non-local, and so does the String.Empty instance itself.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' Returning False here makes the constructor treat a Nothing setting as non-local,
                ' so it marks the credential choice as explicit.
                Return false
            End If
            ' System.Uri throws UriFormatException for a relative or malformed URL. A bad settings
            ' value therefore fails in the constructor, and a bad assignment fails in the Url
            ' setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Port 1024 counts as local; ports below 1024, including the default 80 and 443, do
            ' not.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                ' The host comparison is ordinal and ignores case, so any casing of localhost
                ' matches.
                Return true
            End If
            ' Every other host, and localhost on a port below 1024, ends here.
            Return false
        End Function
    End Class
    
End Namespace
