' Wraps a set of remote SOAP operations that read or write one value at a time, each keyed by the
' inCncName string sent as the first argument. Every operation has a blocking method, which calls
' the base class Invoke and casts element 0 of the returned array, and a pair of Async overloads.
' The short Async overload forwards Nothing as userState to the longer one. The longer one caches
' a completion delegate in a per-operation field and passes it to InvokeAsync. The private
' handlers turn the generic InvokeCompletedEventArgs into a per-operation event, raised only when
' someone has subscribed. Each operation name string must match its method name, because the base
' class finds the method's SOAP attribute and parameters by that name.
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
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetCustomText9", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetCustomText9(ByVal inCncName As String, ByVal inValue As String)
            ' Invoke writes the two values into the wrapped request in array order and blocks
            ' until the reply arrives. A SOAP fault or transport failure comes out of this call as
            ' an exception, not as a return value. The string "SetCustomText9" must stay equal to
            ' this method's name, because the base class looks up the attribute above by it.
            Me.Invoke("SetCustomText9", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomText9Async(ByVal inCncName As String, ByVal inValue As String)
            ' Passing Nothing as userState makes the completion event report a null UserState. A
            ' handler then can't tell this call apart from other calls made through this overload.
            Me.SetCustomText9Async(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetCustomText9Async(ByVal inCncName As String, ByVal inValue As String, ByVal userState As Object)
            ' The delegate is created the first time and kept in the field, so later calls reuse
            ' it instead of allocating a new one. The check and assignment aren't locked, but two
            ' racing threads would only store delegates to the same method on the same instance.
            If (Me.SetCustomText9OperationCompleted Is Nothing) Then
                Me.SetCustomText9OperationCompleted = AddressOf Me.OnSetCustomText9OperationCompleted
            End If
            ' InvokeAsync returns at once. When the reply or an error arrives, the cached delegate
            ' is called with an InvokeCompletedEventArgs, posted through the synchronization
            ' context current at this call. A caller on a UI thread therefore gets the handler
            ' back on that thread. The same userState object comes back as UserState in the event.
            Me.InvokeAsync("SetCustomText9", New Object() {inCncName, inValue}, Me.SetCustomText9OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once for each finished SetCustomText9Async call and turns the base class's
        ''' completion data into the public SetCustomText9Completed event.
        ''' </summary>
        Private Sub OnSetCustomText9OperationCompleted(ByVal arg As Object)
            ' SetCustomText9CompletedEvent is the hidden delegate field Visual Basic creates for
            ' the SetCustomText9Completed event. When it is Nothing, no one has subscribed, so the
            ' outcome, including any error, is dropped without building event args.
            If (Not (Me.SetCustomText9CompletedEvent) Is Nothing) Then
                ' The Object parameter is cast back to InvokeCompletedEventArgs, the type
                ' InvokeAsync hands to its completion callback, to reach Error, Cancelled,
                ' UserState and Results.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The operation returns no value, so a plain AsyncCompletedEventArgs carries only
                ' the error, the cancel flag and the user state. invokeArgs.Results is not passed
                ' on.
                RaiseEvent SetCustomText9Completed(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetCycleStarted", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetCycleStarted(ByVal inCncName As String) As Date
            ' results holds the decoded reply body. For this operation element 0 is the single
            ' return value, and any network or fault error has already been thrown by this point.
            Dim results() As Object = Me.Invoke("GetCycleStarted", New Object() {inCncName})
            ' Because the element is typed as Object, CType compiles to a runtime conversion. A
            ' reply value that can't be turned into a Date throws InvalidCastException here rather
            ' than failing at compile time.
            Return CType(results(0),Date)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetCycleStartedAsync(ByVal inCncName As String)
            ' Forwards to the two-argument overload with no user state. The Date then reaches the
            ' caller only through the GetCycleStartedCompleted event, never as a return value.
            Me.GetCycleStartedAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetCycleStartedAsync(ByVal inCncName As String, ByVal userState As Object)
            ' Each operation has its own delegate field. Completion handlers therefore never get
            ' mixed between operations, even with calls to several different operations pending at
            ' once.
            If (Me.GetCycleStartedOperationCompleted Is Nothing) Then
                Me.GetCycleStartedOperationCompleted = AddressOf Me.OnGetCycleStartedOperationCompleted
            End If
            ' The one-element array must list values in the same order as the parameters of
            ' GetCycleStarted, because the base class pairs them with that method's parameters by
            ' position when writing the request.
            Me.InvokeAsync("GetCycleStarted", New Object() {inCncName}, Me.GetCycleStartedOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetCycleStartedOperationCompleted(ByVal arg As Object)
            ' With no subscriber the returned Date is discarded. Subscribe to
            ' GetCycleStartedCompleted before calling GetCycleStartedAsync, or the answer is lost.
            If (Not (Me.GetCycleStartedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Unlike the handlers for operations with no return value, this one passes
                ' invokeArgs.Results on, so the typed event args can expose the returned Date. A
                ' subscriber should check Error and Cancelled before reading the result.
                RaiseEvent GetCycleStartedCompleted(Me, New GetCycleStartedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetDiags", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetDiags(ByVal inCncName As String) As String
            ' The same lookup-by-name as the other operations applies, so renaming GetDiags
            ' without changing this string breaks the call at run time, not at compile time.
            Dim results() As Object = Me.Invoke("GetDiags", New Object() {inCncName})
            ' A String element passes through CType unchanged. If the reply carries no value, the
            ' method returns Nothing rather than an empty string, so callers that concatenate or
            ' compare should handle Nothing.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetDiagsAsync(ByVal inCncName As String)
            ' A thin convenience overload. It exists so callers that never run overlapping
            ' GetDiags requests need not supply a state object.
            Me.GetDiagsAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetDiagsAsync(ByVal inCncName As String, ByVal userState As Object)
            ' Only the first GetDiagsAsync call on this instance assigns the field. After that the
            ' same delegate instance is passed to every InvokeAsync for this operation.
            If (Me.GetDiagsOperationCompleted Is Nothing) Then
                Me.GetDiagsOperationCompleted = AddressOf Me.OnGetDiagsOperationCompleted
            End If
            ' userState goes to InvokeAsync unchanged and is not inspected here. Giving each
            ' overlapping call its own object lets the completion handler tell which request
            ' finished.
            Me.InvokeAsync("GetDiags", New Object() {inCncName}, Me.GetDiagsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetDiagsOperationCompleted(ByVal arg As Object)
            ' The subscriber check happens on the thread the completion was posted to. A handler
            ' added after the reply arrived but before this line runs still receives the event.
            If (Not (Me.GetDiagsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The string result is not read here. It stays inside invokeArgs.Results and is
                ' handed to GetDiagsCompletedEventArgs for the subscriber to unpack.
                RaiseEvent GetDiagsCompleted(Me, New GetDiagsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetDiags", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetDiags(ByVal inCncName As String, ByVal inValue As String)
            ' The call returns only after the server has answered. Returning without an exception
            ' means the request completed at the protocol level, and nothing in the reply is read.
            Me.Invoke("SetDiags", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetDiagsAsync(ByVal inCncName As String, ByVal inValue As String)
            ' Same shape as the other void Async wrappers: the two-argument form adds a Nothing
            ' user state and delegates all work to the three-argument form.
            Me.SetDiagsAsync(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetDiagsAsync(ByVal inCncName As String, ByVal inValue As String, ByVal userState As Object)
            ' The field stays Nothing until the first asynchronous SetDiags call. Instances that
            ' only ever use the blocking SetDiags never create this delegate.
            If (Me.SetDiagsOperationCompleted Is Nothing) Then
                Me.SetDiagsOperationCompleted = AddressOf Me.OnSetDiagsOperationCompleted
            End If
            ' inValue travels as the second wrapped parameter. Swapping the two array entries
            ' would send the value as the name and the name as the value, with no compile-time
            ' error.
            Me.InvokeAsync("SetDiags", New Object() {inCncName, inValue}, Me.SetDiagsOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetDiagsOperationCompleted(ByVal arg As Object)
            ' Skipping the event when nobody listens means a failed asynchronous SetDiags can go
            ' unnoticed. Callers that care about failures must subscribe to SetDiagsCompleted.
            If (Not (Me.SetDiagsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A Set operation has nothing to return, so only Error tells a subscriber whether
                ' the write failed. Cancelled is True when the call was cancelled before
                ' completing.
                RaiseEvent SetDiagsCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetFeedrateOverride", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFeedrateOverride(ByVal inCncName As String) As Double
            ' The result array comes from the XML serializer, so element 0 is already a boxed
            ' Double when the reply is well formed.
            Dim results() As Object = Me.Invoke("GetFeedrateOverride", New Object() {inCncName})
            ' CType unboxes the Double without rescaling it. For example, a reply whose element 0
            ' is 0.75 makes this method return 0.75, exactly the number the reply carried.
            Return CType(results(0),Double)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetFeedrateOverrideAsync(ByVal inCncName As String)
            ' Returns before the request is sent or answered. The Double arrives later in
            ' GetFeedrateOverrideCompletedEventArgs.
            Me.GetFeedrateOverrideAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetFeedrateOverrideAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetFeedrateOverrideOperationCompleted Is Nothing) Then
                Me.GetFeedrateOverrideOperationCompleted = AddressOf Me.OnGetFeedrateOverrideOperationCompleted
            End If
            ' Each pending call is tracked by the base class together with its userState.
            ' Overlapping GetFeedrateOverrideAsync calls should use distinct state objects so
            ' their completions can be matched.
            Me.InvokeAsync("GetFeedrateOverride", New Object() {inCncName}, Me.GetFeedrateOverrideOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetFeedrateOverrideOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFeedrateOverrideCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array is handed to GetFeedrateOverrideCompletedEventArgs, which
                ' is where the boxed Double is read back for the subscriber.
                RaiseEvent GetFeedrateOverrideCompleted(Me, New GetFeedrateOverrideCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetFeedrateOverride", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetFeedrateOverride(ByVal inCncName As String, ByVal inValue As Double)
            ' inValue is boxed into the Object array as a Double, so the request carries it in the
            ' form the XML serializer writes for Double. No range check is made here, and any
            ' value is sent as given.
            Me.Invoke("SetFeedrateOverride", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetFeedrateOverrideAsync(ByVal inCncName As String, ByVal inValue As Double)
            ' Delegates to the three-argument overload with Nothing as the state. Completion is
            ' reported only through SetFeedrateOverrideCompleted.
            Me.SetFeedrateOverrideAsync(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetFeedrateOverrideAsync(ByVal inCncName As String, ByVal inValue As Double, ByVal userState As Object)
            If (Me.SetFeedrateOverrideOperationCompleted Is Nothing) Then
                Me.SetFeedrateOverrideOperationCompleted = AddressOf Me.OnSetFeedrateOverrideOperationCompleted
            End If
            ' The boxed Double in this array is a separate copy of inValue, so changing the
            ' caller's variable after this line has no effect on what is sent.
            Me.InvokeAsync("SetFeedrateOverride", New Object() {inCncName, inValue}, Me.SetFeedrateOverrideOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetFeedrateOverrideOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetFeedrateOverrideCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Only the outcome is forwarded. A subscriber learns whether the write succeeded,
                ' not what value the server ended up holding, which needs a separate
                ' GetFeedrateOverride call.
                RaiseEvent SetFeedrateOverrideCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetFinalSegment", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFinalSegment(ByVal inCncName As String) As Boolean
            ' Blocks the calling thread for the whole round trip. On a UI thread, prefer
            ' GetFinalSegmentAsync to keep the interface responsive.
            Dim results() As Object = Me.Invoke("GetFinalSegment", New Object() {inCncName})
            ' CType on a boxed Boolean just unboxes it, so True or False comes back exactly as
            ' decoded from the reply.
            Return CType(results(0),Boolean)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetFinalSegmentAsync(ByVal inCncName As String)
            ' No user state is attached. If several of these calls overlap, the completion events
            ' arrive without anything to tell them apart.
            Me.GetFinalSegmentAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetFinalSegmentAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetFinalSegmentOperationCompleted Is Nothing) Then
                Me.GetFinalSegmentOperationCompleted = AddressOf Me.OnGetFinalSegmentOperationCompleted
            End If
            ' The completion delegate and userState are stored by the base class until the reply
            ' arrives. Nothing in this method waits for the reply.
            Me.InvokeAsync("GetFinalSegment", New Object() {inCncName}, Me.GetFinalSegmentOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetFinalSegmentOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFinalSegmentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Boolean stays boxed inside invokeArgs.Results, and
                ' GetFinalSegmentCompletedEventArgs is responsible for exposing it to the
                ' subscriber.
                RaiseEvent GetFinalSegmentCompleted(Me, New GetFinalSegmentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetFinalSegment", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetFinalSegment(ByVal inCncName As String, ByVal inValue As Boolean)
            ' The Boolean inValue is boxed into the array and written as the second wrapped
            ' parameter, after the name.
            Me.Invoke("SetFinalSegment", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetFinalSegmentAsync(ByVal inCncName As String, ByVal inValue As Boolean)
            Me.SetFinalSegmentAsync(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetFinalSegmentAsync(ByVal inCncName As String, ByVal inValue As Boolean, ByVal userState As Object)
            If (Me.SetFinalSegmentOperationCompleted Is Nothing) Then
                Me.SetFinalSegmentOperationCompleted = AddressOf Me.OnSetFinalSegmentOperationCompleted
            End If
            ' Follows the same caching and dispatch steps as the other Set operations, with only
            ' the operation name and the value type differing.
            Me.InvokeAsync("SetFinalSegment", New Object() {inCncName, inValue}, Me.SetFinalSegmentOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetFinalSegmentOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetFinalSegmentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Reports only success, failure or cancellation for the write. The flag the server
                ' now holds is not echoed back.
                RaiseEvent SetFinalSegmentCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetIdleReason", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetIdleReason(ByVal inCncName As String) As String
            ' The reply is decoded by name into the wrapped response element for GetIdleReason,
            ' which is why the response namespace in the attribute must match the server's.
            Dim results() As Object = Me.Invoke("GetIdleReason", New Object() {inCncName})
            ' As with the other string getters, a missing value yields Nothing here rather than an
            ' empty string.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetIdleReasonAsync(ByVal inCncName As String)
            Me.GetIdleReasonAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetIdleReasonAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetIdleReasonOperationCompleted Is Nothing) Then
                Me.GetIdleReasonOperationCompleted = AddressOf Me.OnGetIdleReasonOperationCompleted
            End If
            ' Uses the GetIdleReason metadata for the asynchronous request too, so the sync method
            ' and its attribute must stay in place even if only the Async form is called.
            Me.InvokeAsync("GetIdleReason", New Object() {inCncName}, Me.GetIdleReasonOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetIdleReasonOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetIdleReasonCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the whole Results array on. The single string inside is read by
                ' GetIdleReasonCompletedEventArgs, not here.
                RaiseEvent GetIdleReasonCompleted(Me, New GetIdleReasonCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetIdleReason", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetIdleReason(ByVal inCncName As String, ByVal inValue As String)
            ' Sends the name and inValue as they are, with no trimming or empty-string check. A
            ' Nothing inValue is handed to the serializer as a missing value.
            Me.Invoke("SetIdleReason", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetIdleReasonAsync(ByVal inCncName As String, ByVal inValue As String)
            Me.SetIdleReasonAsync(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetIdleReasonAsync(ByVal inCncName As String, ByVal inValue As String, ByVal userState As Object)
            If (Me.SetIdleReasonOperationCompleted Is Nothing) Then
                Me.SetIdleReasonOperationCompleted = AddressOf Me.OnSetIdleReasonOperationCompleted
            End If
            ' Same parameter order as the blocking SetIdleReason: name first, then value.
            Me.InvokeAsync("SetIdleReason", New Object() {inCncName, inValue}, Me.SetIdleReasonOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetIdleReasonOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetIdleReasonCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetIdleReasonCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetJob", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetJob(ByVal inCncName As String) As String
            ' The job string is looked up per inCncName on each call. Nothing is cached in this
            ' class, so two calls may return different values if the server's state changes in
            ' between.
            Dim results() As Object = Me.Invoke("GetJob", New Object() {inCncName})
            ' Returns Nothing when the reply carries no value. Callers should not assume a
            ' non-null string.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetJobAsync(ByVal inCncName As String)
            Me.GetJobAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetJobAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetJobOperationCompleted Is Nothing) Then
                Me.GetJobOperationCompleted = AddressOf Me.OnGetJobOperationCompleted
            End If
            ' Starts the request and returns immediately. Reading the result requires a
            ' GetJobCompleted subscriber.
            Me.InvokeAsync("GetJob", New Object() {inCncName}, Me.GetJobOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetJobOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetJobCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed GetJobCompletedEventArgs receives the Results array together with the
                ' error, cancel flag and user state from the base class.
                RaiseEvent GetJobCompleted(Me, New GetJobCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetJob", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetJob(ByVal inCncName As String, ByVal inValue As String)
            ' Blocking write. The call returns only after the server has answered, and any fault
            ' is thrown to the caller.
            Me.Invoke("SetJob", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetJobAsync(ByVal inCncName As String, ByVal inValue As String)
            Me.SetJobAsync(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetJobAsync(ByVal inCncName As String, ByVal inValue As String, ByVal userState As Object)
            If (Me.SetJobOperationCompleted Is Nothing) Then
                Me.SetJobOperationCompleted = AddressOf Me.OnSetJobOperationCompleted
            End If
            ' The array order matches SetJob's parameters exactly, and the name "SetJob" ties this
            ' request to that method's SOAP attribute.
            Me.InvokeAsync("SetJob", New Object() {inCncName, inValue}, Me.SetJobOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetJobOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetJobCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' No job value is echoed back. Only the error, cancel flag and user state reach
                ' SetJobCompleted subscribers.
                RaiseEvent SetJobCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetLastUpdated", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLastUpdated(ByVal inCncName As String) As Date
            ' The returned Date is whatever the serializer decoded from the reply. Any time-zone
            ' handling happens during that decoding, not in this method.
            Dim results() As Object = Me.Invoke("GetLastUpdated", New Object() {inCncName})
            ' A reply value that can't be converted to Date throws InvalidCastException at this
            ' cast.
            Return CType(results(0),Date)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetLastUpdatedAsync(ByVal inCncName As String)
            Me.GetLastUpdatedAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetLastUpdatedAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetLastUpdatedOperationCompleted Is Nothing) Then
                Me.GetLastUpdatedOperationCompleted = AddressOf Me.OnGetLastUpdatedOperationCompleted
            End If
            ' Only a single-element argument array is sent, because GetLastUpdated takes just the
            ' name.
            Me.InvokeAsync("GetLastUpdated", New Object() {inCncName}, Me.GetLastUpdatedOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetLastUpdatedOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetLastUpdatedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Date travels inside invokeArgs.Results into
                ' GetLastUpdatedCompletedEventArgs. This handler does not read or convert it.
                RaiseEvent GetLastUpdatedCompleted(Me, New GetLastUpdatedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetLink", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLink(ByVal inCncName As String) As LinkStruct
            ' The XML serializer builds the LinkStruct from the reply elements, so its contents
            ' are filled by element name during decoding, not by this method.
            Dim results() As Object = Me.Invoke("GetLink", New Object() {inCncName})
            ' The element must already be a LinkStruct for this cast to succeed. Any other type in
            ' element 0 throws InvalidCastException.
            Return CType(results(0),LinkStruct)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetLinkAsync(ByVal inCncName As String)
            Me.GetLinkAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetLinkAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetLinkOperationCompleted Is Nothing) Then
                Me.GetLinkOperationCompleted = AddressOf Me.OnGetLinkOperationCompleted
            End If
            ' The returned LinkStruct is produced later, on completion, and reaches the subscriber
            ' through GetLinkCompletedEventArgs.
            Me.InvokeAsync("GetLink", New Object() {inCncName}, Me.GetLinkOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetLinkOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetLinkCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetLinkCompleted(Me, New GetLinkCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetLink", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetLink(ByVal inCncName As String, ByVal inValue As LinkStruct)
            ' inValue is serialized during this blocking call, so what is sent is its state at the
            ' moment of the call. Changes made to it afterwards don't reach the server.
            Me.Invoke("SetLink", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetLinkAsync(ByVal inCncName As String, ByVal inValue As LinkStruct)
            Me.SetLinkAsync(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetLinkAsync(ByVal inCncName As String, ByVal inValue As LinkStruct, ByVal userState As Object)
            If (Me.SetLinkOperationCompleted Is Nothing) Then
                Me.SetLinkOperationCompleted = AddressOf Me.OnSetLinkOperationCompleted
            End If
            ' This method does not copy inValue before starting the request. A caller should leave
            ' the LinkStruct unchanged until SetLinkCompleted fires.
            Me.InvokeAsync("SetLink", New Object() {inCncName, inValue}, Me.SetLinkOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetLinkOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetLinkCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Only the completion status is forwarded, and the server's view of the link is
                ' not returned.
                RaiseEvent SetLinkCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMessage", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMessage(ByVal inCncName As String) As String
            ' Returns the text decoded from the reply for the given name. An empty result and a
            ' missing one (Nothing) are distinct here.
            Dim results() As Object = Me.Invoke("GetMessage", New Object() {inCncName})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetMessageAsync(ByVal inCncName As String)
            Me.GetMessageAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetMessageAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetMessageOperationCompleted Is Nothing) Then
                Me.GetMessageOperationCompleted = AddressOf Me.OnGetMessageOperationCompleted
            End If
            ' The handler cached just above will receive this call's InvokeCompletedEventArgs,
            ' including userState.
            Me.InvokeAsync("GetMessage", New Object() {inCncName}, Me.GetMessageOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetMessageOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetMessageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The message text is left boxed in the Results array for
                ' GetMessageCompletedEventArgs to expose.
                RaiseEvent GetMessageCompleted(Me, New GetMessageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetMessage", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetMessage(ByVal inCncName As String, ByVal inValue As String)
            ' The write goes out exactly as given. Nothing here limits the length of inValue or
            ' checks it for Nothing.
            Me.Invoke("SetMessage", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetMessageAsync(ByVal inCncName As String, ByVal inValue As String)
            Me.SetMessageAsync(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetMessageAsync(ByVal inCncName As String, ByVal inValue As String, ByVal userState As Object)
            If (Me.SetMessageOperationCompleted Is Nothing) Then
                Me.SetMessageOperationCompleted = AddressOf Me.OnSetMessageOperationCompleted
            End If
            ' Follows the same order as the blocking SetMessage: the name as the first wrapped
            ' parameter, then the text.
            Me.InvokeAsync("SetMessage", New Object() {inCncName, inValue}, Me.SetMessageOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetMessageOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetMessageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Subscribers to SetMessageCompleted learn only whether the write finished, failed
                ' or was cancelled.
                RaiseEvent SetMessageCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetMode", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetMode(ByVal inCncName As String) As String
            ' Reads the value afresh from the server on every call. This class keeps no local copy
            ' between calls.
            Dim results() As Object = Me.Invoke("GetMode", New Object() {inCncName})
            ' Like the other string getters, returns Nothing when the reply holds no value.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetModeAsync(ByVal inCncName As String)
            Me.GetModeAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetModeAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetModeOperationCompleted Is Nothing) Then
                Me.GetModeOperationCompleted = AddressOf Me.OnGetModeOperationCompleted
            End If
            ' The single-element array carries only the name, matching GetMode's one parameter.
            Me.InvokeAsync("GetMode", New Object() {inCncName}, Me.GetModeOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetModeOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetModeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' GetModeCompletedEventArgs receives the raw Results array and is where the
                ' returned string is read back.
                RaiseEvent GetModeCompleted(Me, New GetModeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetMode", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetMode(ByVal inCncName As String, ByVal inValue As String)
            ' A blocking write of the string inValue under the given name, with faults thrown to
            ' the caller.
            Me.Invoke("SetMode", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetModeAsync(ByVal inCncName As String, ByVal inValue As String)
            ' Supplies Nothing as userState, so overlapping SetMode calls made this way can't be
            ' told apart in their completions.
            Me.SetModeAsync(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetModeAsync(ByVal inCncName As String, ByVal inValue As String, ByVal userState As Object)
            ' As with every other operation, the delegate is made once per instance and reused on
            ' every later SetModeAsync call.
            If (Me.SetModeOperationCompleted Is Nothing) Then
                Me.SetModeOperationCompleted = AddressOf Me.OnSetModeOperationCompleted
            End If
            ' Starts the request and returns at once. The cached delegate is called when the reply
            ' or an error arrives, with this userState passed back.
            Me.InvokeAsync("SetMode", New Object() {inCncName, inValue}, Me.SetModeOperationCompleted, userState)
        End Sub
        
    End Class
    
End Namespace
