' Provides a SOAP client whose remote operations read and write per-machine values such as modes,
' counts, identifiers, loads and hours. Each operation has a blocking method that calls Invoke,
' plus a pair of Async overloads that call InvokeAsync and return at once. Most requests take an
' inCncName string first; setters add an inValue after it, and Rename takes an old and a new name.
' On the asynchronous path, an Async overload stores a completion delegate in a field on first
' use. InvokeAsync later passes that delegate an InvokeCompletedEventArgs, and the matching
' On...OperationCompleted method repackages it and raises the public ...Completed event, with a
' typed args class for value-returning operations and a plain AsyncCompletedEventArgs for Sub
' operations. The conditional block changes only which namespaces are imported, and the body uses
' fully qualified names, so it compiles whichever way CF is set.
#If Not CF Then
Imports System.ComponentModel
Imports System.Web
Imports System.Web.Services

#Else
Imports System.ComponentModel

#End If
Imports System.Web.Services.Protocols

Namespace AlviNixAPI
    Partial Public Class DataAccess
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        ''' <summary>
        ''' Completion callback for the SetMode asynchronous call; InvokeAsync hands it an
        ''' InvokeCompletedEventArgs typed as Object, and it turns that into the public
        ''' SetModeCompleted event.
        ''' </summary>
        Private Sub OnSetModeOperationCompleted(ByVal arg As Object)
            ' SetModeCompletedEvent is the backing delegate Visual Basic creates for the
            ' SetModeCompleted event; it is Nothing while no handler is attached, and the outcome
            ' is then dropped without raising anything.
            If (Not (Me.SetModeCompletedEvent) Is Nothing) Then
                ' The cast is needed because the callback receives its argument as Object; a
                ' different argument type would throw InvalidCastException here.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' SetMode returns no value, so only Error, Cancelled and UserState are forwarded;
                ' a fault or transport failure is reported through Error instead of being thrown
                ' to the caller.
                RaiseEvent SetModeCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The action string and both namespaces must match what the service expects. With Literal
        ''' use and Wrapped style, the request is one element named after the operation, and its
        ''' children are named after the parameters, so renaming inCncName changes the XML that is
        ''' sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetOperationMode", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function GetOperationMode(ByVal inCncName As String) As OperationModes
            ' Invoke looks this method up by the name string to read its SOAP attribute, so the
            ' string must equal the method's own name, and the array must list arguments in
            ' signature order. The call blocks until the response arrives and throws on a SOAP
            ' fault or network error.
            Dim results() As Object = Me.Invoke("GetOperationMode", New Object() {inCncName})
            ' Element 0 of the returned array holds the return value; a boxed OperationModes
            ' passes straight through the cast, and Nothing would become the enum's zero value
            ' instead of an error.
            Return CType(results(0), OperationModes)
        End Function

        ''' <summary>
        ''' Passes Nothing as userState, so the completion event carries Nothing in UserState and
        ''' cannot tell overlapping calls apart.
        ''' </summary>
        Public Overloads Sub GetOperationModeAsync(ByVal inCncName As String)
            Me.GetOperationModeAsync(inCncName, Nothing)
        End Sub

        ''' <summary>
        ''' Returns without waiting; the mode arrives later through GetOperationModeCompleted,
        ''' raised by OnGetOperationModeOperationCompleted.
        ''' </summary>
        Public Overloads Sub GetOperationModeAsync(ByVal inCncName As String, ByVal userState As Object)
            ' The delegate is created on the first asynchronous call and reused by every later
            ' call on this proxy instance.
            If (Me.GetOperationModeOperationCompleted Is Nothing) Then
                Me.GetOperationModeOperationCompleted = AddressOf Me.OnGetOperationModeOperationCompleted
            End If
            ' userState travels with the request, comes back as UserState on the event, and is the
            ' key CancelAsync uses to cancel this call, so give each pending call its own object.
            Me.InvokeAsync("GetOperationMode", New Object() {inCncName}, Me.GetOperationModeOperationCompleted, userState)
        End Sub

        Private Sub OnGetOperationModeOperationCompleted(ByVal arg As Object)
            ' If no handler is subscribed, the reply is discarded; subscribe to
            ' GetOperationModeCompleted before calling the Async overload so the reply is not
            ' lost.
            If (Not (Me.GetOperationModeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array goes to GetOperationModeCompletedEventArgs, which reads
                ' the mode from it; handlers should check Error and Cancelled before using that
                ' result.
                RaiseEvent GetOperationModeCompleted(Me, New GetOperationModeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same Literal and Wrapped contract as the getter; because this is a Sub, only completion
        ''' or failure matters to the caller.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetOperationMode", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Sub SetOperationMode(ByVal inCncName As String, ByVal inValue As OperationModes)
            ' The returned array is ignored; inValue is boxed into the argument array and
            ' serialized as an enum value after inCncName.
            Me.Invoke("SetOperationMode", New Object() {inCncName, inValue})
        End Sub

        ''' <summary>
        ''' Overload with no userState; its completion can only be matched to the request by timing.
        ''' </summary>
        Public Overloads Sub SetOperationModeAsync(ByVal inCncName As String, ByVal inValue As OperationModes)
            Me.SetOperationModeAsync(inCncName, inValue, Nothing)
        End Sub

        Public Overloads Sub SetOperationModeAsync(ByVal inCncName As String, ByVal inValue As OperationModes, ByVal userState As Object)
            ' Stores OnSetOperationModeOperationCompleted once, so repeated asynchronous sets
            ' reuse one delegate.
            If (Me.SetOperationModeOperationCompleted Is Nothing) Then
                Me.SetOperationModeOperationCompleted = AddressOf Me.OnSetOperationModeOperationCompleted
            End If
            ' The argument array mirrors the synchronous SetOperationMode call: name first, then
            ' the new mode.
            Me.InvokeAsync("SetOperationMode", New Object() {inCncName, inValue}, Me.SetOperationModeOperationCompleted, userState)
        End Sub

        Private Sub OnSetOperationModeOperationCompleted(ByVal arg As Object)
            ' Skips raising when SetOperationModeCompleted has no subscribers.
            If (Not (Me.SetOperationModeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Uses the plain AsyncCompletedEventArgs because there is no return value to
                ' expose.
                RaiseEvent SetOperationModeCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Wrapped, literal SOAP call returning the moment the current mode began, as a Date.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetModeStartTime", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function GetModeStartTime(ByVal inCncName As String) As Date
            ' Sends inCncName as the only child element and blocks for the reply.
            Dim results() As Object = Me.Invoke("GetModeStartTime", New Object() {inCncName})
            ' If element 0 were Nothing, CType would yield Date.MinValue rather than fail, and a
            ' caller could not tell it from a real value.
            Return CType(results(0), Date)
        End Function

        ''' <summary>
        ''' Delegates to the two-argument overload with Nothing as userState.
        ''' </summary>
        Public Overloads Sub GetModeStartTimeAsync(ByVal inCncName As String)
            Me.GetModeStartTimeAsync(inCncName, Nothing)
        End Sub

        ''' <summary>
        ''' Non-blocking form; the Date is delivered through GetModeStartTimeCompleted.
        ''' </summary>
        Public Overloads Sub GetModeStartTimeAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetModeStartTimeOperationCompleted Is Nothing) Then
                Me.GetModeStartTimeOperationCompleted = AddressOf Me.OnGetModeStartTimeOperationCompleted
            End If
            ' The operation name string must match the GetModeStartTime method, since it is used
            ' to find that method's SOAP metadata.
            Me.InvokeAsync("GetModeStartTime", New Object() {inCncName}, Me.GetModeStartTimeOperationCompleted, userState)
        End Sub

        Private Sub OnGetModeStartTimeOperationCompleted(ByVal arg As Object)
            ' No event is raised when nobody has subscribed to GetModeStartTimeCompleted.
            If (Not (Me.GetModeStartTimeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Results array is wrapped so handlers can read the start time after checking
                ' Error and Cancelled.
                RaiseEvent GetModeStartTimeCompleted(Me, New GetModeStartTimeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Rename has two name parameters and no return value; under Wrapped style both appear as
        ''' child elements named inOldCncName and inNewCncName.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/Rename", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Sub Rename(ByVal inOldCncName As String, ByVal inNewCncName As String)
            ' Array order is old name then new name, matching the signature; swapping the two
            ' elements would send the names in reversed roles.
            Me.Invoke("Rename", New Object() {inOldCncName, inNewCncName})
        End Sub

        ''' <summary>
        ''' Uses Nothing for userState, so concurrent renames cannot be distinguished in
        ''' RenameCompleted.
        ''' </summary>
        Public Overloads Sub RenameAsync(ByVal inOldCncName As String, ByVal inNewCncName As String)
            Me.RenameAsync(inOldCncName, inNewCncName, Nothing)
        End Sub

        ''' <summary>
        ''' Queues the rename and returns immediately; RenameCompleted signals success or failure.
        ''' </summary>
        Public Overloads Sub RenameAsync(ByVal inOldCncName As String, ByVal inNewCncName As String, ByVal userState As Object)
            If (Me.RenameOperationCompleted Is Nothing) Then
                Me.RenameOperationCompleted = AddressOf Me.OnRenameOperationCompleted
            End If
            ' The same two-element argument array is used as in the blocking Rename call.
            Me.InvokeAsync("Rename", New Object() {inOldCncName, inNewCncName}, Me.RenameOperationCompleted, userState)
        End Sub

        Private Sub OnRenameOperationCompleted(ByVal arg As Object)
            ' Nothing is raised unless RenameCompleted has a handler.
            If (Not (Me.RenameCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error carries any server fault; a handler that ignores it treats a failed rename
                ' as success.
                RaiseEvent RenameCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Wrapped, literal call whose single result is an Integer part count.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetPartCount", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function GetPartCount(ByVal inCncName As String) As Integer
            ' Blocks until the count is returned, or throws on a fault.
            Dim results() As Object = Me.Invoke("GetPartCount", New Object() {inCncName})
            ' Example: if the response decodes to a boxed 12, results is {12} and the method
            ' returns 12; Nothing would become 0.
            Return CType(results(0), Integer)
        End Function

        ''' <summary>
        ''' Shorthand form that passes Nothing as userState.
        ''' </summary>
        Public Overloads Sub GetPartCountAsync(ByVal inCncName As String)
            Me.GetPartCountAsync(inCncName, Nothing)
        End Sub

        Public Overloads Sub GetPartCountAsync(ByVal inCncName As String, ByVal userState As Object)
            ' First asynchronous call creates the OnGetPartCountOperationCompleted delegate; later
            ' calls reuse it.
            If (Me.GetPartCountOperationCompleted Is Nothing) Then
                Me.GetPartCountOperationCompleted = AddressOf Me.OnGetPartCountOperationCompleted
            End If
            ' inCncName is the only argument, sent in the same position as in the synchronous
            ' call.
            Me.InvokeAsync("GetPartCount", New Object() {inCncName}, Me.GetPartCountOperationCompleted, userState)
        End Sub

        Private Sub OnGetPartCountOperationCompleted(ByVal arg As Object)
            ' With no GetPartCountCompleted handler, the returned count is discarded.
            If (Not (Me.GetPartCountCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' GetPartCountCompletedEventArgs receives the raw Results, whose element 0 is the
                ' count.
                RaiseEvent GetPartCountCompleted(Me, New GetPartCountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Same request shape as GetPartCount but a separate SOAP action, returning another Integer
        ''' count.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetPermPartCount", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function GetPermPartCount(ByVal inCncName As String) As Integer
            ' The method name string must stay in step with the method's name, because Invoke
            ' locates the SOAP attribute through it.
            Dim results() As Object = Me.Invoke("GetPermPartCount", New Object() {inCncName})
            ' Unboxes element 0 as Integer; a missing value becomes 0 rather than an exception.
            Return CType(results(0), Integer)
        End Function

        Public Overloads Sub GetPermPartCountAsync(ByVal inCncName As String)
            ' Passes Nothing as userState.
            Me.GetPermPartCountAsync(inCncName, Nothing)
        End Sub

        Public Overloads Sub GetPermPartCountAsync(ByVal inCncName As String, ByVal userState As Object)
            ' Lazily binds OnGetPermPartCountOperationCompleted to the field used as the
            ' completion callback.
            If (Me.GetPermPartCountOperationCompleted Is Nothing) Then
                Me.GetPermPartCountOperationCompleted = AddressOf Me.OnGetPermPartCountOperationCompleted
            End If
            ' Queues the request with the cached callback and the caller's userState.
            Me.InvokeAsync("GetPermPartCount", New Object() {inCncName}, Me.GetPermPartCountOperationCompleted, userState)
        End Sub

        Private Sub OnGetPermPartCountOperationCompleted(ByVal arg As Object)
            ' Returns quietly when GetPermPartCountCompleted has no subscribers.
            If (Not (Me.GetPermPartCountCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards Results, Error, Cancelled and UserState unchanged into the typed args.
                RaiseEvent GetPermPartCountCompleted(Me, New GetPermPartCountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Wrapped, literal call returning an Integer under its own SOAP action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetResettableCount", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function GetResettableCount(ByVal inCncName As String) As Integer
            ' Synchronous form; faults surface as exceptions here, but as Error on the
            ' asynchronous path.
            Dim results() As Object = Me.Invoke("GetResettableCount", New Object() {inCncName})
            ' Element 0 cast to Integer.
            Return CType(results(0), Integer)
        End Function

        Public Overloads Sub GetResettableCountAsync(ByVal inCncName As String)
            ' Passes Nothing as userState.
            Me.GetResettableCountAsync(inCncName, Nothing)
        End Sub

        Public Overloads Sub GetResettableCountAsync(ByVal inCncName As String, ByVal userState As Object)
            ' The completion delegate field is filled once and then reused.
            If (Me.GetResettableCountOperationCompleted Is Nothing) Then
                Me.GetResettableCountOperationCompleted = AddressOf Me.OnGetResettableCountOperationCompleted
            End If
            ' The operation name and the cached delegate must refer to the same operation, or
            ' replies would raise the wrong event.
            Me.InvokeAsync("GetResettableCount", New Object() {inCncName}, Me.GetResettableCountOperationCompleted, userState)
        End Sub

        Private Sub OnGetResettableCountOperationCompleted(ByVal arg As Object)
            ' Discards the result when GetResettableCountCompleted has no handler.
            If (Not (Me.GetResettableCountCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Wraps Results for the handler, which reads the count after checking Error and
                ' Cancelled.
                RaiseEvent GetResettableCountCompleted(Me, New GetResettableCountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Returns a Double, so fractional values survive the call unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSpindleLoad", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function GetSpindleLoad(ByVal inCncName As String) As Double
            ' Blocks for the response with inCncName as the only argument.
            Dim results() As Object = Me.Invoke("GetSpindleLoad", New Object() {inCncName})
            ' Example: a response carrying 37.5 yields results {37.5} and a return of 37.5;
            ' Nothing would become 0.0.
            Return CType(results(0), Double)
        End Function

        Public Overloads Sub GetSpindleLoadAsync(ByVal inCncName As String)
            ' Passes Nothing as userState.
            Me.GetSpindleLoadAsync(inCncName, Nothing)
        End Sub

        Public Overloads Sub GetSpindleLoadAsync(ByVal inCncName As String, ByVal userState As Object)
            ' Creates OnGetSpindleLoadOperationCompleted on first use only.
            If (Me.GetSpindleLoadOperationCompleted Is Nothing) Then
                Me.GetSpindleLoadOperationCompleted = AddressOf Me.OnGetSpindleLoadOperationCompleted
            End If
            ' Queues the request; the Double arrives through GetSpindleLoadCompleted.
            Me.InvokeAsync("GetSpindleLoad", New Object() {inCncName}, Me.GetSpindleLoadOperationCompleted, userState)
        End Sub

        Private Sub OnGetSpindleLoadOperationCompleted(ByVal arg As Object)
            ' No subscribers means no event and a dropped value.
            If (Not (Me.GetSpindleLoadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' GetSpindleLoadCompletedEventArgs gets the raw Results array, whose element 0 is
                ' the Double.
                RaiseEvent GetSpindleLoadCompleted(Me, New GetSpindleLoadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sub operation sending a name and an Integer; nothing is returned.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetPartCount", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Sub SetPartCount(ByVal inCncName As String, ByVal inValue As Integer)
            ' inValue is boxed into the argument array after inCncName; the reply array is
            ' ignored.
            Me.Invoke("SetPartCount", New Object() {inCncName, inValue})
        End Sub

        Public Overloads Sub SetPartCountAsync(ByVal inCncName As String, ByVal inValue As Integer)
            ' Passes Nothing as userState.
            Me.SetPartCountAsync(inCncName, inValue, Nothing)
        End Sub

        Public Overloads Sub SetPartCountAsync(ByVal inCncName As String, ByVal inValue As Integer, ByVal userState As Object)
            ' Binds OnSetPartCountOperationCompleted once per proxy instance.
            If (Me.SetPartCountOperationCompleted Is Nothing) Then
                Me.SetPartCountOperationCompleted = AddressOf Me.OnSetPartCountOperationCompleted
            End If
            ' Same argument order as SetPartCount: name, then count.
            Me.InvokeAsync("SetPartCount", New Object() {inCncName, inValue}, Me.SetPartCountOperationCompleted, userState)
        End Sub

        Private Sub OnSetPartCountOperationCompleted(ByVal arg As Object)
            ' Skips raising when SetPartCountCompleted has no handlers.
            If (Not (Me.SetPartCountCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Only status is forwarded, since the operation returns nothing.
                RaiseEvent SetPartCountCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Returns a String identifier for the named machine.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetPartId", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function GetPartId(ByVal inCncName As String) As String
            ' Blocks until the response arrives.
            Dim results() As Object = Me.Invoke("GetPartId", New Object() {inCncName})
            ' The cast keeps Nothing as Nothing, so callers must not assume an empty string when
            ' no value comes back.
            Return CType(results(0), String)
        End Function

        Public Overloads Sub GetPartIdAsync(ByVal inCncName As String)
            ' Passes Nothing as userState.
            Me.GetPartIdAsync(inCncName, Nothing)
        End Sub

        Public Overloads Sub GetPartIdAsync(ByVal inCncName As String, ByVal userState As Object)
            ' Completion delegate is cached on the first call.
            If (Me.GetPartIdOperationCompleted Is Nothing) Then
                Me.GetPartIdOperationCompleted = AddressOf Me.OnGetPartIdOperationCompleted
            End If
            ' inCncName is the single argument, as in GetPartId.
            Me.InvokeAsync("GetPartId", New Object() {inCncName}, Me.GetPartIdOperationCompleted, userState)
        End Sub

        Private Sub OnGetPartIdOperationCompleted(ByVal arg As Object)
            ' With no GetPartIdCompleted handler, the identifier is dropped.
            If (Not (Me.GetPartIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Typed args carry Results so the handler can read the String.
                RaiseEvent GetPartIdCompleted(Me, New GetPartIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sub operation sending two strings, the name and the new identifier.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetPartId", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Sub SetPartId(ByVal inCncName As String, ByVal inValue As String)
            ' Both strings go into the argument array in signature order; the reply array is
            ' discarded.
            Me.Invoke("SetPartId", New Object() {inCncName, inValue})
        End Sub

        Public Overloads Sub SetPartIdAsync(ByVal inCncName As String, ByVal inValue As String)
            ' Passes Nothing as userState.
            Me.SetPartIdAsync(inCncName, inValue, Nothing)
        End Sub

        Public Overloads Sub SetPartIdAsync(ByVal inCncName As String, ByVal inValue As String, ByVal userState As Object)
            ' Creates OnSetPartIdOperationCompleted only once.
            If (Me.SetPartIdOperationCompleted Is Nothing) Then
                Me.SetPartIdOperationCompleted = AddressOf Me.OnSetPartIdOperationCompleted
            End If
            ' Queues the set with the same argument order as the blocking call.
            Me.InvokeAsync("SetPartId", New Object() {inCncName, inValue}, Me.SetPartIdOperationCompleted, userState)
        End Sub

        Private Sub OnSetPartIdOperationCompleted(ByVal arg As Object)
            ' No event is raised without a SetPartIdCompleted subscriber.
            If (Not (Me.SetPartIdCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Plain AsyncCompletedEventArgs because no value comes back.
                RaiseEvent SetPartIdCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Wrapped, literal call returning an Integer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetPartsPerCycle", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function GetPartsPerCycle(ByVal inCncName As String) As Integer
            ' Blocks for the reply using inCncName only.
            Dim results() As Object = Me.Invoke("GetPartsPerCycle", New Object() {inCncName})
            ' Element 0 is unboxed to Integer, with Nothing becoming 0.
            Return CType(results(0), Integer)
        End Function

        Public Overloads Sub GetPartsPerCycleAsync(ByVal inCncName As String)
            ' Passes Nothing as userState.
            Me.GetPartsPerCycleAsync(inCncName, Nothing)
        End Sub

        Public Overloads Sub GetPartsPerCycleAsync(ByVal inCncName As String, ByVal userState As Object)
            ' Lazily stores OnGetPartsPerCycleOperationCompleted.
            If (Me.GetPartsPerCycleOperationCompleted Is Nothing) Then
                Me.GetPartsPerCycleOperationCompleted = AddressOf Me.OnGetPartsPerCycleOperationCompleted
            End If
            ' Queues the request; its result comes back through GetPartsPerCycleCompleted.
            Me.InvokeAsync("GetPartsPerCycle", New Object() {inCncName}, Me.GetPartsPerCycleOperationCompleted, userState)
        End Sub

        Private Sub OnGetPartsPerCycleOperationCompleted(ByVal arg As Object)
            ' Result is dropped if GetPartsPerCycleCompleted has no handler.
            If (Not (Me.GetPartsPerCycleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the raw Results into the typed args.
                RaiseEvent GetPartsPerCycleCompleted(Me, New GetPartsPerCycleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sub operation sending a name and an Integer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetPartsPerCycle", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Sub SetPartsPerCycle(ByVal inCncName As String, ByVal inValue As Integer)
            ' Arguments follow signature order; nothing is read from the reply.
            Me.Invoke("SetPartsPerCycle", New Object() {inCncName, inValue})
        End Sub

        Public Overloads Sub SetPartsPerCycleAsync(ByVal inCncName As String, ByVal inValue As Integer)
            ' Passes Nothing as userState.
            Me.SetPartsPerCycleAsync(inCncName, inValue, Nothing)
        End Sub

        Public Overloads Sub SetPartsPerCycleAsync(ByVal inCncName As String, ByVal inValue As Integer, ByVal userState As Object)
            ' The callback delegate is created once and reused.
            If (Me.SetPartsPerCycleOperationCompleted Is Nothing) Then
                Me.SetPartsPerCycleOperationCompleted = AddressOf Me.OnSetPartsPerCycleOperationCompleted
            End If
            ' Same two arguments, in the same order, as SetPartsPerCycle.
            Me.InvokeAsync("SetPartsPerCycle", New Object() {inCncName, inValue}, Me.SetPartsPerCycleOperationCompleted, userState)
        End Sub

        Private Sub OnSetPartsPerCycleOperationCompleted(ByVal arg As Object)
            ' No subscribers means the completion is ignored.
            If (Not (Me.SetPartsPerCycleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Only error, cancellation and user state are reported.
                RaiseEvent SetPartsPerCycleCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Returns a Double under its own SOAP action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetPercentComplete", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function GetPercentComplete(ByVal inCncName As String) As Double
            ' Blocks until the value arrives, or throws on a fault.
            Dim results() As Object = Me.Invoke("GetPercentComplete", New Object() {inCncName})
            ' Element 0 cast to Double; Nothing would become 0.0.
            Return CType(results(0), Double)
        End Function

        Public Overloads Sub GetPercentCompleteAsync(ByVal inCncName As String)
            ' Passes Nothing as userState.
            Me.GetPercentCompleteAsync(inCncName, Nothing)
        End Sub

        Public Overloads Sub GetPercentCompleteAsync(ByVal inCncName As String, ByVal userState As Object)
            ' Binds OnGetPercentCompleteOperationCompleted on first use.
            If (Me.GetPercentCompleteOperationCompleted Is Nothing) Then
                Me.GetPercentCompleteOperationCompleted = AddressOf Me.OnGetPercentCompleteOperationCompleted
            End If
            ' Queues the request with inCncName as the only argument.
            Me.InvokeAsync("GetPercentComplete", New Object() {inCncName}, Me.GetPercentCompleteOperationCompleted, userState)
        End Sub

        Private Sub OnGetPercentCompleteOperationCompleted(ByVal arg As Object)
            ' Skips raising when GetPercentCompleteCompleted has no handler.
            If (Not (Me.GetPercentCompleteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Typed args expose the Double from Results after the handler checks Error and
                ' Cancelled.
                RaiseEvent GetPercentCompleteCompleted(Me, New GetPercentCompleteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sub operation sending a name and a Double.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetPercentComplete", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Sub SetPercentComplete(ByVal inCncName As String, ByVal inValue As Double)
            ' inValue is boxed as a Double after inCncName; the reply is ignored.
            Me.Invoke("SetPercentComplete", New Object() {inCncName, inValue})
        End Sub

        Public Overloads Sub SetPercentCompleteAsync(ByVal inCncName As String, ByVal inValue As Double)
            ' Passes Nothing as userState.
            Me.SetPercentCompleteAsync(inCncName, inValue, Nothing)
        End Sub

        Public Overloads Sub SetPercentCompleteAsync(ByVal inCncName As String, ByVal inValue As Double, ByVal userState As Object)
            ' Creates the completion delegate once.
            If (Me.SetPercentCompleteOperationCompleted Is Nothing) Then
                Me.SetPercentCompleteOperationCompleted = AddressOf Me.OnSetPercentCompleteOperationCompleted
            End If
            ' Same argument order as SetPercentComplete.
            Me.InvokeAsync("SetPercentComplete", New Object() {inCncName, inValue}, Me.SetPercentCompleteOperationCompleted, userState)
        End Sub

        Private Sub OnSetPercentCompleteOperationCompleted(ByVal arg As Object)
            ' No event is raised without a SetPercentCompleteCompleted subscriber.
            If (Not (Me.SetPercentCompleteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Status-only args, since the call returns nothing.
                RaiseEvent SetPercentCompleteCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Returns an Integer under its own SOAP action.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetPowerOnHours", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function GetPowerOnHours(ByVal inCncName As String) As Integer
            ' Blocks for the response using inCncName.
            Dim results() As Object = Me.Invoke("GetPowerOnHours", New Object() {inCncName})
            ' Element 0 is unboxed to Integer.
            Return CType(results(0), Integer)
        End Function

        Public Overloads Sub GetPowerOnHoursAsync(ByVal inCncName As String)
            ' Passes Nothing as userState.
            Me.GetPowerOnHoursAsync(inCncName, Nothing)
        End Sub

        Public Overloads Sub GetPowerOnHoursAsync(ByVal inCncName As String, ByVal userState As Object)
            ' Lazily stores OnGetPowerOnHoursOperationCompleted.
            If (Me.GetPowerOnHoursOperationCompleted Is Nothing) Then
                Me.GetPowerOnHoursOperationCompleted = AddressOf Me.OnGetPowerOnHoursOperationCompleted
            End If
            ' Queues the request; the result arrives through GetPowerOnHoursCompleted.
            Me.InvokeAsync("GetPowerOnHours", New Object() {inCncName}, Me.GetPowerOnHoursOperationCompleted, userState)
        End Sub

        Private Sub OnGetPowerOnHoursOperationCompleted(ByVal arg As Object)
            ' Result is dropped when no handler is attached.
            If (Not (Me.GetPowerOnHoursCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raw Results are passed into GetPowerOnHoursCompletedEventArgs.
                RaiseEvent GetPowerOnHoursCompleted(Me, New GetPowerOnHoursCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sub operation sending a name and an Integer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetPowerOnHours", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Sub SetPowerOnHours(ByVal inCncName As String, ByVal inValue As Integer)
            ' Arguments are in signature order; the reply array is discarded.
            Me.Invoke("SetPowerOnHours", New Object() {inCncName, inValue})
        End Sub

        Public Overloads Sub SetPowerOnHoursAsync(ByVal inCncName As String, ByVal inValue As Integer)
            ' Passes Nothing as userState.
            Me.SetPowerOnHoursAsync(inCncName, inValue, Nothing)
        End Sub

        Public Overloads Sub SetPowerOnHoursAsync(ByVal inCncName As String, ByVal inValue As Integer, ByVal userState As Object)
            ' The callback delegate is created on the first call only.
            If (Me.SetPowerOnHoursOperationCompleted Is Nothing) Then
                Me.SetPowerOnHoursOperationCompleted = AddressOf Me.OnSetPowerOnHoursOperationCompleted
            End If
            ' Same name-then-value order as SetPowerOnHours.
            Me.InvokeAsync("SetPowerOnHours", New Object() {inCncName, inValue}, Me.SetPowerOnHoursOperationCompleted, userState)
        End Sub

        Private Sub OnSetPowerOnHoursOperationCompleted(ByVal arg As Object)
            ' Completion is ignored without a SetPowerOnHoursCompleted subscriber.
            If (Not (Me.SetPowerOnHoursCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Only status is forwarded, since nothing is returned.
                RaiseEvent SetPowerOnHoursCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Returns a Long, so values beyond the Integer range survive the call.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetProjectedRuntime", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>
        Public Function GetProjectedRuntime(ByVal inCncName As String) As Long
            ' Blocks for the reply with inCncName as the only argument.
            Dim results() As Object = Me.Invoke("GetProjectedRuntime", New Object() {inCncName})
            ' CType from Object converts at run time, so a boxed Integer 5 would also come back as
            ' 5L; Nothing would become 0.
            Return CType(results(0), Long)
        End Function

        Public Overloads Sub GetProjectedRuntimeAsync(ByVal inCncName As String)
            ' Passes Nothing as userState.
            Me.GetProjectedRuntimeAsync(inCncName, Nothing)
        End Sub

        Public Overloads Sub GetProjectedRuntimeAsync(ByVal inCncName As String, ByVal userState As Object)
            ' Stores OnGetProjectedRuntimeOperationCompleted in the delegate field on the first
            ' call, for reuse by later calls.
            If (Me.GetProjectedRuntimeOperationCompleted Is Nothing) Then
                Me.GetProjectedRuntimeOperationCompleted = AddressOf Me.OnGetProjectedRuntimeOperationCompleted
            End If
            ' Queues the request with the cached callback; the operation name must match the
            ' GetProjectedRuntime method for the SOAP metadata lookup.
            Me.InvokeAsync("GetProjectedRuntime", New Object() {inCncName}, Me.GetProjectedRuntimeOperationCompleted, userState)
        End Sub

    End Class
End Namespace
