' Client-side SOAP proxy methods that read and write per-machine values on a remote web service,
' each call keyed by a machine name string. Every operation comes in up to three shapes: a
' blocking method that sends the name (and a value, for setters) through the inherited Invoke and,
' for getters, returns element 0 of the result array; an Async overload that forwards with no user
' state; and a fuller Async overload that starts the call through InvokeAsync with a completion
' delegate kept in a field. The delegate is created on first use and then reused, and it runs a
' private handler that turns the framework's InvokeCompletedEventArgs into the public Completed
' event. Operations without a return value report through plain AsyncCompletedEventArgs, while
' value-returning ones pass the raw Results array on to an operation-specific args type.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace AlviNixAPI
    
    Partial Public Class DataAccess
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetResettablePartCount", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetResettablePartCount(ByVal inCncName As String, ByVal inValue As Integer)
            ' Invoke finds this method's SOAP metadata by the literal operation name, so the
            ' string must match the method name exactly. The arguments are serialized in array
            ' order as children of the wrapped request, and a server fault surfaces here as a
            ' SoapException.
            Me.Invoke("SetResettablePartCount", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetResettablePartCountAsync(ByVal inCncName As String, ByVal inValue As Integer)
            ' Forwards with Nothing as user state, so completion handlers cannot tell concurrent
            ' calls of this operation apart.
            Me.SetResettablePartCountAsync(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetResettablePartCountAsync(ByVal inCncName As String, ByVal inValue As Integer, ByVal userState As Object)
            ' The completion delegate is built only on the first async call, and every later call
            ' of this operation on the same instance reuses it.
            If (Me.SetResettablePartCountOperationCompleted Is Nothing) Then
                Me.SetResettablePartCountOperationCompleted = AddressOf Me.OnSetResettablePartCountOperationCompleted
            End If
            ' Returns at once without waiting for the reply, which is handled later by the
            ' delegate above; userState is handed back to the completion event.
            Me.InvokeAsync("SetResettablePartCount", New Object() {inCncName, inValue}, Me.SetResettablePartCountOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the asynchronous call finishes, whether it succeeded, failed or was cancelled.
        ''' It is posted to the synchronization context that was current when the call started, and
        ''' arg is the InvokeCompletedEventArgs the framework built for the call.
        ''' </summary>
        Private Sub OnSetResettablePartCountOperationCompleted(ByVal arg As Object)
            ' SetResettablePartCountCompletedEvent is the hidden delegate field Visual Basic keeps
            ' for the SetResettablePartCountCompleted event. It is Nothing while no handler is
            ' attached, and in that case the outcome, including any server error, is dropped
            ' without notice.
            If (Not (Me.SetResettablePartCountCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' No Results are passed on because the operation returns nothing. A failure
                ' reaches handlers only through the Error property and is never thrown from here.
                RaiseEvent SetResettablePartCountCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetPermPartCount", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetPermPartCount(ByVal inCncName As String, ByVal inValue As Integer)
            ' Uses the same request shape as the resettable counter setter, with the name first
            ' and then the Integer value, but is sent under the SetPermPartCount operation name.
            Me.Invoke("SetPermPartCount", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetPermPartCountAsync(ByVal inCncName As String, ByVal inValue As Integer)
            ' Same as the three-argument overload with no user state attached.
            Me.SetPermPartCountAsync(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetPermPartCountAsync(ByVal inCncName As String, ByVal inValue As Integer, ByVal userState As Object)
            ' Lazy creation keeps one callback per proxy instance. If the field were cleared, it
            ' would simply be rebuilt on the next call.
            If (Me.SetPermPartCountOperationCompleted Is Nothing) Then
                Me.SetPermPartCountOperationCompleted = AddressOf Me.OnSetPermPartCountOperationCompleted
            End If
            ' A fresh argument array is built for each call, and inValue is boxed into it, so
            ' changing the caller's variable afterwards cannot alter the pending request.
            Me.InvokeAsync("SetPermPartCount", New Object() {inCncName, inValue}, Me.SetPermPartCountOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Bridges the framework's untyped callback argument to the typed SetPermPartCountCompleted
        ''' event.
        ''' </summary>
        Private Sub OnSetPermPartCountOperationCompleted(ByVal arg As Object)
            ' Subscribers are checked first, so no event args object is built when nothing is
            ' listening.
            If (Not (Me.SetPermPartCountCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The sender is this proxy, so one handler attached to several proxies can use it
                ' to tell them apart.
                RaiseEvent SetPermPartCountCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetSpindleLoad", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetSpindleLoad(ByVal inCncName As String, ByVal inValue As Double)
            ' inValue is a Double and is written as an XML double, so a fractional load such as
            ' 37.5 is sent without being rounded to a whole number.
            Me.Invoke("SetSpindleLoad", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetSpindleLoadAsync(ByVal inCncName As String, ByVal inValue As Double)
            ' Convenience overload that forwards with no user state.
            Me.SetSpindleLoadAsync(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetSpindleLoadAsync(ByVal inCncName As String, ByVal inValue As Double, ByVal userState As Object)
            ' The delegate check is not locked, so two threads starting the first call together
            ' may each assign it; both assign an equivalent delegate to the same handler.
            If (Me.SetSpindleLoadOperationCompleted Is Nothing) Then
                Me.SetSpindleLoadOperationCompleted = AddressOf Me.OnSetSpindleLoadOperationCompleted
            End If
            ' Several SetSpindleLoad calls may be in flight at once, and their completions can
            ' arrive in any order. The userState passed here is the per-call marker handed back to
            ' the completion event.
            Me.InvokeAsync("SetSpindleLoad", New Object() {inCncName, inValue}, Me.SetSpindleLoadOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The argument is cast without a type check, because the framework always supplies
        ''' InvokeCompletedEventArgs to delegates passed to InvokeAsync.
        ''' </summary>
        Private Sub OnSetSpindleLoadOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetSpindleLoadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A cancelled or failed call still raises the event, so handlers should check
                ' Cancelled and Error before treating the update as applied.
                RaiseEvent SetSpindleLoadCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetRuntimeHours", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetRuntimeHours(ByVal inCncName As String) As Integer
            ' Invoke returns the response's return value and any out values as an object array.
            ' With no out parameters, the array holds only the return value, so for a reply of
            ' 120, results is {120}.
            Dim results() As Object = Me.Invoke("GetRuntimeHours", New Object() {inCncName})
            ' CType unboxes the value the serializer already produced as an Integer from the
            ' declared return type, so no text parsing happens here.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetRuntimeHoursAsync(ByVal inCncName As String)
            ' Forwards with Nothing as user state.
            Me.GetRuntimeHoursAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetRuntimeHoursAsync(ByVal inCncName As String, ByVal userState As Object)
            ' Like every operation here, the getter has its own delegate field, so its completions
            ' never mix with those of the setter.
            If (Me.GetRuntimeHoursOperationCompleted Is Nothing) Then
                Me.GetRuntimeHoursOperationCompleted = AddressOf Me.OnGetRuntimeHoursOperationCompleted
            End If
            ' Only the name is sent; the reply value reaches callers through
            ' GetRuntimeHoursCompleted, not through this method.
            Me.InvokeAsync("GetRuntimeHours", New Object() {inCncName}, Me.GetRuntimeHoursOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs on completion of GetRuntimeHoursAsync and converts the framework args into the
        ''' operation's own event args.
        ''' </summary>
        Private Sub OnGetRuntimeHoursOperationCompleted(ByVal arg As Object)
            ' When no handler is attached, the fetched value is discarded.
            If (Not (Me.GetRuntimeHoursCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Value-returning operations hand the whole Results array to a dedicated args type
                ' instead of unpacking it here. When the call succeeded, element 0 of that array
                ' holds the runtime-hours value.
                RaiseEvent GetRuntimeHoursCompleted(Me, New GetRuntimeHoursCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetRuntimeHours", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetRuntimeHours(ByVal inCncName As String, ByVal inValue As Integer)
            ' The Integer value pairs with the getter's Integer result, so a value read by
            ' GetRuntimeHours can be written back unchanged.
            Me.Invoke("SetRuntimeHours", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetRuntimeHoursAsync(ByVal inCncName As String, ByVal inValue As Integer)
            ' Forwards with no user state.
            Me.SetRuntimeHoursAsync(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetRuntimeHoursAsync(ByVal inCncName As String, ByVal inValue As Integer, ByVal userState As Object)
            ' The delegate is created once per proxy and reused for every later SetRuntimeHours
            ' call.
            If (Me.SetRuntimeHoursOperationCompleted Is Nothing) Then
                Me.SetRuntimeHoursOperationCompleted = AddressOf Me.OnSetRuntimeHoursOperationCompleted
            End If
            ' The argument array order, name then value, must match the order the service's
            ' operation expects.
            Me.InvokeAsync("SetRuntimeHours", New Object() {inCncName, inValue}, Me.SetRuntimeHoursOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Completion handler for SetRuntimeHoursAsync; it only reports the outcome, since there is
        ''' no value to return.
        ''' </summary>
        Private Sub OnSetRuntimeHoursOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetRuntimeHoursCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps the error, cancel flag and user state; Results are ignored for this void
                ' operation.
                RaiseEvent SetRuntimeHoursCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSequence", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSequence(ByVal inCncName As String) As Long
            ' The sequence travels as a 64-bit Long, so values beyond Integer's limit of about 2.1
            ' billion, such as 3000000000, come back intact.
            Dim results() As Object = Me.Invoke("GetSequence", New Object() {inCncName})
            ' The element was deserialized as a Long from the declared return type, so this is an
            ' unbox, not a narrowing conversion.
            Return CType(results(0),Long)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSequenceAsync(ByVal inCncName As String)
            ' Forwards with Nothing as user state.
            Me.GetSequenceAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSequenceAsync(ByVal inCncName As String, ByVal userState As Object)
            ' The callback is cached in a field after the first call.
            If (Me.GetSequenceOperationCompleted Is Nothing) Then
                Me.GetSequenceOperationCompleted = AddressOf Me.OnGetSequenceOperationCompleted
            End If
            ' Starts the request and returns without a value; the sequence arrives later through
            ' GetSequenceCompleted.
            Me.InvokeAsync("GetSequence", New Object() {inCncName}, Me.GetSequenceOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSequenceOperationCompleted(ByVal arg As Object)
            ' Skips building event args when no handler is attached, and the reply is then lost.
            If (Not (Me.GetSequenceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array is passed on; element 0 holds the Long sequence when the
                ' call succeeded.
                RaiseEvent GetSequenceCompleted(Me, New GetSequenceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetSequence", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetSequence(ByVal inCncName As String, ByVal inValue As Long)
            ' Takes a Long to match the getter, so a value read by GetSequence can be written back
            ' without narrowing.
            Me.Invoke("SetSequence", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetSequenceAsync(ByVal inCncName As String, ByVal inValue As Long)
            ' Forwards with no user state.
            Me.SetSequenceAsync(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetSequenceAsync(ByVal inCncName As String, ByVal inValue As Long, ByVal userState As Object)
            ' Lazily creates the completion callback, which is shared by all SetSequence calls on
            ' this instance.
            If (Me.SetSequenceOperationCompleted Is Nothing) Then
                Me.SetSequenceOperationCompleted = AddressOf Me.OnSetSequenceOperationCompleted
            End If
            ' Queues the request and returns at once; errors appear only in the
            ' SetSequenceCompleted event args.
            Me.InvokeAsync("SetSequence", New Object() {inCncName, inValue}, Me.SetSequenceOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetSequenceOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetSequenceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Uses plain AsyncCompletedEventArgs because the setter has no result to expose.
                RaiseEvent SetSequenceCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSpindleOverride", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSpindleOverride(ByVal inCncName As String) As Double
            ' Sends the machine name and blocks until the reply arrives.
            Dim results() As Object = Me.Invoke("GetSpindleOverride", New Object() {inCncName})
            ' The override is unboxed as a Double; the declared return type ensures the
            ' deserialized element already has that type.
            Return CType(results(0),Double)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSpindleOverrideAsync(ByVal inCncName As String)
            ' Forwards with Nothing as user state.
            Me.GetSpindleOverrideAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSpindleOverrideAsync(ByVal inCncName As String, ByVal userState As Object)
            ' Creates the callback once and caches it in a field.
            If (Me.GetSpindleOverrideOperationCompleted Is Nothing) Then
                Me.GetSpindleOverrideOperationCompleted = AddressOf Me.OnGetSpindleOverrideOperationCompleted
            End If
            ' Returns immediately; the override value reaches callers through
            ' GetSpindleOverrideCompleted.
            Me.InvokeAsync("GetSpindleOverride", New Object() {inCncName}, Me.GetSpindleOverrideOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSpindleOverrideOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSpindleOverrideCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' When the call succeeded, element 0 of the passed Results array is the Double
                ' override.
                RaiseEvent GetSpindleOverrideCompleted(Me, New GetSpindleOverrideCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetSpindleOverride", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetSpindleOverride(ByVal inCncName As String, ByVal inValue As Double)
            ' The Double value is sent as an XML double alongside the name.
            Me.Invoke("SetSpindleOverride", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetSpindleOverrideAsync(ByVal inCncName As String, ByVal inValue As Double)
            ' Forwards with no user state.
            Me.SetSpindleOverrideAsync(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetSpindleOverrideAsync(ByVal inCncName As String, ByVal inValue As Double, ByVal userState As Object)
            If (Me.SetSpindleOverrideOperationCompleted Is Nothing) Then
                Me.SetSpindleOverrideOperationCompleted = AddressOf Me.OnSetSpindleOverrideOperationCompleted
            End If
            ' Pending calls share the cached callback, and each is told apart only by its
            ' userState.
            Me.InvokeAsync("SetSpindleOverride", New Object() {inCncName, inValue}, Me.SetSpindleOverrideOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetSpindleOverrideOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetSpindleOverrideCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Reports completion without a result, since the setter returns nothing.
                RaiseEvent SetSpindleOverrideCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetStatus", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetStatus(ByVal inCncName As String) As RTCncStatusCode
            ' The reply is deserialized into the RTCncStatusCode type declared on this method
            ' before element 0 is cast to it.
            Dim results() As Object = Me.Invoke("GetStatus", New Object() {inCncName})
            ' The cast matches the deserialized type, so it only unboxes the value.
            Return CType(results(0),RTCncStatusCode)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetStatusAsync(ByVal inCncName As String)
            ' Forwards with Nothing as user state.
            Me.GetStatusAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetStatusAsync(ByVal inCncName As String, ByVal userState As Object)
            ' Builds the callback on first use.
            If (Me.GetStatusOperationCompleted Is Nothing) Then
                Me.GetStatusOperationCompleted = AddressOf Me.OnGetStatusOperationCompleted
            End If
            ' Sends only the name; the status comes back through GetStatusCompleted.
            Me.InvokeAsync("GetStatus", New Object() {inCncName}, Me.GetStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' When the call succeeded, element 0 of the passed Results array is the
                ' RTCncStatusCode value.
                RaiseEvent GetStatusCompleted(Me, New GetStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetStatus", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetStatus(ByVal inCncName As String, ByVal inValue As RTCncStatusCode)
            ' The RTCncStatusCode value is serialized through the type declared on the parameter.
            Me.Invoke("SetStatus", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetStatusAsync(ByVal inCncName As String, ByVal inValue As RTCncStatusCode)
            ' Forwards with no user state.
            Me.SetStatusAsync(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetStatusAsync(ByVal inCncName As String, ByVal inValue As RTCncStatusCode, ByVal userState As Object)
            If (Me.SetStatusOperationCompleted Is Nothing) Then
                Me.SetStatusOperationCompleted = AddressOf Me.OnSetStatusOperationCompleted
            End If
            ' Returns at once; any failure is reported only through SetStatusCompleted.
            Me.InvokeAsync("SetStatus", New Object() {inCncName, inValue}, Me.SetStatusOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Reports completion without a result.
                RaiseEvent SetStatusCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetStatusLastChanged", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetStatusLastChanged(ByVal inCncName As String) As Date
            ' The reply's dateTime value is deserialized to a Date by the serializer before the
            ' cast below.
            Dim results() As Object = Me.Invoke("GetStatusLastChanged", New Object() {inCncName})
            ' Unboxes the deserialized Date from element 0.
            Return CType(results(0),Date)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetStatusLastChangedAsync(ByVal inCncName As String)
            ' Forwards with Nothing as user state.
            Me.GetStatusLastChangedAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetStatusLastChangedAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetStatusLastChangedOperationCompleted Is Nothing) Then
                Me.GetStatusLastChangedOperationCompleted = AddressOf Me.OnGetStatusLastChangedOperationCompleted
            End If
            ' Starts the request and returns; the timestamp arrives through
            ' GetStatusLastChangedCompleted.
            Me.InvokeAsync("GetStatusLastChanged", New Object() {inCncName}, Me.GetStatusLastChangedOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetStatusLastChangedOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetStatusLastChangedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' When the call succeeded, element 0 of the passed Results array is the Date
                ' value.
                RaiseEvent GetStatusLastChangedCompleted(Me, New GetStatusLastChangedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetTool", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTool(ByVal inCncName As String) As Integer
            ' Blocks until the service replies with the Integer value.
            Dim results() As Object = Me.Invoke("GetTool", New Object() {inCncName})
            ' Unboxes element 0 as an Integer.
            Return CType(results(0),Integer)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetToolAsync(ByVal inCncName As String)
            ' Forwards with no user state.
            Me.GetToolAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetToolAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetToolOperationCompleted Is Nothing) Then
                Me.GetToolOperationCompleted = AddressOf Me.OnGetToolOperationCompleted
            End If
            ' Queues the request; the result comes back through GetToolCompleted.
            Me.InvokeAsync("GetTool", New Object() {inCncName}, Me.GetToolOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetToolOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetToolCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array is handed on, with element 0 as the Integer when the call
                ' succeeded.
                RaiseEvent GetToolCompleted(Me, New GetToolCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetTool", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetTool(ByVal inCncName As String, ByVal inValue As Integer)
            ' The name and the Integer value are sent in that order.
            Me.Invoke("SetTool", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetToolAsync(ByVal inCncName As String, ByVal inValue As Integer)
            ' Forwards with no user state.
            Me.SetToolAsync(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetToolAsync(ByVal inCncName As String, ByVal inValue As Integer, ByVal userState As Object)
            If (Me.SetToolOperationCompleted Is Nothing) Then
                Me.SetToolOperationCompleted = AddressOf Me.OnSetToolOperationCompleted
            End If
            ' Returns immediately; errors appear only in the SetToolCompleted args.
            Me.InvokeAsync("SetTool", New Object() {inCncName, inValue}, Me.SetToolOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetToolOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetToolCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Reports completion without a result.
                RaiseEvent SetToolCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetUnavailableReason", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUnavailableReason(ByVal inCncName As String) As String
            ' Sends only the name and blocks until the reply arrives.
            Dim results() As Object = Me.Invoke("GetUnavailableReason", New Object() {inCncName})
            ' The cast is a reference conversion. If the reply's element is Nothing, the result is
            ' Nothing rather than an error, so callers should allow for that case.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetUnavailableReasonAsync(ByVal inCncName As String)
            ' Forwards with Nothing as user state.
            Me.GetUnavailableReasonAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetUnavailableReasonAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetUnavailableReasonOperationCompleted Is Nothing) Then
                Me.GetUnavailableReasonOperationCompleted = AddressOf Me.OnGetUnavailableReasonOperationCompleted
            End If
            ' Starts the request; the reason string arrives through GetUnavailableReasonCompleted.
            Me.InvokeAsync("GetUnavailableReason", New Object() {inCncName}, Me.GetUnavailableReasonOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetUnavailableReasonOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetUnavailableReasonCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Element 0 of the passed Results array is the String, which may be Nothing.
                RaiseEvent GetUnavailableReasonCompleted(Me, New GetUnavailableReasonCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetUnavailableReason", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetUnavailableReason(ByVal inCncName As String, ByVal inValue As String)
            ' .NET strings are immutable, so the string placed in the array cannot be changed by
            ' the caller afterwards.
            Me.Invoke("SetUnavailableReason", New Object() {inCncName, inValue})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetUnavailableReasonAsync(ByVal inCncName As String, ByVal inValue As String)
            ' Forwards with no user state.
            Me.SetUnavailableReasonAsync(inCncName, inValue, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetUnavailableReasonAsync(ByVal inCncName As String, ByVal inValue As String, ByVal userState As Object)
            If (Me.SetUnavailableReasonOperationCompleted Is Nothing) Then
                Me.SetUnavailableReasonOperationCompleted = AddressOf Me.OnSetUnavailableReasonOperationCompleted
            End If
            ' Returns at once; the outcome is known only when SetUnavailableReasonCompleted fires.
            Me.InvokeAsync("SetUnavailableReason", New Object() {inCncName, inValue}, Me.SetUnavailableReasonOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetUnavailableReasonOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetUnavailableReasonCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Reports completion without a result.
                RaiseEvent SetUnavailableReasonCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetWatchedValues", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWatchedValues(ByVal inCncName As String) As String()
            ' Blocks until the service replies; the whole string array comes back as element 0.
            Dim results() As Object = Me.Invoke("GetWatchedValues", New Object() {inCncName})
            ' CType here is a reference cast on the deserialized String array, so the caller
            ' receives that array itself and should check it for Nothing before indexing.
            Return CType(results(0),String())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetWatchedValuesAsync(ByVal inCncName As String)
            ' Forwards to the overload that takes userState, passing Nothing, so completions of
            ' this call carry no user state.
            Me.GetWatchedValuesAsync(inCncName, Nothing)
        End Sub
        
    End Class
    
End Namespace
