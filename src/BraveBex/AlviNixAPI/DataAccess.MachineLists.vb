' Client for a remote SOAP service holding machine data: shift timing, machine groups and lists,
' license checks, map placement, part ID lists, permitted modes and idle reasons, and an
' availability flag. Each operation has a blocking function that sends the request through the
' base class's Invoke and casts the first element of the returned array to the declared type.
' Async overloads start the same request through InvokeAsync and cache a per-operation
' SendOrPostCallback that points at a private On...OperationCompleted method. That method
' repackages the library's completion data into a typed event args object and raises the public
' ...Completed event. Callers must attach a handler before the reply arrives, or the result is
' dropped.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace AlviNixAPI
    
    Partial Public Class DataAccess
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        Public Overloads Sub GetMachineCountAsync(ByVal userState As Object)
            ' The completion delegate is built on the first async call and stored in the field, so
            ' every later GetMachineCountAsync call reuses that same instance.
            If (Me.GetMachineCountOperationCompleted Is Nothing) Then
                ' AddressOf binds the private handler to this instance, so the reply is reported
                ' through this proxy's own events.
                Me.GetMachineCountOperationCompleted = AddressOf Me.OnGetMachineCountOperationCompleted
            End If
            ' New Object(-1) {} is a zero-length array because the operation takes no arguments.
            ' The userState travels with the request and comes back unchanged in the completion
            ' args, which lets a caller with several calls in flight match each reply to its
            ' request.
            Me.InvokeAsync("GetMachineCount", New Object(-1) {}, Me.GetMachineCountOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the completion data that InvokeAsync hands to the cached callback once a reply,
        ''' fault or cancellation is in. InvokeAsync posts this through the SynchronizationContext
        ''' captured when the call started, so in a WinForms or WPF app it runs on the thread that
        ''' made the call.
        ''' </summary>
        Private Sub OnGetMachineCountOperationCompleted(ByVal arg As Object)
            ' GetMachineCountCompletedEvent is the hidden backing delegate of the
            ' GetMachineCountCompleted event. It is Nothing while no handler is attached, and in
            ' that case the outcome, including any error, is discarded without notice.
            If (Not (Me.GetMachineCountCompletedEvent) Is Nothing) Then
                ' The parameter is typed Object because SendOrPostCallback has that signature; the
                ' cast recovers the InvokeCompletedEventArgs the base class actually passes.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' All four values are forwarded unchanged. Results is the raw object array, whose
                ' first element holds the return value exactly as the synchronous methods read it.
                ' Error carries the exception when the call failed or the server returned a fault.
                RaiseEvent GetMachineCountCompleted(Me, New GetMachineCountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetShiftStart", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetShiftStart(ByVal inCncName As String) As Date
            ' Invoke finds this class's method by the name in the string, reads its
            ' SoapDocumentMethod attribute and serializes the array's items in parameter order.
            ' The string must therefore match the method name, and the array must follow the
            ' signature. With Wrapped style, the argument goes out as a child element named
            ' inCncName, so renaming the parameter changes the message on the wire.
            Dim results() As Object = Me.Invoke("GetShiftStart", New Object() {inCncName})
            ' results(0) is the return value. Invoke blocks until the reply arrives and throws on
            ' a SOAP fault or a transport error, so this line only runs on success. By the
            ' language's conversion rules, a Nothing here would become Date's default value rather
            ' than fail.
            Return CType(results(0),Date)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetShiftStartAsync(ByVal inCncName As String)
            ' Passes Nothing as userState, so replies to overlapping calls made through this
            ' overload cannot be told apart by userState.
            Me.GetShiftStartAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetShiftStartAsync(ByVal inCncName As String, ByVal userState As Object)
            ' The cached delegate is separate from the other operations' delegates, so each
            ' operation's replies reach only its own handler and event.
            If (Me.GetShiftStartOperationCompleted Is Nothing) Then
                Me.GetShiftStartOperationCompleted = AddressOf Me.OnGetShiftStartOperationCompleted
            End If
            ' The argument array mirrors the synchronous GetShiftStart call, and the operation
            ' name selects the same attribute metadata. Both paths therefore send identical
            ' requests and differ only in how the reply is delivered.
            Me.InvokeAsync("GetShiftStart", New Object() {inCncName}, Me.GetShiftStartOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once per completed GetShiftStartAsync call, whether it succeeded, failed or was
        ''' cancelled.
        ''' </summary>
        Private Sub OnGetShiftStartOperationCompleted(ByVal arg As Object)
            ' With no subscriber to GetShiftStartCompleted, nothing is raised and the reply is
            ' lost; subscribe before calling GetShiftStartAsync.
            If (Not (Me.GetShiftStartCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A handler should check Error and Cancelled before reading the result, because
                ' Results carries no Date when the call did not succeed.
                RaiseEvent GetShiftStartCompleted(Me, New GetShiftStartCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetCurrentShiftProfile", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCurrentShiftProfile(ByVal inCncName As String) As ShiftProfile
            ' The machine name is the only argument and is serialized in the wrapper element just
            ' like the other per-machine calls. XmlSerializer builds the ShiftProfile object from
            ' the response element before Invoke returns.
            Dim results() As Object = Me.Invoke("GetCurrentShiftProfile", New Object() {inCncName})
            ' The CType only changes the static type of an object that is already a ShiftProfile.
            ' If the reply has no profile element, results(0) is Nothing and so is the return
            ' value.
            Return CType(results(0),ShiftProfile)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCurrentShiftProfileAsync(ByVal inCncName As String)
            ' Convenience overload that supplies Nothing as userState.
            Me.GetCurrentShiftProfileAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCurrentShiftProfileAsync(ByVal inCncName As String, ByVal userState As Object)
            ' The delegate is created lazily rather than in the constructor, so an instance that
            ' never uses this operation asynchronously never allocates it.
            If (Me.GetCurrentShiftProfileOperationCompleted Is Nothing) Then
                Me.GetCurrentShiftProfileOperationCompleted = AddressOf Me.OnGetCurrentShiftProfileOperationCompleted
            End If
            ' Starts the request and returns immediately. The outcome arrives only through
            ' GetCurrentShiftProfileCompleted, never as a return value or a thrown exception from
            ' this call.
            Me.InvokeAsync("GetCurrentShiftProfile", New Object() {inCncName}, Me.GetCurrentShiftProfileOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCurrentShiftProfileOperationCompleted(ByVal arg As Object)
            ' Only raises the event when at least one handler is attached to
            ' GetCurrentShiftProfileCompleted.
            If (Not (Me.GetCurrentShiftProfileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Errors from the async call are not thrown here; they reach the handler through
                ' the Error value in the args.
                RaiseEvent GetCurrentShiftProfileCompleted(Me, New GetCurrentShiftProfileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMachineGroups", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMachineGroups() As String()
            ' No arguments, so an empty array is sent and the request body holds only the empty
            ' wrapper element.
            Dim results() As Object = Me.Invoke("GetMachineGroups", New Object(-1) {})
            ' CType on a Nothing array yields Nothing, so callers should be ready for Nothing as
            ' well as for an empty array when no groups come back.
            Return CType(results(0),String())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetMachineGroupsAsync()
            ' Forwards to the userState overload with Nothing.
            Me.GetMachineGroupsAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetMachineGroupsAsync(ByVal userState As Object)
            ' The lazy check keeps one delegate per proxy instance for this operation, no matter
            ' how many times GetMachineGroupsAsync is called.
            If (Me.GetMachineGroupsOperationCompleted Is Nothing) Then
                Me.GetMachineGroupsOperationCompleted = AddressOf Me.OnGetMachineGroupsOperationCompleted
            End If
            ' Same empty argument array as the synchronous GetMachineGroups, so both produce the
            ' same message.
            Me.InvokeAsync("GetMachineGroups", New Object(-1) {}, Me.GetMachineGroupsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMachineGroupsOperationCompleted(ByVal arg As Object)
            ' Without a subscriber to GetMachineGroupsCompleted, the group list from the reply is
            ' dropped.
            If (Not (Me.GetMachineGroupsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array is handed to GetMachineGroupsCompletedEventArgs. Error and
                ' Cancelled tell the handler whether that array holds a real reply.
                RaiseEvent GetMachineGroupsCompleted(Me, New GetMachineGroupsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/ValidateLicense", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ValidateLicense(ByVal inCncName As String, ByVal inCncType As ModuleType) As Boolean
            ' Two arguments, sent in signature order: the machine name, then the ModuleType value.
            ' XmlSerializer writes the enum as its member name, so the member names must match
            ' what the service expects.
            Dim results() As Object = Me.Invoke("ValidateLicense", New Object() {inCncName, inCncType})
            ' A False answer is an ordinary reply, while a transport error or SOAP fault makes
            ' Invoke throw. A rejected license and a failed call therefore reach the caller by
            ' different paths.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ValidateLicenseAsync(ByVal inCncName As String, ByVal inCncType As ModuleType)
            ' Supplies Nothing as userState and keeps both arguments in the same order.
            Me.ValidateLicenseAsync(inCncName, inCncType, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ValidateLicenseAsync(ByVal inCncName As String, ByVal inCncType As ModuleType, ByVal userState As Object)
            ' Shares nothing with the other operations' callbacks except the pattern, so changing
            ' this handler affects only ValidateLicense replies.
            If (Me.ValidateLicenseOperationCompleted Is Nothing) Then
                Me.ValidateLicenseOperationCompleted = AddressOf Me.OnValidateLicenseOperationCompleted
            End If
            ' The argument array must list inCncName before inCncType, as the synchronous call
            ' does; swapping them would not match the signature Invoke serializes against.
            Me.InvokeAsync("ValidateLicense", New Object() {inCncName, inCncType}, Me.ValidateLicenseOperationCompleted, userState)
        End Sub
        
        Private Sub OnValidateLicenseOperationCompleted(ByVal arg As Object)
            ' Skips raising ValidateLicenseCompleted when no handler is attached.
            If (Not (Me.ValidateLicenseCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Boolean answer stays inside the raw Results array until the typed args
                ' object exposes it to the handler.
                RaiseEvent ValidateLicenseCompleted(Me, New ValidateLicenseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMachinesInGroup", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMachinesInGroup(ByVal inGroupName As String) As String()
            ' Sends the group name as the only argument, serialized as an element named
            ' inGroupName.
            Dim results() As Object = Me.Invoke("GetMachinesInGroup", New Object() {inGroupName})
            ' The machine names come back as a String array, or as Nothing if the reply holds no
            ' array, following the same conversion rule as the other list calls.
            Return CType(results(0),String())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetMachinesInGroupAsync(ByVal inGroupName As String)
            ' Forwards with Nothing as userState.
            Me.GetMachinesInGroupAsync(inGroupName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetMachinesInGroupAsync(ByVal inGroupName As String, ByVal userState As Object)
            ' Builds the callback once for this operation and keeps it for the life of the proxy.
            If (Me.GetMachinesInGroupOperationCompleted Is Nothing) Then
                Me.GetMachinesInGroupOperationCompleted = AddressOf Me.OnGetMachinesInGroupOperationCompleted
            End If
            ' Passes inGroupName in the same one-element array the blocking call uses.
            Me.InvokeAsync("GetMachinesInGroup", New Object() {inGroupName}, Me.GetMachinesInGroupOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMachinesInGroupOperationCompleted(ByVal arg As Object)
            ' GetMachinesInGroupCompletedEvent is Nothing until someone handles
            ' GetMachinesInGroupCompleted.
            If (Not (Me.GetMachinesInGroupCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the reply data and userState unchanged, so a caller querying several
                ' groups at once can use userState to match replies to group names.
                RaiseEvent GetMachinesInGroupCompleted(Me, New GetMachinesInGroupCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMachineList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMachineList() As String()
            ' Takes no arguments and returns every machine name the service reports in one round
            ' trip.
            Dim results() As Object = Me.Invoke("GetMachineList", New Object(-1) {})
            ' As with the other String() operations, a missing array comes back as Nothing rather
            ' than an empty array.
            Return CType(results(0),String())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetMachineListAsync()
            ' Forwards to the userState overload with Nothing.
            Me.GetMachineListAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetMachineListAsync(ByVal userState As Object)
            ' One cached callback per operation; this one routes only GetMachineList replies.
            If (Me.GetMachineListOperationCompleted Is Nothing) Then
                Me.GetMachineListOperationCompleted = AddressOf Me.OnGetMachineListOperationCompleted
            End If
            ' Returns at once, and the list arrives later through GetMachineListCompleted.
            Me.InvokeAsync("GetMachineList", New Object(-1) {}, Me.GetMachineListOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMachineListOperationCompleted(ByVal arg As Object)
            ' Without a handler on GetMachineListCompleted, the reply is discarded.
            If (Not (Me.GetMachineListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the raw results, the error, the cancel flag and the userState into the
                ' typed args object.
                RaiseEvent GetMachineListCompleted(Me, New GetMachineListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMapPage", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMapPage(ByVal inCncName As String) As Integer
            ' GetMapPage, GetMapLeft, GetMapTop, GetMapHeight and GetMapWidth each cost a separate
            ' round trip. Reading one machine's full placement therefore takes five requests, and
            ' their Async forms can be started together instead of waiting for each in turn.
            Dim results() As Object = Me.Invoke("GetMapPage", New Object() {inCncName})
            ' For an Integer, a Nothing in results(0) would convert to 0, which cannot be told
            ' apart from a real 0 value.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetMapPageAsync(ByVal inCncName As String)
            ' Supplies Nothing as userState.
            Me.GetMapPageAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetMapPageAsync(ByVal inCncName As String, ByVal userState As Object)
            ' The lazily created callback is reused by every later GetMapPageAsync call on this
            ' instance.
            If (Me.GetMapPageOperationCompleted Is Nothing) Then
                Me.GetMapPageOperationCompleted = AddressOf Me.OnGetMapPageOperationCompleted
            End If
            ' If the five map calls run at once, give each a distinct userState, or the handlers
            ' cannot tell which machine a reply belongs to.
            Me.InvokeAsync("GetMapPage", New Object() {inCncName}, Me.GetMapPageOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMapPageOperationCompleted(ByVal arg As Object)
            ' No event is raised while GetMapPageCompleted has no handler.
            If (Not (Me.GetMapPageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetMapPageCompleted(Me, New GetMapPageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMapLeft", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMapLeft(ByVal inCncName As String) As Integer
            ' Same single-argument request shape as GetMapPage, so only the operation name in the
            ' string differs.
            Dim results() As Object = Me.Invoke("GetMapLeft", New Object() {inCncName})
            ' Converts the first result to Integer; any Integer value the service returns passes
            ' through unchanged.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetMapLeftAsync(ByVal inCncName As String)
            ' Forwards with Nothing as userState.
            Me.GetMapLeftAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetMapLeftAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetMapLeftOperationCompleted Is Nothing) Then
                Me.GetMapLeftOperationCompleted = AddressOf Me.OnGetMapLeftOperationCompleted
            End If
            ' The operation name string and the callback must belong to the same operation, or
            ' replies would be routed to the wrong handler.
            Me.InvokeAsync("GetMapLeft", New Object() {inCncName}, Me.GetMapLeftOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMapLeftOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMapLeftCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the reply to GetMapLeftCompleted subscribers.
                RaiseEvent GetMapLeftCompleted(Me, New GetMapLeftCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMapTop", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMapTop(ByVal inCncName As String) As Integer
            ' One-argument request keyed by machine name.
            Dim results() As Object = Me.Invoke("GetMapTop", New Object() {inCncName})
            ' Returns the first element as an Integer.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetMapTopAsync(ByVal inCncName As String)
            ' Passes Nothing as userState.
            Me.GetMapTopAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetMapTopAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetMapTopOperationCompleted Is Nothing) Then
                Me.GetMapTopOperationCompleted = AddressOf Me.OnGetMapTopOperationCompleted
            End If
            ' Starts the request and returns at once; the value arrives only through
            ' GetMapTopCompleted.
            Me.InvokeAsync("GetMapTop", New Object() {inCncName}, Me.GetMapTopOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMapTopOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMapTopCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the raw outcome to the typed args for GetMapTopCompleted.
                RaiseEvent GetMapTopCompleted(Me, New GetMapTopCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMapHeight", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMapHeight(ByVal inCncName As String) As Integer
            ' The machine name is the only argument, sent as the inCncName element.
            Dim results() As Object = Me.Invoke("GetMapHeight", New Object() {inCncName})
            ' The value is used exactly as returned; no range check is made on this side.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetMapHeightAsync(ByVal inCncName As String)
            ' Forwards with Nothing as userState.
            Me.GetMapHeightAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetMapHeightAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetMapHeightOperationCompleted Is Nothing) Then
                Me.GetMapHeightOperationCompleted = AddressOf Me.OnGetMapHeightOperationCompleted
            End If
            ' Uses the same argument array as the synchronous GetMapHeight.
            Me.InvokeAsync("GetMapHeight", New Object() {inCncName}, Me.GetMapHeightOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMapHeightOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMapHeightCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises GetMapHeightCompleted with the unchanged reply data.
                RaiseEvent GetMapHeightCompleted(Me, New GetMapHeightCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMapWidth", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMapWidth(ByVal inCncName As String) As Integer
            ' The last of the five map calls, with the same request shape.
            Dim results() As Object = Me.Invoke("GetMapWidth", New Object() {inCncName})
            ' As with the other Integer calls, a Nothing in results(0) would become 0.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetMapWidthAsync(ByVal inCncName As String)
            ' Supplies Nothing as userState.
            Me.GetMapWidthAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetMapWidthAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetMapWidthOperationCompleted Is Nothing) Then
                Me.GetMapWidthOperationCompleted = AddressOf Me.OnGetMapWidthOperationCompleted
            End If
            ' Starts the request without blocking; the width arrives in GetMapWidthCompleted.
            Me.InvokeAsync("GetMapWidth", New Object() {inCncName}, Me.GetMapWidthOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMapWidthOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMapWidthCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises GetMapWidthCompleted with the reply data.
                RaiseEvent GetMapWidthCompleted(Me, New GetMapWidthCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RTGetPartIDList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RTGetPartIDList() As String()
            ' Takes no filter and so asks for the full part ID list; the filtered variants below
            ' narrow it on the server.
            Dim results() As Object = Me.Invoke("RTGetPartIDList", New Object(-1) {})
            ' A large result is transferred and deserialized in a single reply;
            ' RTGetFilteredPartIDListLimited bounds the size.
            Return CType(results(0),String())
        End Function
        
        '''<remarks/>
        Public Overloads Sub RTGetPartIDListAsync()
            ' Forwards with Nothing as userState.
            Me.RTGetPartIDListAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RTGetPartIDListAsync(ByVal userState As Object)
            If (Me.RTGetPartIDListOperationCompleted Is Nothing) Then
                Me.RTGetPartIDListOperationCompleted = AddressOf Me.OnRTGetPartIDListOperationCompleted
            End If
            ' Sends an empty argument array, like the synchronous call.
            Me.InvokeAsync("RTGetPartIDList", New Object(-1) {}, Me.RTGetPartIDListOperationCompleted, userState)
        End Sub
        
        Private Sub OnRTGetPartIDListOperationCompleted(ByVal arg As Object)
            If (Not (Me.RTGetPartIDListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises RTGetPartIDListCompleted with the raw results.
                RaiseEvent RTGetPartIDListCompleted(Me, New RTGetPartIDListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RTGetFilteredPartIDList", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RTGetFilteredPartIDList(ByVal inFilter As String) As String()
            ' inFilter is sent as is; this proxy does no matching itself, so the filter syntax is
            ' whatever the service accepts.
            Dim results() As Object = Me.Invoke("RTGetFilteredPartIDList", New Object() {inFilter})
            ' Returns the matching IDs, or Nothing when the reply has no array.
            Return CType(results(0),String())
        End Function
        
        '''<remarks/>
        Public Overloads Sub RTGetFilteredPartIDListAsync(ByVal inFilter As String)
            ' Passes Nothing as userState.
            Me.RTGetFilteredPartIDListAsync(inFilter, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RTGetFilteredPartIDListAsync(ByVal inFilter As String, ByVal userState As Object)
            If (Me.RTGetFilteredPartIDListOperationCompleted Is Nothing) Then
                Me.RTGetFilteredPartIDListOperationCompleted = AddressOf Me.OnRTGetFilteredPartIDListOperationCompleted
            End If
            ' Sends the filter in the same one-element array the blocking call uses.
            Me.InvokeAsync("RTGetFilteredPartIDList", New Object() {inFilter}, Me.RTGetFilteredPartIDListOperationCompleted, userState)
        End Sub
        
        Private Sub OnRTGetFilteredPartIDListOperationCompleted(ByVal arg As Object)
            If (Not (Me.RTGetFilteredPartIDListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises RTGetFilteredPartIDListCompleted with the reply data.
                RaiseEvent RTGetFilteredPartIDListCompleted(Me, New RTGetFilteredPartIDListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RTGetFilteredPartIDListLimited", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RTGetFilteredPartIDListLimited(ByVal inFilter As String, ByVal inMaxReturned As Integer) As String()
            ' Two arguments in signature order, filter first. inMaxReturned is passed through
            ' unchanged, so any limit, including 0 or a negative value, is applied or rejected by
            ' the service.
            Dim results() As Object = Me.Invoke("RTGetFilteredPartIDListLimited", New Object() {inFilter, inMaxReturned})
            ' The array length is not checked here, so callers should not assume the limit was
            ' honored.
            Return CType(results(0),String())
        End Function
        
        '''<remarks/>
        Public Overloads Sub RTGetFilteredPartIDListLimitedAsync(ByVal inFilter As String, ByVal inMaxReturned As Integer)
            ' Forwards both arguments with Nothing as userState.
            Me.RTGetFilteredPartIDListLimitedAsync(inFilter, inMaxReturned, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RTGetFilteredPartIDListLimitedAsync(ByVal inFilter As String, ByVal inMaxReturned As Integer, ByVal userState As Object)
            If (Me.RTGetFilteredPartIDListLimitedOperationCompleted Is Nothing) Then
                Me.RTGetFilteredPartIDListLimitedOperationCompleted = AddressOf Me.OnRTGetFilteredPartIDListLimitedOperationCompleted
            End If
            ' Argument order must match RTGetFilteredPartIDListLimited's signature, with inFilter
            ' then inMaxReturned.
            Me.InvokeAsync("RTGetFilteredPartIDListLimited", New Object() {inFilter, inMaxReturned}, Me.RTGetFilteredPartIDListLimitedOperationCompleted, userState)
        End Sub
        
        Private Sub OnRTGetFilteredPartIDListLimitedOperationCompleted(ByVal arg As Object)
            If (Not (Me.RTGetFilteredPartIDListLimitedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises RTGetFilteredPartIDListLimitedCompleted with the unchanged reply data.
                RaiseEvent RTGetFilteredPartIDListLimitedCompleted(Me, New RTGetFilteredPartIDListLimitedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RTGetPermissableMachineModes", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RTGetPermissableMachineModes() As String()
            ' Takes no arguments and returns the list of permitted modes as strings.
            Dim results() As Object = Me.Invoke("RTGetPermissableMachineModes", New Object(-1) {})
            ' Nothing comes back if the reply holds no array.
            Return CType(results(0),String())
        End Function
        
        '''<remarks/>
        Public Overloads Sub RTGetPermissableMachineModesAsync()
            ' Forwards with Nothing as userState.
            Me.RTGetPermissableMachineModesAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RTGetPermissableMachineModesAsync(ByVal userState As Object)
            If (Me.RTGetPermissableMachineModesOperationCompleted Is Nothing) Then
                Me.RTGetPermissableMachineModesOperationCompleted = AddressOf Me.OnRTGetPermissableMachineModesOperationCompleted
            End If
            ' Empty argument array, the same as the blocking call.
            Me.InvokeAsync("RTGetPermissableMachineModes", New Object(-1) {}, Me.RTGetPermissableMachineModesOperationCompleted, userState)
        End Sub
        
        Private Sub OnRTGetPermissableMachineModesOperationCompleted(ByVal arg As Object)
            If (Not (Me.RTGetPermissableMachineModesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises RTGetPermissableMachineModesCompleted with the reply data.
                RaiseEvent RTGetPermissableMachineModesCompleted(Me, New RTGetPermissableMachineModesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RTGetPermissableIdleReasons", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RTGetPermissableIdleReasons() As String()
            ' Takes no arguments and returns the permitted idle reasons as strings.
            Dim results() As Object = Me.Invoke("RTGetPermissableIdleReasons", New Object(-1) {})
            ' Same Nothing-or-array result rule as the other list operations.
            Return CType(results(0),String())
        End Function
        
        '''<remarks/>
        Public Overloads Sub RTGetPermissableIdleReasonsAsync()
            ' Supplies Nothing as userState.
            Me.RTGetPermissableIdleReasonsAsync(Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub RTGetPermissableIdleReasonsAsync(ByVal userState As Object)
            If (Me.RTGetPermissableIdleReasonsOperationCompleted Is Nothing) Then
                Me.RTGetPermissableIdleReasonsOperationCompleted = AddressOf Me.OnRTGetPermissableIdleReasonsOperationCompleted
            End If
            ' Returns at once; the reasons arrive via RTGetPermissableIdleReasonsCompleted.
            Me.InvokeAsync("RTGetPermissableIdleReasons", New Object(-1) {}, Me.RTGetPermissableIdleReasonsOperationCompleted, userState)
        End Sub
        
        Private Sub OnRTGetPermissableIdleReasonsOperationCompleted(ByVal arg As Object)
            If (Not (Me.RTGetPermissableIdleReasonsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises RTGetPermissableIdleReasonsCompleted with the raw results.
                RaiseEvent RTGetPermissableIdleReasonsCompleted(Me, New RTGetPermissableIdleReasonsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetAvailable", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAvailable(ByVal inCncName As String) As Boolean
            ' Reads the availability flag for one machine, the value SetAvailable writes.
            Dim results() As Object = Me.Invoke("GetAvailable", New Object() {inCncName})
            ' False is a normal reply, while failures surface as exceptions from Invoke.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetAvailableAsync(ByVal inCncName As String)
            ' Forwards with Nothing as userState.
            Me.GetAvailableAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetAvailableAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetAvailableOperationCompleted Is Nothing) Then
                Me.GetAvailableOperationCompleted = AddressOf Me.OnGetAvailableOperationCompleted
            End If
            ' Sends the machine name in a one-element array.
            Me.InvokeAsync("GetAvailable", New Object() {inCncName}, Me.GetAvailableOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetAvailableOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetAvailableCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises GetAvailableCompleted with the reply data.
                RaiseEvent GetAvailableCompleted(Me, New GetAvailableCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetAvailable", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetAvailable(ByVal inCncName As String, ByVal inValue As Boolean)
            ' The Sub ignores Invoke's return array because the operation has no return value. A
            ' call that returns without an exception is the only sign the service accepted the
            ' change. Both arguments go in signature order, name then value.
            Me.Invoke("SetAvailable", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetAvailableAsync(ByVal inCncName As String, ByVal inValue As Boolean)
            ' Forwards to the overload that also takes a userState, passing Nothing.
            Me.SetAvailableAsync(inCncName, inValue, Nothing)
        End Sub
        
    End Class
    
End Namespace
