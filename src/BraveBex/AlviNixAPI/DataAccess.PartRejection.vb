' Calls remote SOAP web methods that act on a named machine: reading and writing tool offsets,
' settings and parameters, reading and advancing serial numbers, sending cycle and idle breaks,
' recording part rejections and queuing e-mails. Each operation follows one pattern of up to four
' members. A blocking method passes its arguments in order to Invoke and casts the returned object
' array. A short async overload forwards Nothing as userState. A full async overload lazily
' creates a completion delegate and calls InvokeAsync. A private handler converts the framework's
' InvokeCompletedEventArgs into the operation's own completed event. The cached delegates and the
' events belong to the instance and are shared by every async call of that operation on it.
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
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetToolOffsets", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetToolOffsets(ByVal inCncName As String) As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> ToolOffsetListItem()
            ' The string must match this method's name, because Invoke finds the SOAP metadata of
            ' the calling method by it. The array must list the arguments in parameter order. The
            ' call blocks until the response arrives and throws on a SOAP fault or transport
            ' error.
            Dim results() As Object = Me.Invoke("GetToolOffsets", New Object() {inCncName})
            ' Slot 0 of the result array holds the deserialized return element. The cast throws
            ' InvalidCastException if that object is not a ToolOffsetListItem array, and it passes
            ' Nothing through unchanged when the response carried no array.
            Return CType(results(0),ToolOffsetListItem())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetToolOffsetsAsync(ByVal inCncName As String)
            ' Passing Nothing means the completed event will report Nothing as UserState, so a
            ' handler cannot tell this call apart from other calls made the same way.
            Me.GetToolOffsetsAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetToolOffsetsAsync(ByVal inCncName As String, ByVal userState As Object)
            ' The completion delegate is built on the first async call and stored in the field, so
            ' every later call reuses one delegate instead of creating a new one each time.
            If (Me.GetToolOffsetsOperationCompleted Is Nothing) Then
                Me.GetToolOffsetsOperationCompleted = AddressOf Me.OnGetToolOffsetsOperationCompleted
            End If
            ' InvokeAsync returns at once. When the call ends by success, fault or cancellation,
            ' the framework calls the stored delegate with an InvokeCompletedEventArgs, raised
            ' through the synchronization context captured here, such as a form's UI thread.
            Me.InvokeAsync("GetToolOffsets", New Object() {inCncName}, Me.GetToolOffsetsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs once per finished GetToolOffsetsAsync call and adapts the framework's generic
        ''' completion arguments to the typed event that callers subscribe to.
        ''' </summary>
        Private Sub OnGetToolOffsetsOperationCompleted(ByVal arg As Object)
            ' GetToolOffsetsCompletedEvent is the hidden delegate field Visual Basic creates for
            ' the GetToolOffsetsCompleted event. When nothing is subscribed, the result and any
            ' Error are dropped without notice.
            If (Not (Me.GetToolOffsetsCompletedEvent) Is Nothing) Then
                ' InvokeAsync hands the callback an InvokeCompletedEventArgs boxed as Object, so
                ' this cast recovers the Results array, Error, Cancelled flag and UserState.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The raw Results array is passed as is. The typed args class reads the returned
                ' tool offsets from it, while Error and Cancelled tell the handler whether those
                ' results can be used.
                RaiseEvent GetToolOffsetsCompleted(Me, New GetToolOffsetsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetToolOffsets", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetToolOffsets(ByVal inCncName As String, <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> ByVal inValues() As ToolOffsetListItem)
            ' This web method has no return value and no ByRef argument, so the array Invoke
            ' returns is ignored. A failure still surfaces as an exception thrown by Invoke.
            Me.Invoke("SetToolOffsets", New Object() {inCncName, inValues})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetToolOffsetsAsync(ByVal inCncName As String, ByVal inValues() As ToolOffsetListItem)
            ' Delegates to the full overload with Nothing as userState, the same as the other
            ' short async overloads.
            Me.SetToolOffsetsAsync(inCncName, inValues, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetToolOffsetsAsync(ByVal inCncName As String, ByVal inValues() As ToolOffsetListItem, ByVal userState As Object)
            ' The delegate is cached on first use, exactly as in the other async overloads, so one
            ' instance serves every SetToolOffsetsAsync call on this proxy.
            If (Me.SetToolOffsetsOperationCompleted Is Nothing) Then
                Me.SetToolOffsetsOperationCompleted = AddressOf Me.OnSetToolOffsetsOperationCompleted
            End If
            ' Both the machine name and the offset array travel in the request, in the same order
            ' as the blocking SetToolOffsets sends them.
            Me.InvokeAsync("SetToolOffsets", New Object() {inCncName, inValues}, Me.SetToolOffsetsOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetToolOffsetsOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetToolOffsetsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' With nothing to return, a plain AsyncCompletedEventArgs is enough, and only its
                ' error, cancellation flag and user state reach the handler.
                RaiseEvent SetToolOffsetsCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetSettings", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetSettings(ByVal inCncName As String, <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> ByVal inValues() As SettingListItem)
            ' The settings array is serialized as the second child of the request, after the
            ' machine name. The reply carries no value.
            Me.Invoke("SetSettings", New Object() {inCncName, inValues})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetSettingsAsync(ByVal inCncName As String, ByVal inValues() As SettingListItem)
            ' Forwards with Nothing as userState.
            Me.SetSettingsAsync(inCncName, inValues, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetSettingsAsync(ByVal inCncName As String, ByVal inValues() As SettingListItem, ByVal userState As Object)
            If (Me.SetSettingsOperationCompleted Is Nothing) Then
                ' Caches the completion delegate on first use so later SetSettingsAsync calls
                ' reuse it.
                Me.SetSettingsOperationCompleted = AddressOf Me.OnSetSettingsOperationCompleted
            End If
            ' Starts the call without blocking. The outcome is reported only through
            ' SetSettingsCompleted.
            Me.InvokeAsync("SetSettings", New Object() {inCncName, inValues}, Me.SetSettingsOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetSettingsOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetSettingsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Subscribers get an AsyncCompletedEventArgs, so they must check Error themselves,
                ' because no exception is thrown on the async path.
                RaiseEvent SetSettingsCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SettingGetlastvalue", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SettingGetlastvalue(ByVal inCncName As String, ByVal inAddress As String, ByRef outUpdateTime As Date) As String
            ' outUpdateTime is sent in the request as well as read back, so whatever date the
            ' caller's variable holds goes to the server too.
            Dim results() As Object = Me.Invoke("SettingGetlastvalue", New Object() {inCncName, inAddress, outUpdateTime})
            ' With a return value, slot 0 is the returned string and ByRef values follow in
            ' parameter order. The update time is therefore at index 1, and swapping the indices
            ' would cast a string to Date.
            outUpdateTime = CType(results(1),Date)
            ' Returns the last value of the setting at inAddress as text. Any parsing is up to the
            ' caller.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SettingGetlastvalueAsync(ByVal inCncName As String, ByVal inAddress As String, ByVal outUpdateTime As Date)
            ' In the async overloads outUpdateTime is ByVal, so the caller's variable is never
            ' updated. The new time arrives only inside the Results array handed to the completed
            ' event args.
            Me.SettingGetlastvalueAsync(inCncName, inAddress, outUpdateTime, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SettingGetlastvalueAsync(ByVal inCncName As String, ByVal inAddress As String, ByVal outUpdateTime As Date, ByVal userState As Object)
            ' Caches the completion delegate on first use.
            If (Me.SettingGetlastvalueOperationCompleted Is Nothing) Then
                Me.SettingGetlastvalueOperationCompleted = AddressOf Me.OnSettingGetlastvalueOperationCompleted
            End If
            ' Sends the same three arguments in the same order as the blocking version, including
            ' the caller's current date for outUpdateTime.
            Me.InvokeAsync("SettingGetlastvalue", New Object() {inCncName, inAddress, outUpdateTime}, Me.SettingGetlastvalueOperationCompleted, userState)
        End Sub
        
        Private Sub OnSettingGetlastvalueOperationCompleted(ByVal arg As Object)
            If (Not (Me.SettingGetlastvalueCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' SettingGetlastvalueCompletedEventArgs receives the full Results array, which
                ' holds both the returned string and the update time.
                RaiseEvent SettingGetlastvalueCompleted(Me, New SettingGetlastvalueCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSettingWatchlist", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSettingWatchlist(ByVal inCncName As String) As <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> SettingListItem2()
            ' Only the machine name is sent. The reply is the watch list for that machine.
            Dim results() As Object = Me.Invoke("GetSettingWatchlist", New Object() {inCncName})
            ' Casts the returned element to a SettingListItem2 array. A different type throws, and
            ' a missing array stays Nothing.
            Return CType(results(0),SettingListItem2())
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSettingWatchlistAsync(ByVal inCncName As String)
            ' Forwards with Nothing as userState.
            Me.GetSettingWatchlistAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSettingWatchlistAsync(ByVal inCncName As String, ByVal userState As Object)
            ' Caches the completion delegate on first use.
            If (Me.GetSettingWatchlistOperationCompleted Is Nothing) Then
                Me.GetSettingWatchlistOperationCompleted = AddressOf Me.OnGetSettingWatchlistOperationCompleted
            End If
            ' Runs the watch-list request without blocking and reports through
            ' GetSettingWatchlistCompleted.
            Me.InvokeAsync("GetSettingWatchlist", New Object() {inCncName}, Me.GetSettingWatchlistOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSettingWatchlistOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSettingWatchlistCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Results array is kept so the typed args can expose the returned watch list.
                RaiseEvent GetSettingWatchlistCompleted(Me, New GetSettingWatchlistCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SetParameters", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SetParameters(ByVal inCncName As String, <System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=false)> ByVal inValues() As ParameterListItem)
            ' Sends the machine name and parameter array. As with the other set calls, nothing
            ' comes back except a possible exception.
            Me.Invoke("SetParameters", New Object() {inCncName, inValues})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetParametersAsync(ByVal inCncName As String, ByVal inValues() As ParameterListItem)
            ' Forwards with Nothing as userState.
            Me.SetParametersAsync(inCncName, inValues, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SetParametersAsync(ByVal inCncName As String, ByVal inValues() As ParameterListItem, ByVal userState As Object)
            ' Caches the completion delegate on first use.
            If (Me.SetParametersOperationCompleted Is Nothing) Then
                Me.SetParametersOperationCompleted = AddressOf Me.OnSetParametersOperationCompleted
            End If
            ' Starts the call without blocking. The outcome is visible only to
            ' SetParametersCompleted subscribers.
            Me.InvokeAsync("SetParameters", New Object() {inCncName, inValues}, Me.SetParametersOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetParametersOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetParametersCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the event with error, cancellation and user state only, since the
                ' operation returns no data.
                RaiseEvent SetParametersCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SerialNumberManualIncrement", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SerialNumberManualIncrement(ByVal inCncName As String) As Long
            ' Only the machine name is sent. The server replies with a single Long.
            Dim results() As Object = Me.Invoke("SerialNumberManualIncrement", New Object() {inCncName})
            ' A Long comes back in slot 0. Under Visual Basic conversion rules, a Nothing result
            ' would convert to 0 instead of throwing.
            Return CType(results(0),Long)
        End Function
        
        '''<remarks/>
        Public Overloads Sub SerialNumberManualIncrementAsync(ByVal inCncName As String)
            ' Forwards with Nothing as userState.
            Me.SerialNumberManualIncrementAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub SerialNumberManualIncrementAsync(ByVal inCncName As String, ByVal userState As Object)
            ' Caches the completion delegate on first use.
            If (Me.SerialNumberManualIncrementOperationCompleted Is Nothing) Then
                Me.SerialNumberManualIncrementOperationCompleted = AddressOf Me.OnSerialNumberManualIncrementOperationCompleted
            End If
            ' Each call is sent to the server independently, so two overlapping async calls
            ' produce two separate requests.
            Me.InvokeAsync("SerialNumberManualIncrement", New Object() {inCncName}, Me.SerialNumberManualIncrementOperationCompleted, userState)
        End Sub
        
        Private Sub OnSerialNumberManualIncrementOperationCompleted(ByVal arg As Object)
            If (Not (Me.SerialNumberManualIncrementCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The typed args get the Results array holding the Long that the server returned.
                RaiseEvent SerialNumberManualIncrementCompleted(Me, New SerialNumberManualIncrementCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetSerialNumber", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetSerialNumber(ByVal inCncName As String) As Long
            ' Same request shape as SerialNumberManualIncrement, a single machine name, but sent
            ' to the GetSerialNumber web method.
            Dim results() As Object = Me.Invoke("GetSerialNumber", New Object() {inCncName})
            ' Casts slot 0 to Long, following the same conversion rules as the increment call.
            Return CType(results(0),Long)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetSerialNumberAsync(ByVal inCncName As String)
            ' Forwards with Nothing as userState.
            Me.GetSerialNumberAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetSerialNumberAsync(ByVal inCncName As String, ByVal userState As Object)
            ' Caches the completion delegate on first use.
            If (Me.GetSerialNumberOperationCompleted Is Nothing) Then
                Me.GetSerialNumberOperationCompleted = AddressOf Me.OnGetSerialNumberOperationCompleted
            End If
            ' Starts the call without blocking. The number is available only in the
            ' GetSerialNumberCompleted event args.
            Me.InvokeAsync("GetSerialNumber", New Object() {inCncName}, Me.GetSerialNumberOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetSerialNumberOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetSerialNumberCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Keeps the raw Results so the typed args can read the returned serial number.
                RaiseEvent GetSerialNumberCompleted(Me, New GetSerialNumberCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CycleBreak", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub CycleBreak(ByVal inCncName As String)
            ' Sends only the machine name. There is no reply value, so a SOAP fault is the only
            ' signal of failure.
            Me.Invoke("CycleBreak", New Object() {inCncName})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CycleBreakAsync(ByVal inCncName As String)
            ' Forwards with Nothing as userState.
            Me.CycleBreakAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CycleBreakAsync(ByVal inCncName As String, ByVal userState As Object)
            ' Caches the completion delegate on first use.
            If (Me.CycleBreakOperationCompleted Is Nothing) Then
                Me.CycleBreakOperationCompleted = AddressOf Me.OnCycleBreakOperationCompleted
            End If
            ' Starts the call without blocking and reports through CycleBreakCompleted.
            Me.InvokeAsync("CycleBreak", New Object() {inCncName}, Me.CycleBreakOperationCompleted, userState)
        End Sub
        
        Private Sub OnCycleBreakOperationCompleted(ByVal arg As Object)
            If (Not (Me.CycleBreakCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Handlers get no result data, only whether the call failed or was cancelled.
                RaiseEvent CycleBreakCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/IdleBreak", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub IdleBreak(ByVal inCncName As String)
            ' Same shape as CycleBreak, a single machine name and no reply value, but sent to the
            ' IdleBreak web method.
            Me.Invoke("IdleBreak", New Object() {inCncName})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IdleBreakAsync(ByVal inCncName As String)
            ' Forwards with Nothing as userState.
            Me.IdleBreakAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub IdleBreakAsync(ByVal inCncName As String, ByVal userState As Object)
            ' Caches the completion delegate on first use.
            If (Me.IdleBreakOperationCompleted Is Nothing) Then
                Me.IdleBreakOperationCompleted = AddressOf Me.OnIdleBreakOperationCompleted
            End If
            ' Starts the call without blocking. Without a subscriber to IdleBreakCompleted, any
            ' error is never seen.
            Me.InvokeAsync("IdleBreak", New Object() {inCncName}, Me.IdleBreakOperationCompleted, userState)
        End Sub
        
        Private Sub OnIdleBreakOperationCompleted(ByVal arg As Object)
            If (Not (Me.IdleBreakCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes error, cancellation and user state to subscribers.
                RaiseEvent IdleBreakCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateIncompletes", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub UpdateIncompletes(ByVal inCncName As String, ByVal inCloseOut As Boolean)
            ' inCloseOut is sent as the second request element, after the machine name. The server
            ' returns nothing.
            Me.Invoke("UpdateIncompletes", New Object() {inCncName, inCloseOut})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UpdateIncompletesAsync(ByVal inCncName As String, ByVal inCloseOut As Boolean)
            ' Forwards with Nothing as userState.
            Me.UpdateIncompletesAsync(inCncName, inCloseOut, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UpdateIncompletesAsync(ByVal inCncName As String, ByVal inCloseOut As Boolean, ByVal userState As Object)
            ' Caches the completion delegate on first use.
            If (Me.UpdateIncompletesOperationCompleted Is Nothing) Then
                Me.UpdateIncompletesOperationCompleted = AddressOf Me.OnUpdateIncompletesOperationCompleted
            End If
            ' Sends the flag in the same position as the blocking call, so both paths build
            ' identical requests.
            Me.InvokeAsync("UpdateIncompletes", New Object() {inCncName, inCloseOut}, Me.UpdateIncompletesOperationCompleted, userState)
        End Sub
        
        Private Sub OnUpdateIncompletesOperationCompleted(ByVal arg As Object)
            If (Not (Me.UpdateIncompletesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes only error, cancellation and user state to subscribers.
                RaiseEvent UpdateIncompletesCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PartRejectionGetLastCycle", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PartRejectionGetLastCycle(ByVal inCncName As String) As PartRejectionEntry
            ' Asks for one PartRejectionEntry for the machine rather than an array.
            Dim results() As Object = Me.Invoke("PartRejectionGetLastCycle", New Object() {inCncName})
            ' The cast leaves Nothing when the response contains no entry, so callers must check
            ' for Nothing before reading fields.
            Return CType(results(0),PartRejectionEntry)
        End Function
        
        '''<remarks/>
        Public Overloads Sub PartRejectionGetLastCycleAsync(ByVal inCncName As String)
            ' Forwards with Nothing as userState.
            Me.PartRejectionGetLastCycleAsync(inCncName, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PartRejectionGetLastCycleAsync(ByVal inCncName As String, ByVal userState As Object)
            ' Caches the completion delegate on first use.
            If (Me.PartRejectionGetLastCycleOperationCompleted Is Nothing) Then
                Me.PartRejectionGetLastCycleOperationCompleted = AddressOf Me.OnPartRejectionGetLastCycleOperationCompleted
            End If
            ' Starts the call without blocking. The entry arrives through
            ' PartRejectionGetLastCycleCompleted.
            Me.InvokeAsync("PartRejectionGetLastCycle", New Object() {inCncName}, Me.PartRejectionGetLastCycleOperationCompleted, userState)
        End Sub
        
        Private Sub OnPartRejectionGetLastCycleOperationCompleted(ByVal arg As Object)
            If (Not (Me.PartRejectionGetLastCycleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Results array goes to the typed args, which expose the returned entry.
                RaiseEvent PartRejectionGetLastCycleCompleted(Me, New PartRejectionGetLastCycleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PartRejection", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub PartRejection(ByVal inCDID As Long, ByVal inRejectedCount As Integer, ByVal inRejectedReason As String)
            ' Unlike most calls here, this one takes inCDID instead of a machine name, along with
            ' the rejected count and reason, in that order.
            Me.Invoke("PartRejection", New Object() {inCDID, inRejectedCount, inRejectedReason})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PartRejectionAsync(ByVal inCDID As Long, ByVal inRejectedCount As Integer, ByVal inRejectedReason As String)
            ' Forwards with Nothing as userState.
            Me.PartRejectionAsync(inCDID, inRejectedCount, inRejectedReason, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PartRejectionAsync(ByVal inCDID As Long, ByVal inRejectedCount As Integer, ByVal inRejectedReason As String, ByVal userState As Object)
            ' Caches the completion delegate on first use.
            If (Me.PartRejectionOperationCompleted Is Nothing) Then
                Me.PartRejectionOperationCompleted = AddressOf Me.OnPartRejectionOperationCompleted
            End If
            ' Sends the same three arguments in the same order as the blocking call.
            Me.InvokeAsync("PartRejection", New Object() {inCDID, inRejectedCount, inRejectedReason}, Me.PartRejectionOperationCompleted, userState)
        End Sub
        
        Private Sub OnPartRejectionOperationCompleted(ByVal arg As Object)
            If (Not (Me.PartRejectionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Nothing is returned, so handlers learn only whether the rejection call failed or
                ' was cancelled.
                RaiseEvent PartRejectionCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PartRejectionBatch", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub PartRejectionBatch(ByVal inCncName As String, ByVal inPartId As String, ByRef inPartsToReject As Integer, ByVal inRejectedReason As String)
            ' inPartsToReject is ByRef and sent in the request. Because this is a Sub, the
            ' server's value for it is in slot 0.
            Dim results() As Object = Me.Invoke("PartRejectionBatch", New Object() {inCncName, inPartId, inPartsToReject, inRejectedReason})
            ' Overwrites the caller's count with the server's value. For example, if the caller
            ' passes 5 and the server answers 3, the variable holds 3 afterwards.
            inPartsToReject = CType(results(0),Integer)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PartRejectionBatchAsync(ByVal inCncName As String, ByVal inPartId As String, ByVal inPartsToReject As Integer, ByVal inRejectedReason As String)
            ' Here inPartsToReject is ByVal, so the caller's variable keeps its value, and the
            ' server's count can be read only from the completed event's Results.
            Me.PartRejectionBatchAsync(inCncName, inPartId, inPartsToReject, inRejectedReason, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PartRejectionBatchAsync(ByVal inCncName As String, ByVal inPartId As String, ByVal inPartsToReject As Integer, ByVal inRejectedReason As String, ByVal userState As Object)
            ' Caches the completion delegate on first use.
            If (Me.PartRejectionBatchOperationCompleted Is Nothing) Then
                Me.PartRejectionBatchOperationCompleted = AddressOf Me.OnPartRejectionBatchOperationCompleted
            End If
            ' Sends machine name, part id, count and reason in the same order as the blocking
            ' call.
            Me.InvokeAsync("PartRejectionBatch", New Object() {inCncName, inPartId, inPartsToReject, inRejectedReason}, Me.PartRejectionBatchOperationCompleted, userState)
        End Sub
        
        Private Sub OnPartRejectionBatchOperationCompleted(ByVal arg As Object)
            If (Not (Me.PartRejectionBatchCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The Results array, which holds the server's count, goes to
                ' PartRejectionBatchCompletedEventArgs.
                RaiseEvent PartRejectionBatchCompleted(Me, New PartRejectionBatchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PartRejectionBatchByJob", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub PartRejectionBatchByJob(ByVal inCncName As String, ByVal inJobId As String, ByRef inPartsToReject As Integer, ByVal inRejectedReason As String)
            ' Same shape as PartRejectionBatch but keyed by inJobId. The server's count again
            ' comes back in slot 0.
            Dim results() As Object = Me.Invoke("PartRejectionBatchByJob", New Object() {inCncName, inJobId, inPartsToReject, inRejectedReason})
            ' Replaces the caller's count with the value the server returned.
            inPartsToReject = CType(results(0),Integer)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PartRejectionBatchByJobAsync(ByVal inCncName As String, ByVal inJobId As String, ByVal inPartsToReject As Integer, ByVal inRejectedReason As String)
            ' The count is ByVal here, so the caller's variable keeps its value, and the server's
            ' number is found only in the event's Results.
            Me.PartRejectionBatchByJobAsync(inCncName, inJobId, inPartsToReject, inRejectedReason, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PartRejectionBatchByJobAsync(ByVal inCncName As String, ByVal inJobId As String, ByVal inPartsToReject As Integer, ByVal inRejectedReason As String, ByVal userState As Object)
            ' Caches the completion delegate on first use.
            If (Me.PartRejectionBatchByJobOperationCompleted Is Nothing) Then
                Me.PartRejectionBatchByJobOperationCompleted = AddressOf Me.OnPartRejectionBatchByJobOperationCompleted
            End If
            ' Sends machine name, job id, count and reason in the same order as the blocking call.
            Me.InvokeAsync("PartRejectionBatchByJob", New Object() {inCncName, inJobId, inPartsToReject, inRejectedReason}, Me.PartRejectionBatchByJobOperationCompleted, userState)
        End Sub
        
        Private Sub OnPartRejectionBatchByJobOperationCompleted(ByVal arg As Object)
            If (Not (Me.PartRejectionBatchByJobCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Keeps the raw Results so the typed args can expose the count the server
                ' returned.
                RaiseEvent PartRejectionBatchByJobCompleted(Me, New PartRejectionBatchByJobCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EmailAddByProfile", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub EmailAddByProfile(ByVal inProfileNumber As Short, ByVal inCncName As String, ByVal inEventTime As Date, ByVal inDescription As String, ByVal inParameters As String, ByVal inSourceModule As String)
            ' The argument order differs from most calls here: inProfileNumber comes before the
            ' machine name, followed by event time, description, parameters and source module.
            Me.Invoke("EmailAddByProfile", New Object() {inProfileNumber, inCncName, inEventTime, inDescription, inParameters, inSourceModule})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub EmailAddByProfileAsync(ByVal inProfileNumber As Short, ByVal inCncName As String, ByVal inEventTime As Date, ByVal inDescription As String, ByVal inParameters As String, ByVal inSourceModule As String)
            ' Forwards all six values with Nothing as userState.
            Me.EmailAddByProfileAsync(inProfileNumber, inCncName, inEventTime, inDescription, inParameters, inSourceModule, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub EmailAddByProfileAsync(ByVal inProfileNumber As Short, ByVal inCncName As String, ByVal inEventTime As Date, ByVal inDescription As String, ByVal inParameters As String, ByVal inSourceModule As String, ByVal userState As Object)
            ' Caches the completion delegate on first use.
            If (Me.EmailAddByProfileOperationCompleted Is Nothing) Then
                Me.EmailAddByProfileOperationCompleted = AddressOf Me.OnEmailAddByProfileOperationCompleted
            End If
            ' Sends the six arguments in the same order as the blocking EmailAddByProfile.
            Me.InvokeAsync("EmailAddByProfile", New Object() {inProfileNumber, inCncName, inEventTime, inDescription, inParameters, inSourceModule}, Me.EmailAddByProfileOperationCompleted, userState)
        End Sub
        
        Private Sub OnEmailAddByProfileOperationCompleted(ByVal arg As Object)
            If (Not (Me.EmailAddByProfileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Raises the event with error, cancellation and user state only, since no data is
                ' returned.
                RaiseEvent EmailAddByProfileCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/EmailAddManual", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub EmailAddManual(ByVal inCncName As String, ByVal inRecipient As String, ByVal inSubject As String, ByVal inBody As String, ByVal inSourceModule As String)
            ' Sends machine name, recipient, subject, body and source module in that order.
            ' Nothing is returned.
            Me.Invoke("EmailAddManual", New Object() {inCncName, inRecipient, inSubject, inBody, inSourceModule})
        End Sub
        
        '''<remarks/>
        Public Overloads Sub EmailAddManualAsync(ByVal inCncName As String, ByVal inRecipient As String, ByVal inSubject As String, ByVal inBody As String, ByVal inSourceModule As String)
            ' Forwards the five values with Nothing as userState to the overload that takes one,
            ' so a completed handler would see Nothing as UserState.
            Me.EmailAddManualAsync(inCncName, inRecipient, inSubject, inBody, inSourceModule, Nothing)
        End Sub
        
    End Class
    
End Namespace
