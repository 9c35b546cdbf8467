' Client-side wrappers for a SOAP web service: each remote operation is exposed as a blocking call
' plus a pair of asynchronous overloads and a private completion handler. The blocking methods
' pack their arguments into an object array and hand it to the base protocol's Invoke, which sends
' the request and returns the response values. The async overloads call InvokeAsync with a lazily
' created callback delegate stored in a per-operation field. The base class later calls that
' handler, which turns the InvokeCompletedEventArgs into the operation's completed event. Getters
' read one string by name, while setters send a name and a value and return nothing.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace AlviNixAPI
    
    Partial Public Class DataAccess
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion handler that InvokeAsync calls once the GetCustomNumber request finishes,
        ''' whether it succeeded, failed or was cancelled. Its parameter is typed Object because it
        ''' is used through a SendOrPostCallback-style delegate, so it must be cast back before use.
        ''' </summary>
        Private Sub OnGetCustomNumberOperationCompleted(ByVal arg As Object)
            ' The hidden backing field VB creates for a declared event is Nothing while no handler
            ' is attached. In that case there is nobody to notify, and the result is discarded
            ' without building event arguments.
            If (Not (Me.GetCustomNumberCompletedEvent) Is Nothing) Then
                ' The base class always passes an InvokeCompletedEventArgs here. The cast exposes
                ' its Results array and its Error, Cancelled and UserState fields.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is forwarded because this operation returns a value. A failed call
                ' arrives with Error set rather than throwing here, so handlers must check Error
                ' before reading any result.
                RaiseEvent GetCustomNumberCompleted(Me, New GetCustomNumberCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetCustomNumber", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetCustomNumber(ByVal inCncName As String, ByVal inValue As Integer)
            ' The argument order in the array must match the order of the parameters in the SOAP
            ' message, here the name first and then the integer, which is boxed into the Object
            ' array. The returned array is ignored because this operation has no response value. A
            ' SOAP fault or transport failure surfaces as an exception from Invoke on the caller's
            ' thread.
            Me.Invoke("SetCustomNumber", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomNumberAsync(ByVal inCncName As String, ByVal inValue As Integer)
            ' Convenience overload that forwards with a Nothing userState. Use it only when the
            ' caller has no need to tell overlapping calls apart or to cancel a specific one.
            Me.SetCustomNumberAsync(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomNumberAsync(ByVal inCncName As String, ByVal inValue As Integer, ByVal userState As Object)
            ' The callback delegate is created on first use and cached in a field, so every later
            ' async call for this operation reuses the same delegate instead of allocating a new
            ' one.
            If (Me.SetCustomNumberOperationCompleted Is Nothing) Then
                ' AddressOf binds the private handler on this instance, so completion is always
                ' routed back through the same proxy object that started the call.
                Me.SetCustomNumberOperationCompleted = AddressOf Me.OnSetCustomNumberOperationCompleted
            End If
            ' InvokeAsync returns immediately, and the outcome is reported only through the cached
            ' callback. The base class tracks pending calls by userState, so give concurrent calls
            ' distinct non-Nothing objects if they must be distinguished or cancelled with
            ' CancelAsync.
            Me.InvokeAsync("SetCustomNumber", New Object() {inCncName, inValue}, Me.SetCustomNumberOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Handler for SetCustomNumber. Unlike the getter handlers, it has no result to pass on.
        ''' </summary>
        Private Sub OnSetCustomNumberOperationCompleted(ByVal arg As Object)
            ' Skips all work when nothing has subscribed to SetCustomNumberCompleted. The request
            ' has still been sent, and only the notification is dropped.
            If (Not (Me.SetCustomNumberCompletedEvent) Is Nothing) Then
                ' Same cast as in the other handlers. Only Error, Cancelled and UserState are used
                ' from it below.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A plain AsyncCompletedEventArgs is enough here because a void operation returns
                ' no values. Subscribers learn only whether the call failed or was cancelled, and
                ' which userState it belonged to.
                RaiseEvent SetCustomNumberCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetCustomText1", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCustomText1(ByVal inCncName As String) As String
            ' For GetCustomText1 the only argument is the name. Invoke deserialises the wrapped
            ' response and returns its values in order, so index 0 holds the operation's return
            ' value.
            Dim results() As Object = Me.Invoke("GetCustomText1", New Object() {inCncName})
            ' CType on a Nothing element yields Nothing rather than throwing, so an absent text
            ' element comes back as Nothing and callers should be ready for it. Any non-string
            ' element would make the cast fail.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCustomText1Async(ByVal inCncName As String)
            ' Passes Nothing as userState to the full overload, which does all the work.
            Me.GetCustomText1Async(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCustomText1Async(ByVal inCncName As String, ByVal userState As Object)
            ' Lazily creates the GetCustomText1 callback field. Without this guard, InvokeAsync
            ' would receive a Nothing callback and the completed event would never be raised.
            If (Me.GetCustomText1OperationCompleted Is Nothing) Then
                ' Points the cached delegate at the matching handler below. Each operation has its
                ' own field and handler, so the completions of different operations never cross.
                Me.GetCustomText1OperationCompleted = AddressOf Me.OnGetCustomText1OperationCompleted
            End If
            ' Sends the request in the background. For example, GetCustomText1Async("A", token)
            ' later raises GetCustomText1Completed with UserState equal to token, which lets the
            ' handler match the reply to this call.
            Me.InvokeAsync("GetCustomText1", New Object() {inCncName}, Me.GetCustomText1OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the outcome of GetCustomText1Async. The base class invokes it through the
        ''' delegate cached in GetCustomText1OperationCompleted.
        ''' </summary>
        Private Sub OnGetCustomText1OperationCompleted(ByVal arg As Object)
            ' No subscriber means no event arguments are built and the returned text is simply
            ' lost.
            If (Not (Me.GetCustomText1CompletedEvent) Is Nothing) Then
                ' Narrows the untyped argument so that Results and the status fields can be read.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the raw Results array on unchanged. Reading the text out of it is left to
                ' the event-args type, so this handler never indexes the array itself.
                RaiseEvent GetCustomText1Completed(Me, New GetCustomText1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetCustomText1", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetCustomText1(ByVal inCncName As String, ByVal inValue As String)
            ' Sends the name and text for slot 1. The element order name-then-value must stay
            ' aligned with the service's parameter order, because the wrapped message is built
            ' from this array.
            Me.Invoke("SetCustomText1", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomText1Async(ByVal inCncName As String, ByVal inValue As String)
            ' The two-argument form supplies Nothing for userState and defers to the overload
            ' below.
            Me.SetCustomText1Async(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomText1Async(ByVal inCncName As String, ByVal inValue As String, ByVal userState As Object)
            ' Creates the SetCustomText1 callback only on the first asynchronous call. The field
            ' is then reused for the lifetime of the proxy instance.
            If (Me.SetCustomText1OperationCompleted Is Nothing) Then
                ' Binds the completion to OnSetCustomText1OperationCompleted on this instance.
                Me.SetCustomText1OperationCompleted = AddressOf Me.OnSetCustomText1OperationCompleted
            End If
            ' Fire-and-notify: any error is reported through SetCustomText1Completed instead of
            ' being thrown from this method.
            Me.InvokeAsync("SetCustomText1", New Object() {inCncName, inValue}, Me.SetCustomText1OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion for SetCustomText1. It mirrors the other setter handlers, and with no return
        ''' value there is no Results to forward.
        ''' </summary>
        Private Sub OnSetCustomText1OperationCompleted(ByVal arg As Object)
            ' Tests the event's backing field directly. RaiseEvent would also be harmless with no
            ' handlers, but this check avoids the cast and the allocation.
            If (Not (Me.SetCustomText1CompletedEvent) Is Nothing) Then
                ' The argument object comes from the base class's asynchronous machinery and
                ' carries the status of the finished request.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises SetCustomText1Completed carrying only the error, cancellation flag and
                ' caller state. An empty reply from a successful call leaves Error as Nothing and
                ' Cancelled as False.
                RaiseEvent SetCustomText1Completed(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetCustomText2", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCustomText2(ByVal inCncName As String) As String
            ' Reads slot 2 by name. The operation name string must match the SOAP action declared
            ' in the attribute above, or the request will not map to the intended method.
            Dim results() As Object = Me.Invoke("GetCustomText2", New Object() {inCncName})
            ' The first result element is the returned text, and it is Nothing when the response
            ' carries no value.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCustomText2Async(ByVal inCncName As String)
            ' Delegates with a Nothing userState. Overlapping calls made this way cannot be told
            ' apart in the handler.
            Me.GetCustomText2Async(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCustomText2Async(ByVal inCncName As String, ByVal userState As Object)
            ' First-call initialisation of the GetCustomText2 callback field. Later calls skip
            ' straight to InvokeAsync.
            If (Me.GetCustomText2OperationCompleted Is Nothing) Then
                ' Associates the field with this operation's own handler.
                Me.GetCustomText2OperationCompleted = AddressOf Me.OnGetCustomText2OperationCompleted
            End If
            ' Starts the background request for slot 2. The result appears only through
            ' GetCustomText2Completed.
            Me.InvokeAsync("GetCustomText2", New Object() {inCncName}, Me.GetCustomText2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Called by the base class after GetCustomText2Async finishes. This is the only path from
        ''' the asynchronous call back to subscribers.
        ''' </summary>
        Private Sub OnGetCustomText2OperationCompleted(ByVal arg As Object)
            ' Returns silently when GetCustomText2Completed has no handlers.
            If (Not (Me.GetCustomText2CompletedEvent) Is Nothing) Then
                ' Converts the untyped callback argument to the completion record.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Hands Results, Error, Cancelled and UserState to the operation-specific args
                ' type in that order, which is the order its constructor is called with here.
                RaiseEvent GetCustomText2Completed(Me, New GetCustomText2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetCustomText2", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetCustomText2(ByVal inCncName As String, ByVal inValue As String)
            ' Writes slot 2. The result of Invoke is discarded, but a fault still throws, so a
            ' normal return means the service accepted the request.
            Me.Invoke("SetCustomText2", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomText2Async(ByVal inCncName As String, ByVal inValue As String)
            ' Short overload that supplies Nothing for userState.
            Me.SetCustomText2Async(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomText2Async(ByVal inCncName As String, ByVal inValue As String, ByVal userState As Object)
            ' Creates the completion delegate once and caches it for later calls.
            If (Me.SetCustomText2OperationCompleted Is Nothing) Then
                ' The cached delegate targets this instance's OnSetCustomText2OperationCompleted.
                Me.SetCustomText2OperationCompleted = AddressOf Me.OnSetCustomText2OperationCompleted
            End If
            ' The object array holds name then value, the same layout the synchronous
            ' SetCustomText2 sends.
            Me.InvokeAsync("SetCustomText2", New Object() {inCncName, inValue}, Me.SetCustomText2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion routine for SetCustomText2Async.
        ''' </summary>
        Private Sub OnSetCustomText2OperationCompleted(ByVal arg As Object)
            ' Nothing is raised unless a handler is attached to SetCustomText2Completed.
            If (Not (Me.SetCustomText2CompletedEvent) Is Nothing) Then
                ' Retrieves the finished call's status from the callback argument.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Reports completion without a result, because the setter has nothing to return.
                RaiseEvent SetCustomText2Completed(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetCustomText3", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCustomText3(ByVal inCncName As String) As String
            ' Retrieves slot 3 for the given name. As with the other getters, the single argument
            ' is wrapped in a one-element array.
            Dim results() As Object = Me.Invoke("GetCustomText3", New Object() {inCncName})
            ' Example: if the response holds the text "abc", results is a one-element array and
            ' this returns "abc"; if the element is absent or empty in the reply, Nothing is
            ' returned instead.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCustomText3Async(ByVal inCncName As String)
            ' Forwards to the full overload with a Nothing userState.
            Me.GetCustomText3Async(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCustomText3Async(ByVal inCncName As String, ByVal userState As Object)
            ' Checks whether the GetCustomText3 delegate has been built yet.
            If (Me.GetCustomText3OperationCompleted Is Nothing) Then
                ' Builds and caches it, pointing at OnGetCustomText3OperationCompleted.
                Me.GetCustomText3OperationCompleted = AddressOf Me.OnGetCustomText3OperationCompleted
            End If
            ' Queues the request; the caller's thread continues at once.
            Me.InvokeAsync("GetCustomText3", New Object() {inCncName}, Me.GetCustomText3OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Invoked when the GetCustomText3 call completes.
        ''' </summary>
        Private Sub OnGetCustomText3OperationCompleted(ByVal arg As Object)
            ' A missing subscriber ends the handler early.
            If (Not (Me.GetCustomText3CompletedEvent) Is Nothing) Then
                ' Recovers the typed completion data from the Object argument.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises GetCustomText3Completed with the full result set so subscribers can read
                ' the returned text.
                RaiseEvent GetCustomText3Completed(Me, New GetCustomText3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetCustomText4", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCustomText4(ByVal inCncName As String) As String
            ' Same shape as the other getters: one name in, one string out, read from results
            ' index 0.
            Dim results() As Object = Me.Invoke("GetCustomText4", New Object() {inCncName})
            ' Returns the string or Nothing, and throws only if the element is a non-string value.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCustomText4Async(ByVal inCncName As String)
            ' Nothing userState variant of the asynchronous getter for slot 4.
            Me.GetCustomText4Async(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCustomText4Async(ByVal inCncName As String, ByVal userState As Object)
            ' The lazily filled field keeps a single delegate per proxy for this operation.
            If (Me.GetCustomText4OperationCompleted Is Nothing) Then
                ' Wires that delegate to the slot 4 handler.
                Me.GetCustomText4OperationCompleted = AddressOf Me.OnGetCustomText4OperationCompleted
            End If
            ' Starts the call and returns without waiting for the reply.
            Me.InvokeAsync("GetCustomText4", New Object() {inCncName}, Me.GetCustomText4OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Handles completion of GetCustomText4Async.
        ''' </summary>
        Private Sub OnGetCustomText4OperationCompleted(ByVal arg As Object)
            ' Only proceeds when GetCustomText4Completed has subscribers.
            If (Not (Me.GetCustomText4CompletedEvent) Is Nothing) Then
                ' Casts the argument supplied by the base class.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps Results with the status fields so that handlers can read the returned text
                ' or inspect Error.
                RaiseEvent GetCustomText4Completed(Me, New GetCustomText4CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetCustomText5", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCustomText5(ByVal inCncName As String) As String
            ' The name is the only request argument for slot 5.
            Dim results() As Object = Me.Invoke("GetCustomText5", New Object() {inCncName})
            ' Index 0 holds the single returned value. The wrapped response for these getters is
            ' read as a one-value array.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCustomText5Async(ByVal inCncName As String)
            ' Supplies Nothing for userState and forwards.
            Me.GetCustomText5Async(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCustomText5Async(ByVal inCncName As String, ByVal userState As Object)
            ' Initialises the slot 5 callback the first time an async call is made.
            If (Me.GetCustomText5OperationCompleted Is Nothing) Then
                ' Targets the slot 5 completion handler.
                Me.GetCustomText5OperationCompleted = AddressOf Me.OnGetCustomText5OperationCompleted
            End If
            ' Sends the request asynchronously, tagged with the caller's userState.
            Me.InvokeAsync("GetCustomText5", New Object() {inCncName}, Me.GetCustomText5OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Callback for the finished GetCustomText5 request.
        ''' </summary>
        Private Sub OnGetCustomText5OperationCompleted(ByVal arg As Object)
            ' Returns early if no one listens.
            If (Not (Me.GetCustomText5CompletedEvent) Is Nothing) Then
                ' Obtains the InvokeCompletedEventArgs for this call.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the results and status fields unchanged to GetCustomText5Completed
                ' subscribers.
                RaiseEvent GetCustomText5Completed(Me, New GetCustomText5CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetCustomText6", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCustomText6(ByVal inCncName As String) As String
            ' Synchronous read of slot 6 that blocks until the service replies or the call fails.
            Dim results() As Object = Me.Invoke("GetCustomText6", New Object() {inCncName})
            ' Converts the first returned element to String.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCustomText6Async(ByVal inCncName As String)
            ' Defaults userState to Nothing.
            Me.GetCustomText6Async(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCustomText6Async(ByVal inCncName As String, ByVal userState As Object)
            ' Delegate caching guard for slot 6.
            If (Me.GetCustomText6OperationCompleted Is Nothing) Then
                ' Points the cache at OnGetCustomText6OperationCompleted.
                Me.GetCustomText6OperationCompleted = AddressOf Me.OnGetCustomText6OperationCompleted
            End If
            ' Issues the slot 6 request in the background.
            Me.InvokeAsync("GetCustomText6", New Object() {inCncName}, Me.GetCustomText6OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for GetCustomText6Async.
        ''' </summary>
        Private Sub OnGetCustomText6OperationCompleted(ByVal arg As Object)
            ' Does nothing without a subscriber.
            If (Not (Me.GetCustomText6CompletedEvent) Is Nothing) Then
                ' Reads the completion data.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Publishes Results together with the error, cancellation and state fields.
                RaiseEvent GetCustomText6Completed(Me, New GetCustomText6CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetCustomText7", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCustomText7(ByVal inCncName As String) As String
            ' Blocking read of slot 7, keyed by the name argument.
            Dim results() As Object = Me.Invoke("GetCustomText7", New Object() {inCncName})
            ' The result is Nothing when the service returns no text.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCustomText7Async(ByVal inCncName As String)
            ' Convenience form with no userState.
            Me.GetCustomText7Async(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCustomText7Async(ByVal inCncName As String, ByVal userState As Object)
            ' Creates the slot 7 callback delegate on first use.
            If (Me.GetCustomText7OperationCompleted Is Nothing) Then
                ' Routes completions to the slot 7 handler.
                Me.GetCustomText7OperationCompleted = AddressOf Me.OnGetCustomText7OperationCompleted
            End If
            ' Begins the request without blocking the caller.
            Me.InvokeAsync("GetCustomText7", New Object() {inCncName}, Me.GetCustomText7OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the outcome of GetCustomText7Async.
        ''' </summary>
        Private Sub OnGetCustomText7OperationCompleted(ByVal arg As Object)
            ' Bails out when GetCustomText7Completed is unhandled.
            If (Not (Me.GetCustomText7CompletedEvent) Is Nothing) Then
                ' Casts the callback argument.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results are passed along for subscribers to read.
                RaiseEvent GetCustomText7Completed(Me, New GetCustomText7CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetCustomText8", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCustomText8(ByVal inCncName As String) As String
            ' Blocking read of slot 8.
            Dim results() As Object = Me.Invoke("GetCustomText8", New Object() {inCncName})
            ' Element 0 of the response array is the text for that slot.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCustomText8Async(ByVal inCncName As String)
            ' Defaults userState to Nothing.
            Me.GetCustomText8Async(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCustomText8Async(ByVal inCncName As String, ByVal userState As Object)
            ' First-use creation of the slot 8 callback delegate.
            If (Me.GetCustomText8OperationCompleted Is Nothing) Then
                ' Binds it to the slot 8 handler.
                Me.GetCustomText8OperationCompleted = AddressOf Me.OnGetCustomText8OperationCompleted
            End If
            ' Starts the slot 8 request asynchronously.
            Me.InvokeAsync("GetCustomText8", New Object() {inCncName}, Me.GetCustomText8OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for slot 8.
        ''' </summary>
        Private Sub OnGetCustomText8OperationCompleted(ByVal arg As Object)
            ' Skipped when there are no listeners.
            If (Not (Me.GetCustomText8CompletedEvent) Is Nothing) Then
                ' Unpacks the completion data.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises GetCustomText8Completed with the full result set.
                RaiseEvent GetCustomText8Completed(Me, New GetCustomText8CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetCustomText9", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCustomText9(ByVal inCncName As String) As String
            ' Blocking read of slot 9, the highest getter in this group.
            Dim results() As Object = Me.Invoke("GetCustomText9", New Object() {inCncName})
            ' Returns the first response element as String.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCustomText9Async(ByVal inCncName As String)
            ' Uses Nothing as the userState.
            Me.GetCustomText9Async(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCustomText9Async(ByVal inCncName As String, ByVal userState As Object)
            ' Lazily creates the slot 9 callback.
            If (Me.GetCustomText9OperationCompleted Is Nothing) Then
                ' Binds it to OnGetCustomText9OperationCompleted.
                Me.GetCustomText9OperationCompleted = AddressOf Me.OnGetCustomText9OperationCompleted
            End If
            ' Sends the slot 9 request in the background.
            Me.InvokeAsync("GetCustomText9", New Object() {inCncName}, Me.GetCustomText9OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Handles the finished GetCustomText9 call.
        ''' </summary>
        Private Sub OnGetCustomText9OperationCompleted(ByVal arg As Object)
            ' Exits if there is no subscriber.
            If (Not (Me.GetCustomText9CompletedEvent) Is Nothing) Then
                ' Typed view of the callback argument.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards Results and the status fields to subscribers.
                RaiseEvent GetCustomText9Completed(Me, New GetCustomText9CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetCustomText3", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetCustomText3(ByVal inCncName As String, ByVal inValue As String)
            ' Writes slot 3, passing name then value to match the message layout.
            Me.Invoke("SetCustomText3", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomText3Async(ByVal inCncName As String, ByVal inValue As String)
            ' Defaults userState to Nothing.
            Me.SetCustomText3Async(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomText3Async(ByVal inCncName As String, ByVal inValue As String, ByVal userState As Object)
            ' Creates the slot 3 setter callback once.
            If (Me.SetCustomText3OperationCompleted Is Nothing) Then
                ' Targets the slot 3 setter handler.
                Me.SetCustomText3OperationCompleted = AddressOf Me.OnSetCustomText3OperationCompleted
            End If
            ' Queues the write; the outcome arrives only through the event.
            Me.InvokeAsync("SetCustomText3", New Object() {inCncName, inValue}, Me.SetCustomText3OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for the slot 3 write.
        ''' </summary>
        Private Sub OnSetCustomText3OperationCompleted(ByVal arg As Object)
            ' Returns early with no subscribers.
            If (Not (Me.SetCustomText3CompletedEvent) Is Nothing) Then
                ' Reads Error, Cancelled and UserState from the argument.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Plain completion args suffice because the write returns nothing.
                RaiseEvent SetCustomText3Completed(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetCustomText4", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetCustomText4(ByVal inCncName As String, ByVal inValue As String)
            ' Writes slot 4 and blocks until the reply arrives or an exception is thrown.
            Me.Invoke("SetCustomText4", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomText4Async(ByVal inCncName As String, ByVal inValue As String)
            ' No-state overload of the asynchronous slot 4 write.
            Me.SetCustomText4Async(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomText4Async(ByVal inCncName As String, ByVal inValue As String, ByVal userState As Object)
            ' Lazy creation of the slot 4 callback field.
            If (Me.SetCustomText4OperationCompleted Is Nothing) Then
                ' Binds it to the slot 4 handler.
                Me.SetCustomText4OperationCompleted = AddressOf Me.OnSetCustomText4OperationCompleted
            End If
            ' Sends the write in the background.
            Me.InvokeAsync("SetCustomText4", New Object() {inCncName, inValue}, Me.SetCustomText4OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Handles completion of the slot 4 write.
        ''' </summary>
        Private Sub OnSetCustomText4OperationCompleted(ByVal arg As Object)
            ' Exits without subscribers.
            If (Not (Me.SetCustomText4CompletedEvent) Is Nothing) Then
                ' Casts the completion argument.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Reports status only, with no results.
                RaiseEvent SetCustomText4Completed(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetCustomText5", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetCustomText5(ByVal inCncName As String, ByVal inValue As String)
            ' Writes slot 5 and ignores the empty response.
            Me.Invoke("SetCustomText5", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomText5Async(ByVal inCncName As String, ByVal inValue As String)
            ' Forwards with a Nothing userState.
            Me.SetCustomText5Async(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomText5Async(ByVal inCncName As String, ByVal inValue As String, ByVal userState As Object)
            ' Creates the delegate on the first asynchronous write.
            If (Me.SetCustomText5OperationCompleted Is Nothing) Then
                ' Points it at the slot 5 handler.
                Me.SetCustomText5OperationCompleted = AddressOf Me.OnSetCustomText5OperationCompleted
            End If
            ' Issues the asynchronous write.
            Me.InvokeAsync("SetCustomText5", New Object() {inCncName, inValue}, Me.SetCustomText5OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion for the slot 5 write.
        ''' </summary>
        Private Sub OnSetCustomText5OperationCompleted(ByVal arg As Object)
            ' No listener means no event.
            If (Not (Me.SetCustomText5CompletedEvent) Is Nothing) Then
                ' Obtains the status fields.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises SetCustomText5Completed without results.
                RaiseEvent SetCustomText5Completed(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetCustomText6", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetCustomText6(ByVal inCncName As String, ByVal inValue As String)
            ' Writes slot 6 synchronously.
            Me.Invoke("SetCustomText6", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomText6Async(ByVal inCncName As String, ByVal inValue As String)
            ' Defaults userState to Nothing.
            Me.SetCustomText6Async(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomText6Async(ByVal inCncName As String, ByVal inValue As String, ByVal userState As Object)
            ' Caches the slot 6 callback on first use.
            If (Me.SetCustomText6OperationCompleted Is Nothing) Then
                ' Binds it to its handler.
                Me.SetCustomText6OperationCompleted = AddressOf Me.OnSetCustomText6OperationCompleted
            End If
            ' Starts the write asynchronously.
            Me.InvokeAsync("SetCustomText6", New Object() {inCncName, inValue}, Me.SetCustomText6OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion path for the slot 6 write.
        ''' </summary>
        Private Sub OnSetCustomText6OperationCompleted(ByVal arg As Object)
            ' Skipped when unhandled.
            If (Not (Me.SetCustomText6CompletedEvent) Is Nothing) Then
                ' Casts the argument.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Notifies subscribers of success, failure or cancellation.
                RaiseEvent SetCustomText6Completed(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetCustomText7", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetCustomText7(ByVal inCncName As String, ByVal inValue As String)
            ' Writes slot 7 synchronously.
            Me.Invoke("SetCustomText7", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomText7Async(ByVal inCncName As String, ByVal inValue As String)
            ' Uses Nothing for userState.
            Me.SetCustomText7Async(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomText7Async(ByVal inCncName As String, ByVal inValue As String, ByVal userState As Object)
            ' Creates the callback for slot 7 on the first asynchronous write.
            If (Me.SetCustomText7OperationCompleted Is Nothing) Then
                ' Binds it to OnSetCustomText7OperationCompleted.
                Me.SetCustomText7OperationCompleted = AddressOf Me.OnSetCustomText7OperationCompleted
            End If
            ' Queues the slot 7 write.
            Me.InvokeAsync("SetCustomText7", New Object() {inCncName, inValue}, Me.SetCustomText7OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Handles the finished slot 7 write.
        ''' </summary>
        Private Sub OnSetCustomText7OperationCompleted(ByVal arg As Object)
            ' Returns when nobody subscribes.
            If (Not (Me.SetCustomText7CompletedEvent) Is Nothing) Then
                ' Reads the completion data.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the completed event with status only.
                RaiseEvent SetCustomText7Completed(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetCustomText8", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetCustomText8(ByVal inCncName As String, ByVal inValue As String)
            ' Writes slot 8, the last setter here, blocking until the service answers.
            Me.Invoke("SetCustomText8", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomText8Async(ByVal inCncName As String, ByVal inValue As String)
            ' Defaults userState to Nothing.
            Me.SetCustomText8Async(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomText8Async(ByVal inCncName As String, ByVal inValue As String, ByVal userState As Object)
            ' Caches the slot 8 callback on first use.
            If (Me.SetCustomText8OperationCompleted Is Nothing) Then
                ' Routes it to the slot 8 handler.
                Me.SetCustomText8OperationCompleted = AddressOf Me.OnSetCustomText8OperationCompleted
            End If
            ' Sends the slot 8 write asynchronously.
            Me.InvokeAsync("SetCustomText8", New Object() {inCncName, inValue}, Me.SetCustomText8OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for the slot 8 write.
        ''' </summary>
        Private Sub OnSetCustomText8OperationCompleted(ByVal arg As Object)
            ' Does nothing without a subscriber.
            If (Not (Me.SetCustomText8CompletedEvent) Is Nothing) Then
                ' Obtains the status of the finished call.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises SetCustomText8Completed with error, cancellation and state only.
                RaiseEvent SetCustomText8Completed(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
