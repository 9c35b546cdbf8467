' Adds remote operations to a SOAP client proxy for watched values, alarms, PMC bits, variables
' and workpiece offsets, each addressed by an inCncName string sent as the first request element.
' Every operation has up to three forms: a blocking method that calls Invoke and, for reads, casts
' element 0 of the reply; a short async overload that forwards Nothing as userState; and a full
' async overload that calls InvokeAsync with a completion delegate cached in a field. That
' delegate's handler unpacks the InvokeCompletedEventArgs and raises the matching completed event,
' but only when a handler is attached. For each operation, the name string, the order of the
' argument array, the parameter names and the SOAP attribute must all agree with the server's
' contract.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace AlviNixAPI
    
    Partial Public Class DataAccess
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Starts GetWatchedValues without blocking and returns at once. userState is carried
        ''' through InvokeAsync untouched and handed back in the completed event's args, so the
        ''' caller can tell which request finished.
        ''' </summary>
        Public Overloads Sub GetWatchedValuesAsync(ByVal inCncName As String, ByVal userState As Object)
            ' The completion delegate is created only on the first async call and then kept in a
            ' field. Later calls reuse that instance instead of creating a new delegate each time.
            If (Me.GetWatchedValuesOperationCompleted Is Nothing) Then
                Me.GetWatchedValuesOperationCompleted = AddressOf Me.OnGetWatchedValuesOperationCompleted
            End If
            ' The string must equal the name of this class's method for the operation, because the
            ' protocol finds the SOAP binding attributes by that name. The object array holds the
            ' request elements in parameter order; here inCncName is the only one.
            Me.InvokeAsync("GetWatchedValues", New Object() {inCncName}, Me.GetWatchedValuesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' InvokeAsync calls this once the exchange ends, whether it succeeded, failed or was
        ''' cancelled. arg is the InvokeCompletedEventArgs that InvokeAsync built.
        ''' </summary>
        Private Sub OnGetWatchedValuesOperationCompleted(ByVal arg As Object)
            ' The event's compiler-generated backing field is Nothing when no one has subscribed.
            ' In that case the outcome, including any error, is dropped with no notice.
            If (Not (Me.GetWatchedValuesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array is forwarded rather than a cast value, so pulling out the
                ' returned data is left to the event args type. A server fault arrives here in
                ' Error and is not thrown.
                RaiseEvent GetWatchedValuesCompleted(Me, New GetWatchedValuesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Document/literal with wrapped parameters: the request is one element named after the
        ''' operation, whose children are the parameters in declaration order, named after the VB
        ''' parameter names. Renaming a parameter therefore changes the message sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetWatchedValues", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetWatchedValues(ByVal inCncName As String, ByVal inValue() As String)
            ' Invoke blocks until the reply arrives and throws if the server answers with a fault.
            ' The returned array is ignored because this operation declares no result.
            Me.Invoke("SetWatchedValues", New Object() {inCncName, inValue})
        End Sub
        
        ''' <summary>
        ''' Convenience overload that passes Nothing as userState, so handlers receive no caller
        ''' token for this request.
        ''' </summary>
        Public Overloads Sub SetWatchedValuesAsync(ByVal inCncName As String, ByVal inValue() As String)
            Me.SetWatchedValuesAsync(inCncName, inValue, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same lazy-delegate-then-InvokeAsync sequence as every async method here. inValue goes
        ''' out as the second request element, after inCncName.
        ''' </summary>
        Public Overloads Sub SetWatchedValuesAsync(ByVal inCncName As String, ByVal inValue() As String, ByVal userState As Object)
            If (Me.SetWatchedValuesOperationCompleted Is Nothing) Then
                Me.SetWatchedValuesOperationCompleted = AddressOf Me.OnSetWatchedValuesOperationCompleted
            End If
            ' Nothing on this side checks inCncName or inValue before the request is built and
            ' queued.
            Me.InvokeAsync("SetWatchedValues", New Object() {inCncName, inValue}, Me.SetWatchedValuesOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The completion callback for SetWatchedValues, following the same subscriber check as the
        ''' other handlers.
        ''' </summary>
        Private Sub OnSetWatchedValuesOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetWatchedValuesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Operations without a result raise the plain AsyncCompletedEventArgs, so handlers
                ' see only Error, Cancelled and UserState and have no result to read.
                RaiseEvent SetWatchedValuesCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Declares no return value. Through the blocking form, the only outcome a caller can
        ''' observe besides a normal return is the exception Invoke raises on a fault.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/VerifyCncExists", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub VerifyCncExists(ByVal inCncName As String)
            ' Only inCncName is sent. Any reply content is discarded because the method returns
            ' nothing.
            Me.Invoke("VerifyCncExists", New Object() {inCncName})
        End Sub
        
        ''' <summary>
        ''' Forwards to the three-argument overload with Nothing as the caller token.
        ''' </summary>
        Public Overloads Sub VerifyCncExistsAsync(ByVal inCncName As String)
            Me.VerifyCncExistsAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' Queues VerifyCncExists asynchronously. The outcome can be learned only through the
        ''' VerifyCncExistsCompleted event, and only if a handler is attached before the call
        ''' finishes.
        ''' </summary>
        Public Overloads Sub VerifyCncExistsAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.VerifyCncExistsOperationCompleted Is Nothing) Then
                Me.VerifyCncExistsOperationCompleted = AddressOf Me.OnVerifyCncExistsOperationCompleted
            End If
            ' The operation name here must match the blocking method's name for the protocol's
            ' attribute lookup to succeed.
            Me.InvokeAsync("VerifyCncExists", New Object() {inCncName}, Me.VerifyCncExistsOperationCompleted, userState)
        End Sub
        
        Private Sub OnVerifyCncExistsOperationCompleted(ByVal arg As Object)
            ' With no subscriber, a failed check is silently lost, because the error is carried
            ' only inside the event args.
            If (Not (Me.VerifyCncExistsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error in these args is where a fault or transport failure appears. Handlers
                ' should test it before treating the call as successful.
                RaiseEvent VerifyCncExistsCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The array items are marked non-nillable, so each AlarmListItem is serialized as an
        ''' element that is never written with a nil marker.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetAlarms", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetAlarms(ByVal inCncName As String, <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> ByVal inValue() As AlarmListItem)
            ' The alarm array is sent as the second wrapped element, after inCncName. No result is
            ' read back.
            Me.Invoke("SetAlarms", New Object() {inCncName, inValue})
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub SetAlarmsAsync(ByVal inCncName As String, ByVal inValue() As AlarmListItem)
            Me.SetAlarmsAsync(inCncName, inValue, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same pattern as SetAlarms but asynchronous. The completed event reports only success,
        ''' failure or cancellation.
        ''' </summary>
        Public Overloads Sub SetAlarmsAsync(ByVal inCncName As String, ByVal inValue() As AlarmListItem, ByVal userState As Object)
            If (Me.SetAlarmsOperationCompleted Is Nothing) Then
                Me.SetAlarmsOperationCompleted = AddressOf Me.OnSetAlarmsOperationCompleted
            End If
            ' Argument order must stay inCncName then inValue, matching the parameter order of
            ' SetAlarms so the wrapped request lines up with the contract.
            Me.InvokeAsync("SetAlarms", New Object() {inCncName, inValue}, Me.SetAlarmsOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetAlarmsOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetAlarmsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Errors from SetAlarms surface only here, in the Error property of the raised
                ' args.
                RaiseEvent SetAlarmsCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Wrapped literal request whose reply carries an array of AlarmListItem. Array items are
        ''' declared non-nillable, matching the setter.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetAlarms", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetAlarms(ByVal inCncName As String) As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> AlarmListItem()
            ' Invoke returns the deserialized reply parts as an object array, and element 0 is the
            ' operation's return value.
            Dim results() As Object = Me.Invoke("GetAlarms", New Object() {inCncName})
            ' If element 0 is Nothing, CType yields Nothing rather than throwing or returning an
            ' empty array. Callers should therefore allow for both Nothing and a zero-length
            ' array.
            Return CType(results(0),AlarmListItem())
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as the caller token.
        ''' </summary>
        Public Overloads Sub GetAlarmsAsync(ByVal inCncName As String)
            Me.GetAlarmsAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous form of GetAlarms. The alarm array reaches the caller only through
        ''' GetAlarmsCompleted.
        ''' </summary>
        Public Overloads Sub GetAlarmsAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetAlarmsOperationCompleted Is Nothing) Then
                Me.GetAlarmsOperationCompleted = AddressOf Me.OnGetAlarmsOperationCompleted
            End If
            ' Same request shape as the blocking GetAlarms: one element, inCncName.
            Me.InvokeAsync("GetAlarms", New Object() {inCncName}, Me.GetAlarmsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetAlarmsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetAlarmsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is passed through uncast. Reading it on a failed or cancelled call gives
                ' no alarm data, so handlers should check Error and Cancelled first.
                RaiseEvent GetAlarmsCompleted(Me, New GetAlarmsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Declares no result, so a sweep request reports success only by not faulting.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/AlarmSweep", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub AlarmSweep(ByVal inCncName As String)
            ' Sends only inCncName. Any work the sweep does happens on the server side.
            Me.Invoke("AlarmSweep", New Object() {inCncName})
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub AlarmSweepAsync(ByVal inCncName As String)
            Me.AlarmSweepAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous sweep. Completion is reported through AlarmSweepCompleted.
        ''' </summary>
        Public Overloads Sub AlarmSweepAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.AlarmSweepOperationCompleted Is Nothing) Then
                Me.AlarmSweepOperationCompleted = AddressOf Me.OnAlarmSweepOperationCompleted
            End If
            ' The name string must track this class's AlarmSweep method for the binding lookup.
            Me.InvokeAsync("AlarmSweep", New Object() {inCncName}, Me.AlarmSweepOperationCompleted, userState)
        End Sub
        
        Private Sub OnAlarmSweepOperationCompleted(ByVal arg As Object)
            If (Not (Me.AlarmSweepCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' A void operation, so the plain AsyncCompletedEventArgs carries the outcome.
                RaiseEvent AlarmSweepCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns the whole PMC bit list for inCncName. Items are declared non-nillable.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetPmcBits", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPmcBits(ByVal inCncName As String) As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> PmcBitListItem()
            ' Blocks until the reply arrives. A server fault is thrown here rather than returned.
            Dim results() As Object = Me.Invoke("GetPmcBits", New Object() {inCncName})
            ' Cast of element 0 to PmcBitListItem(). A Nothing element gives Nothing, not an empty
            ' array.
            Return CType(results(0),PmcBitListItem())
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub GetPmcBitsAsync(ByVal inCncName As String)
            Me.GetPmcBitsAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous form of GetPmcBits. The result is delivered through GetPmcBitsCompleted.
        ''' </summary>
        Public Overloads Sub GetPmcBitsAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetPmcBitsOperationCompleted Is Nothing) Then
                Me.GetPmcBitsOperationCompleted = AddressOf Me.OnGetPmcBitsOperationCompleted
            End If
            ' Same single-element request as the blocking form.
            Me.InvokeAsync("GetPmcBits", New Object() {inCncName}, Me.GetPmcBitsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetPmcBitsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetPmcBitsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the uncast Results array, which the args type turns into the bit list.
                RaiseEvent GetPmcBitsCompleted(Me, New GetPmcBitsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The parameter here is named inValues, not inValue as in SetAlarms. Since the wrapped
        ''' element takes its name from the parameter, the two must each match what the server
        ''' expects and cannot be unified freely.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetPmcBits", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetPmcBits(ByVal inCncName As String, <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> ByVal inValues() As PmcBitListItem)
            ' Sends inCncName and the bit array in that order. Nothing is read back.
            Me.Invoke("SetPmcBits", New Object() {inCncName, inValues})
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as the caller token.
        ''' </summary>
        Public Overloads Sub SetPmcBitsAsync(ByVal inCncName As String, ByVal inValues() As PmcBitListItem)
            Me.SetPmcBitsAsync(inCncName, inValues, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous bulk write of PMC bits, reported through SetPmcBitsCompleted.
        ''' </summary>
        Public Overloads Sub SetPmcBitsAsync(ByVal inCncName As String, ByVal inValues() As PmcBitListItem, ByVal userState As Object)
            If (Me.SetPmcBitsOperationCompleted Is Nothing) Then
                Me.SetPmcBitsOperationCompleted = AddressOf Me.OnSetPmcBitsOperationCompleted
            End If
            ' The argument array order must match SetPmcBits's parameter order.
            Me.InvokeAsync("SetPmcBits", New Object() {inCncName, inValues}, Me.SetPmcBitsOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetPmcBitsOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetPmcBitsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Write operations carry no result, so only Error, Cancelled and UserState reach
                ' the handler.
                RaiseEvent SetPmcBitsCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Writes one bit, identified by inAddress as a string, unlike GetVariable and SetVariable,
        ''' which take an Integer address. The three parameters become three wrapped elements in
        ''' this order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetPmcBit", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetPmcBit(ByVal inCncName As String, ByVal inAddress As String, ByVal inValue As PmcBitListItem)
            ' All three values are sent in declaration order. A Nothing inValue is passed on to
            ' serialization as is, with no check here.
            Me.Invoke("SetPmcBit", New Object() {inCncName, inAddress, inValue})
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub SetPmcBitAsync(ByVal inCncName As String, ByVal inAddress As String, ByVal inValue As PmcBitListItem)
            Me.SetPmcBitAsync(inCncName, inAddress, inValue, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous single-bit write, completed through SetPmcBitCompleted.
        ''' </summary>
        Public Overloads Sub SetPmcBitAsync(ByVal inCncName As String, ByVal inAddress As String, ByVal inValue As PmcBitListItem, ByVal userState As Object)
            If (Me.SetPmcBitOperationCompleted Is Nothing) Then
                Me.SetPmcBitOperationCompleted = AddressOf Me.OnSetPmcBitOperationCompleted
            End If
            ' The order inCncName, inAddress, inValue must be kept, or the wrapped request no
            ' longer matches the declared parameters.
            Me.InvokeAsync("SetPmcBit", New Object() {inCncName, inAddress, inValue}, Me.SetPmcBitOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetPmcBitOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetPmcBitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' No result object, only completion status.
                RaiseEvent SetPmcBitCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Reads a single bit item located by inCncName and the string address.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetPmcBit", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetPmcBit(ByVal inCncName As String, ByVal inAddress As String) As PmcBitListItem
            ' Two request elements, in parameter order.
            Dim results() As Object = Me.Invoke("GetPmcBit", New Object() {inCncName, inAddress})
            ' A single-item cast: if the reply has no return element, the caller gets Nothing.
            Return CType(results(0),PmcBitListItem)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub GetPmcBitAsync(ByVal inCncName As String, ByVal inAddress As String)
            Me.GetPmcBitAsync(inCncName, inAddress, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous single-bit read. The item arrives through GetPmcBitCompleted.
        ''' </summary>
        Public Overloads Sub GetPmcBitAsync(ByVal inCncName As String, ByVal inAddress As String, ByVal userState As Object)
            If (Me.GetPmcBitOperationCompleted Is Nothing) Then
                Me.GetPmcBitOperationCompleted = AddressOf Me.OnGetPmcBitOperationCompleted
            End If
            ' Same two-element request as the blocking GetPmcBit.
            Me.InvokeAsync("GetPmcBit", New Object() {inCncName, inAddress}, Me.GetPmcBitOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetPmcBitOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetPmcBitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array goes to the args type, which is expected to expose the
                ' single item.
                RaiseEvent GetPmcBitCompleted(Me, New GetPmcBitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' PMC bit counterpart of AlarmSweep: a void request carrying only inCncName.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PmcBitSweep", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub PmcBitSweep(ByVal inCncName As String)
            ' Blocking. It throws on a fault and otherwise returns with no data.
            Me.Invoke("PmcBitSweep", New Object() {inCncName})
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub PmcBitSweepAsync(ByVal inCncName As String)
            Me.PmcBitSweepAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous sweep, reported through PmcBitSweepCompleted.
        ''' </summary>
        Public Overloads Sub PmcBitSweepAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.PmcBitSweepOperationCompleted Is Nothing) Then
                Me.PmcBitSweepOperationCompleted = AddressOf Me.OnPmcBitSweepOperationCompleted
            End If
            ' The operation name must stay aligned with the PmcBitSweep method name.
            Me.InvokeAsync("PmcBitSweep", New Object() {inCncName}, Me.PmcBitSweepOperationCompleted, userState)
        End Sub
        
        Private Sub OnPmcBitSweepOperationCompleted(ByVal arg As Object)
            If (Not (Me.PmcBitSweepCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PmcBitSweepCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Reads the full variable list for inCncName, with array items declared non-nillable.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetVariables", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetVariables(ByVal inCncName As String) As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> VariableListItem()
            ' Blocks on the reply. Element 0 of the returned array is the list.
            Dim results() As Object = Me.Invoke("GetVariables", New Object() {inCncName})
            ' Nothing in element 0 becomes Nothing here, so an absent list and an empty list look
            ' different to callers.
            Return CType(results(0),VariableListItem())
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub GetVariablesAsync(ByVal inCncName As String)
            Me.GetVariablesAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous form of GetVariables, delivered through GetVariablesCompleted.
        ''' </summary>
        Public Overloads Sub GetVariablesAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetVariablesOperationCompleted Is Nothing) Then
                Me.GetVariablesOperationCompleted = AddressOf Me.OnGetVariablesOperationCompleted
            End If
            Me.InvokeAsync("GetVariables", New Object() {inCncName}, Me.GetVariablesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetVariablesOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetVariablesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is passed uncast. Handlers should read it only when Error is Nothing and
                ' Cancelled is false.
                RaiseEvent GetVariablesCompleted(Me, New GetVariablesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Bulk variable write. Like SetPmcBits, its array parameter is named inValues, and that
        ''' name becomes the wire element name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetVariables", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetVariables(ByVal inCncName As String, <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> ByVal inValues() As VariableListItem)
            ' Sends inCncName then the array. The reply carries nothing that is read.
            Me.Invoke("SetVariables", New Object() {inCncName, inValues})
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub SetVariablesAsync(ByVal inCncName As String, ByVal inValues() As VariableListItem)
            Me.SetVariablesAsync(inCncName, inValues, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous bulk write, reported through SetVariablesCompleted.
        ''' </summary>
        Public Overloads Sub SetVariablesAsync(ByVal inCncName As String, ByVal inValues() As VariableListItem, ByVal userState As Object)
            If (Me.SetVariablesOperationCompleted Is Nothing) Then
                Me.SetVariablesOperationCompleted = AddressOf Me.OnSetVariablesOperationCompleted
            End If
            Me.InvokeAsync("SetVariables", New Object() {inCncName, inValues}, Me.SetVariablesOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetVariablesOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetVariablesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Completion status only, since the operation has no result.
                RaiseEvent SetVariablesCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Variables are addressed by an Integer, serialized as a numeric element, while PMC bits
        ''' use a string address. The two address forms are not interchangeable.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetVariable", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetVariable(ByVal inCncName As String, ByVal inAddress As Integer) As VariableListItem
            ' Request elements are inCncName and the integer address, in that order.
            Dim results() As Object = Me.Invoke("GetVariable", New Object() {inCncName, inAddress})
            ' A single VariableListItem, or Nothing when element 0 is Nothing.
            Return CType(results(0),VariableListItem)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub GetVariableAsync(ByVal inCncName As String, ByVal inAddress As Integer)
            Me.GetVariableAsync(inCncName, inAddress, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous single-variable read, completed through GetVariableCompleted.
        ''' </summary>
        Public Overloads Sub GetVariableAsync(ByVal inCncName As String, ByVal inAddress As Integer, ByVal userState As Object)
            If (Me.GetVariableOperationCompleted Is Nothing) Then
                Me.GetVariableOperationCompleted = AddressOf Me.OnGetVariableOperationCompleted
            End If
            ' The Integer inAddress is boxed into the object array and serialized from there.
            Me.InvokeAsync("GetVariable", New Object() {inCncName, inAddress}, Me.GetVariableOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetVariableOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetVariableCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Forwards the raw Results array for the args type to unpack.
                RaiseEvent GetVariableCompleted(Me, New GetVariableCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Writes one variable at an integer address. Three wrapped elements are sent in
        ''' declaration order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetVariable", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetVariable(ByVal inCncName As String, ByVal inAddress As Integer, ByVal inValue As VariableListItem)
            ' No result is read. A fault from the server becomes an exception here.
            Me.Invoke("SetVariable", New Object() {inCncName, inAddress, inValue})
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub SetVariableAsync(ByVal inCncName As String, ByVal inAddress As Integer, ByVal inValue As VariableListItem)
            Me.SetVariableAsync(inCncName, inAddress, inValue, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous single-variable write, reported through SetVariableCompleted.
        ''' </summary>
        Public Overloads Sub SetVariableAsync(ByVal inCncName As String, ByVal inAddress As Integer, ByVal inValue As VariableListItem, ByVal userState As Object)
            If (Me.SetVariableOperationCompleted Is Nothing) Then
                Me.SetVariableOperationCompleted = AddressOf Me.OnSetVariableOperationCompleted
            End If
            ' The order inCncName, inAddress, inValue must stay aligned with SetVariable's
            ' parameters.
            Me.InvokeAsync("SetVariable", New Object() {inCncName, inAddress, inValue}, Me.SetVariableOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetVariableOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetVariableCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Completion status only.
                RaiseEvent SetVariableCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Variable counterpart of the alarm and PMC bit sweeps: a void request with just
        ''' inCncName.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/VariableSweep", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub VariableSweep(ByVal inCncName As String)
            ' Blocking. It returns normally unless Invoke throws.
            Me.Invoke("VariableSweep", New Object() {inCncName})
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub VariableSweepAsync(ByVal inCncName As String)
            Me.VariableSweepAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous sweep, reported through VariableSweepCompleted.
        ''' </summary>
        Public Overloads Sub VariableSweepAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.VariableSweepOperationCompleted Is Nothing) Then
                Me.VariableSweepOperationCompleted = AddressOf Me.OnVariableSweepOperationCompleted
            End If
            Me.InvokeAsync("VariableSweep", New Object() {inCncName}, Me.VariableSweepOperationCompleted, userState)
        End Sub
        
        Private Sub OnVariableSweepOperationCompleted(ByVal arg As Object)
            If (Not (Me.VariableSweepCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The plain AsyncCompletedEventArgs, as for every operation in this file that
                ' declares no result.
                RaiseEvent VariableSweepCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Reads the workpiece offset list for inCncName, with array items declared non-nillable.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetWorkpieceOffsets", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWorkpieceOffsets(ByVal inCncName As String) As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> WorkpieceOffsetListItem()
            ' Blocks until the reply arrives. Element 0 holds the deserialized offset array.
            Dim results() As Object = Me.Invoke("GetWorkpieceOffsets", New Object() {inCncName})
            ' Nothing in element 0 is returned as Nothing.
            Return CType(results(0),WorkpieceOffsetListItem())
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub GetWorkpieceOffsetsAsync(ByVal inCncName As String)
            Me.GetWorkpieceOffsetsAsync(inCncName, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous form of GetWorkpieceOffsets, delivered through
        ''' GetWorkpieceOffsetsCompleted.
        ''' </summary>
        Public Overloads Sub GetWorkpieceOffsetsAsync(ByVal inCncName As String, ByVal userState As Object)
            If (Me.GetWorkpieceOffsetsOperationCompleted Is Nothing) Then
                Me.GetWorkpieceOffsetsOperationCompleted = AddressOf Me.OnGetWorkpieceOffsetsOperationCompleted
            End If
            Me.InvokeAsync("GetWorkpieceOffsets", New Object() {inCncName}, Me.GetWorkpieceOffsetsOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetWorkpieceOffsetsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetWorkpieceOffsetsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results is forwarded uncast to the args type, along with the error, cancellation
                ' and caller token.
                RaiseEvent GetWorkpieceOffsetsCompleted(Me, New GetWorkpieceOffsetsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Bulk write of offsets, with the array parameter named inValues as in the other bulk
        ''' setters except SetAlarms and SetWatchedValues.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetWorkpieceOffsets", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetWorkpieceOffsets(ByVal inCncName As String, <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> ByVal inValues() As WorkpieceOffsetListItem)
            ' Sends inCncName then the offset array and reads nothing back.
            Me.Invoke("SetWorkpieceOffsets", New Object() {inCncName, inValues})
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub SetWorkpieceOffsetsAsync(ByVal inCncName As String, ByVal inValues() As WorkpieceOffsetListItem)
            Me.SetWorkpieceOffsetsAsync(inCncName, inValues, Nothing)
        End Sub
        
        ''' <summary>
        ''' Asynchronous bulk offset write, reported through SetWorkpieceOffsetsCompleted.
        ''' </summary>
        Public Overloads Sub SetWorkpieceOffsetsAsync(ByVal inCncName As String, ByVal inValues() As WorkpieceOffsetListItem, ByVal userState As Object)
            If (Me.SetWorkpieceOffsetsOperationCompleted Is Nothing) Then
                Me.SetWorkpieceOffsetsOperationCompleted = AddressOf Me.OnSetWorkpieceOffsetsOperationCompleted
            End If
            ' The argument array order must match SetWorkpieceOffsets's parameter order.
            Me.InvokeAsync("SetWorkpieceOffsets", New Object() {inCncName, inValues}, Me.SetWorkpieceOffsetsOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetWorkpieceOffsetsOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetWorkpieceOffsetsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Completion status only. With no subscriber, a failed write goes unreported.
                RaiseEvent SetWorkpieceOffsetsCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
    End Class
    
End Namespace
